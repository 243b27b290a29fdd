''' <summary>
''' Wait-message form that only centres itself on screen when it loads.
''' </summary>
Public Class frmWaitMessage

    Private Sub frmWaitMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '画面を中央に表示
        cAddinUtility.LocateCenter(Me)
    End Sub
End Class
