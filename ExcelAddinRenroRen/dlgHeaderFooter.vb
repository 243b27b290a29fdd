Imports Microsoft.Office.Interop
''' <summary>
''' 全ヘッダー・フッター: the active sheet's header and footer, written to every worksheet of the
''' active workbook on OK.
''' </summary>
Public Class dlgHeaderFooter

    Private Sub dlgHeaderFooter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ps As Excel.PageSetup = CType(Globals.ThisAddIn.Application.ActiveSheet, Excel.Worksheet).PageSetup
        txbLeftHeader.Text = ps.LeftHeader
        txbCenterHeader.Text = ps.CenterHeader
        txbRightHeader.Text = ps.RightHeader
        txbLeftFooter.Text = ps.LeftFooter
        txbCenterFooter.Text = ps.CenterFooter
        txbRightFooter.Text = ps.RightFooter
        cAddinUtility.LocateCenter(Me)
    End Sub

    ''' <summary>
    ''' Launched from the tool control, the close is reported to it as the other tools do.
    ''' </summary>
    Private Sub dlgHeaderFooter_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        If TypeOf Me.Owner Is frmWeToolControl Then
            CType(Me.Owner, frmWeToolControl).CloseForm(Me.Name)
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        For Each ws As Excel.Worksheet In Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets
            ws.PageSetup.LeftHeader = txbLeftHeader.Text
            ws.PageSetup.CenterHeader = txbCenterHeader.Text
            ws.PageSetup.RightHeader = txbRightHeader.Text
            ws.PageSetup.LeftFooter = txbLeftFooter.Text
            ws.PageSetup.CenterFooter = txbCenterFooter.Text
            ws.PageSetup.RightFooter = txbRightFooter.Text
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
