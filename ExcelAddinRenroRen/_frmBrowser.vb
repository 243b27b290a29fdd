''' <summary>
''' Opens a fixed catalogue page in an embedded browser when the form is shown, with script error
''' pop-ups turned off.
''' </summary>
Public Class _frmBrowser

    Private Sub frmBrowser_Load(sender As Object, e As EventArgs) Handles Me.Load
        wbMain.ScriptErrorsSuppressed = True
    End Sub

    Private Sub frmBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        wbMain.Navigate("http://n.shop.vector.co.jp/service/catalogue/excelbtn/")

    End Sub
End Class
