' Dialog that jumps to a cell by row and column number and keeps a history of the jumps. Load
' fills the numeric boxes from the selection's top-left cell and caps them at the sheet size. OK
' adds a history entry and selects the cell, and picking an entry selects its cell again. On
' close, the owner is notified, so the form must be shown with a frmWeToolControl owner.
Imports Microsoft.Office.Interop
Public Class frmR1C1Move
    Private m_lstCbxItem As List(Of cCbxItem)

    Private Sub frmR1C1Move_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        CType(Me.Owner, frmWeToolControl).CloseForm(Me.Name)
    End Sub

    Private Sub frmR1C1Move_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim rngCell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        ' Maximum is set before Value, because NumericUpDown rejects a Value above its Maximum.
        nudRow.Maximum = Globals.ThisAddIn.Application.Rows.Count
        nudColumn.Maximum = Globals.ThisAddIn.Application.Columns.Count
        nudRow.Value = rngCell.Row
        nudColumn.Value = rngCell.Column
        m_lstCbxItem = New List(Of cCbxItem)
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Every OK click adds an entry, even if the same cell is already in the history.
        cbxHistory.Items.Add(New cCbxItem(nudRow.Value, nudColumn.Value))
        CType(Globals.ThisAddIn.Application.Cells(nudRow.Value, nudColumn.Value), Excel.Range).Select()
    End Sub

    Private Sub cbxHistory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxHistory.SelectedIndexChanged
        ' SelectedIndex is -1 when no item is selected, so there is nothing to jump to.
        If cbxHistory.SelectedIndex = -1 Then Exit Sub
        Dim cbx As cCbxItem = CType(cbxHistory.SelectedItem, cCbxItem)
        CType(Globals.ThisAddIn.Application.Cells(cbx.nRow, cbx.nColumn), Excel.Range).Select()
    End Sub

    ''' <summary>
    ''' Immutable row/column pair shown in the history as "row , column", for example "5 , 3". It
    ''' uses Decimal to match NumericUpDown.Value.
    ''' </summary>
    Private Class cCbxItem
        ''' <summary>
        ''' コンボボックス表示
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function ToString() As String
            Return m_nRow & " , " & m_nColumn
        End Function
        Private m_nRow As Decimal
        Public ReadOnly Property nRow As Decimal
            Get
                Return m_nRow
            End Get
        End Property
        Private m_nColumn As Decimal
        Public ReadOnly Property nColumn As Decimal
            Get
                Return m_nColumn
            End Get
        End Property
        Public Sub New(nRow As Decimal, nColumn As Decimal)
            m_nRow = nRow
            m_nColumn = nColumn
        End Sub
    End Class
End Class
