' Lets the user pick one of the rows in the current Excel selection and give the whole selection
' that row's height. On load, every area of the selection is scanned row by row, and one combo
' item is added per distinct row number, storing the height at that moment. Selecting an item sets
' RowHeight on the selection. Restore puts each captured height back on its row. Only the combo
' items keep the original heights, so Restore can undo only the rows gathered at load.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmSameLengthRows

    ''' <summary>
    ''' Combo entry pairing a row number with its display text and its captured height. ToString
    ''' supplies the text shown in the combo.
    ''' </summary>
    Private Class cCbxItem
        Private m_nIndex As Decimal
        '列名,行名
        Private m_sName As String
        Private m_nLength As Decimal

        Public ReadOnly Property nIndex As Decimal
            Get
                Return m_nIndex
            End Get
        End Property

        Public ReadOnly Property sName As String
            Get
                Return m_sName
            End Get
        End Property

        Public ReadOnly Property nLength As Decimal
            Get
                Return m_nLength
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_sName
        End Function

        Public Sub New(nIndex As Decimal, sName As String, nLength As Decimal)
            m_nIndex = nIndex
            m_sName = sName
            m_nLength = nLength
        End Sub
    End Class

    Private Sub frmSameLengthRows_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Globals.ThisAddIn.Application.Selection

            ' 複数選択
            For n = 1 To .Areas.Count
                ' 行数
                For i = 1 To .Areas(n).Rows.Count
                    ' This is the first-column cell of the area's i-th row. Only its Row and
                    ' RowHeight are read.
                    Dim rng As Excel.Range = .Areas(n)(i, 1)
                    ' The row number converted to text serves as both the display name and the
                    ' duplicate key. For example, row 7 appearing in two areas yields a single
                    ' item "7".
                    Dim sRowName As String = rng.Row

                    Dim bHad As Boolean = False
                    For Each Item As cCbxItem In Me.cbxName.Items
                        If Item.sName = sRowName Then
                            ''重複
                            bHad = True
                            Exit For
                        End If
                    Next

                    If bHad = False Then
                        ''行幅入れる
                        Dim cbxItem As New cCbxItem(rng.Row, sRowName, rng.RowHeight)
                        Me.cbxName.Items.Add(cbxItem)
                    End If

                Next
            Next
        End With

        '中央
        cAddinUtility.LocateCenter(Me)

    End Sub

    Private Sub cbxName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxName.SelectedIndexChanged
        If Me.cbxName.SelectedIndex >= 0 Then
            Dim item As cCbxItem = Me.cbxName.SelectedItem
            ' This sets every selected row to the chosen height, not just the chosen row.
            Globals.ThisAddIn.Application.Selection.RowHeight = item.nLength
        End If
    End Sub

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        For Each Item As cCbxItem In Me.cbxName.Items
            ' Cells(n, 1) is column 1 of row n on the active sheet. Setting its RowHeight resizes
            ' the entire row.
            CType(Globals.ThisAddIn.Application.Cells(Item.nIndex, 1), Excel.Range).RowHeight = Item.nLength
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' OK leaves the current heights in place and does not restore them.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
