''' <summary>
''' このプログラムについて: the assembly's title, version and copyright.
''' </summary>
Public Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title & " のバージョン情報"
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "バージョン " & My.Application.Info.Version.ToString()
        lblCopyright.Text = My.Application.Info.Copyright
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class

''' <summary>図形部品のバージョン情報</summary>
Public Class ATSPfrmAbout
    Inherits frmAboutBox
End Class

''' <summary>シート部品のバージョン情報</summary>
Public Class CLEXfrmAbout
    Inherits frmAboutBox
End Class
