' Collects where a thumbnail should go, for the folder the caller passes in through
' SourceFolderName. Load shows that folder, the browse button fills the file name box from a PNG
' save dialog, and OK checks the choices before closing with DialogResult OK. Cancel closes with
' DialogResult Cancel, so the DialogResult is how the showing code tells which button was used.
Imports Returns
Public Class ATSPfrmBuildThumbnail
    Private m_sFolderName As String

    Public Property SourceFolderName As String
        Get
            Return m_sFolderName
        End Get
        Set(value As String)
            m_sFolderName = value
        End Set
    End Property

    ''' <summary>
    ''' The label is filled only here, so SourceFolderName must be set before the form loads;
    ''' setting it later does not refresh the label.
    ''' </summary>
    Private Sub frmBuildThumbnail_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.lblFolder.Text = m_sFolderName
    End Sub

    Private Sub btnSetFileName_Click(sender As Object, e As EventArgs) Handles btnSetFileName.Click
        Dim dlgFileSave As New SaveFileDialog
        dlgFileSave.FileName = ""
        dlgFileSave.Filter = "png(*.png)|*.png"
        dlgFileSave.Title = "サムネイルを保存"
        dlgFileSave.RestoreDirectory = True
        ' The text box changes only on OK, so cancelling the dialog keeps any name chosen earlier.
        If (dlgFileSave.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Me.txbFileName.Text = dlgFileSave.FileName
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Me.ckbxClipboard.Checked = False AndAlso Me.ckbxFile.Checked = False Then
            MsgBox("出力先を選択して下さい。", MsgBoxStyle.Information, "サムネイル作成")
            Return
        End If
        ' Only an empty box is rejected; a name of spaces passes this check.
        If Me.ckbxFile.Checked = True AndAlso Me.txbFileName.Text.Length = 0 Then
            MsgBox("ファイルに出力する場合はファイル名を設定して下さい。", MsgBoxStyle.Information, "サムネイル作成")
            Return
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
