''' <summary>
''' Dialog for choosing where to save an image: the browse button fills the path text box from a
''' save-file picker, and OK or Cancel sets DialogResult before closing.
''' </summary>
Public Class frmGraphPaperImageSave

    Private Sub frmGraphPaperImageSave_Load(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
        Handles MyBase.Load

        cAddinUtility.LocateCenter(Me)

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
        Handles btnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
        Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    Private Sub btnImageFile_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
        Handles btnImageFile.Click

        Dim saveFileDialog1 As New SaveFileDialog
        ' The filter lists png first, so png is offered by default.
        saveFileDialog1.Filter = "pngファイル(*.png)|*.png|gifファイル(*.gif)|*.gif|jpgファイル(*.jpg)|*.jpg|bmpファイル(*.bmp)|*.bmp"
        saveFileDialog1.Title = "ファイル名を入力して下さい"
        ' Restores the process's current directory after the picker closes, so relative paths used
        ' elsewhere keep working.
        saveFileDialog1.RestoreDirectory = True

        If (saveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ' Only a confirmed pick replaces the text, so cancelling keeps any earlier path.
            txbImageFile.Text = (saveFileDialog1.FileName)

        End If

    End Sub

End Class
