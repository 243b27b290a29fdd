' Lets the user pick one of the columns in the current Excel selection and give the whole
' selection that column's width. On load, the form walks every area of the selection and adds one
' combo item per distinct column name, holding the column number and its width at that moment.
' Choosing an item sets ColumnWidth on the selection. Restore writes each stored width back to its
' column. The combo items are the only saved state, so Restore can only put back what Load
' captured.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmSameLengthColumns

    ''' <summary>
    ''' Combo entry holding a sheet index, a display name and the size captured at load. ToString
    ''' supplies the text the combo shows.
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


    Private Sub frmSameWidthColumns_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Globals.ThisAddIn.Application.Selection
            ' Areas covers multi-range selections. The same column can appear in several areas,
            ' for example A1:B2 and A5:A6 both touch column 1, so the duplicate check below keeps
            ' a single item for it.
            For n = 1 To .Areas.Count
                For i = 1 To .Areas(n).Columns.Count
                    ' This is the cell in the area's first row and i-th column. Only its Column
                    ' and ColumnWidth are read, so any row of that column would give the same
                    ' result.
                    Dim rng As Excel.Range = .Areas(n)(1, i)
                    Dim sColName As String = cAddinUtility.ColNoToName(rng.Column, "")
                    Dim bHad As Boolean = False
                    For Each Item As cCbxItem In Me.cbxName.Items
                        If Item.sName = sColName Then
                            bHad = True
                            Exit For
                        End If
                    Next
                    If bHad = False Then
                        ' The width is read before the user changes anything, so this is the value
                        ' Restore later writes back.
                        Dim cbxItem As New cCbxItem(rng.Column, sColName, rng.ColumnWidth)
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
            ' This applies to every column in the selection, including the chosen one, so all of
            ' them end up with that width.
            Globals.ThisAddIn.Application.Selection.ColumnWidth = item.nLength
        End If
    End Sub

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        For Each Item As cCbxItem In Me.cbxName.Items
            ' Cells(1, n) is row 1 of column n on the active sheet. Setting its width sets the
            ' width of the whole column.
            CType(Globals.ThisAddIn.Application.Cells(1, Item.nIndex), Excel.Range).ColumnWidth = Item.nLength
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' OK keeps whatever widths are now in place. Closing does not restore them.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
