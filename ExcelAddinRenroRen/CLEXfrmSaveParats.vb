' A dialog for saving a spreadsheet part: the caller sets sFolder and xmlDocParts before showing
' it, and Load fills the part name, notice and a tag grid from the document's Spreadsheet element.
' The user can pick a .ssx path with a save dialog. OK checks that the file name and part name are
' filled in, then closes with DialogResult OK; Cancel closes with Cancel.
Imports System.Xml

Public Class CLEXfrmSaveParats

    Private m_sFolder As String

    Private m_xmlDocParts As XmlDocument

    Public Property sFolder() As String
        Get
            Return m_sFolder
        End Get
        Set(value As String)
            m_sFolder = value
        End Set
    End Property

    Public Property xmlDocParts() As XmlDocument
        Get
            Return m_xmlDocParts
        End Get
        Set(value As XmlDocument)
            m_xmlDocParts = value
        End Set
    End Property

    Private Sub CLEXfrmSaveParats_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'フォルダが未定の場合は「ホワイトボード」を作成
        If m_sFolder.Length = 0 Then
            txbFileName.Text = "ホワイトボード"
            btnFileNameSave.Enabled = False
        End If

        dgvTag.Columns.Add("Tag", "タグ")

        ' Assumes the root has a Spreadsheet child; its name and notice attributes fill the text
        ' boxes.
        Dim _elmSpreadsheet As XmlElement = xmlDocParts.DocumentElement.SelectSingleNode("Spreadsheet")
        txbPartsName.Text = _elmSpreadsheet.GetAttribute("name")
        txbNotice.Text = _elmSpreadsheet.GetAttribute("notice")

        Dim _xNodeList As XmlNodeList = xmlDocParts.DocumentElement.SelectNodes("Spreadsheet/Tag")
        Dim _elmTag As XmlElement
        Dim _dgvrow As DataGridViewRow

        ' Adds one row per Tag element, holding its value attribute; CreateCells shapes each row
        ' from the grid's columns, so the Tag column must exist first.
        For Each _elmTag In _xNodeList
            _dgvrow = New DataGridViewRow()
            _dgvrow.CreateCells(dgvTag)
            _dgvrow.Cells(0).Value = _elmTag.GetAttribute("value")
            dgvTag.Rows.Add(_dgvrow)
        Next

    End Sub

    Private Sub btnFileNameSave_Click(sender As Object, e As EventArgs) Handles btnFileNameSave.Click

        Dim _fdFile As New SaveFileDialog

        _fdFile.InitialDirectory = m_sFolder
        _fdFile.Filter = "ssxファイル(*.ssx)|*.ssx"
        _fdFile.Title = "ファイル名を入力して下さい"
        _fdFile.RestoreDirectory = True

        If _fdFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txbFileName.Text = _fdFile.FileName
        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If txbFileName.Text.Trim().Length() = 0 Then
            MsgBox("ファイル名を入力して下さい。", MsgBoxStyle.Exclamation, "Excel部品保存")
            Exit Sub
        End If

        If txbPartsName.Text.Trim().Length() = 0 Then
            MsgBox("部品名を入力して下さい。", MsgBoxStyle.Exclamation, "Excel部品保存")
            Exit Sub
        End If

        Dim _sFileName As String = txbFileName.Text.Trim()

        ' Adds .ssx when it is missing, ignoring case: "board" becomes "board.ssx", while "a.SSX"
        ' stays unchanged.
        If System.IO.Path.GetExtension(_sFileName).ToLower() <> ".ssx" Then
            _sFileName = _sFileName & ".ssx"
        End If

        ' Either failed check above exits before this line, leaving the dialog open for
        ' correction.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
End Class
