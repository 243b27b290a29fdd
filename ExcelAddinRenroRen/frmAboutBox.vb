''' <summary>
''' このプログラムについて: the assembly's title, version and copyright.
''' </summary>
Public Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The add-in's own assembly: My.Application.Info describes the started program when it is a managed one.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(frmAboutBox).Assembly)
        Me.Text = info.Title & " のバージョン情報"
        lblTitle.Text = info.Title
        lblVersion.Text = "バージョン " & info.Version.ToString()
        lblCopyright.Text = info.Copyright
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
