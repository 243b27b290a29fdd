''' <summary>
''' Shows a dialog for choosing a line style from pictures. On load, every image in imglstLine is
''' added to the owner-drawn combo box in order, so a combo index matches an image-list index. The
''' first entry is selected and the form is centred. DrawItem paints each entry's image. The OK and
''' Cancel buttons set DialogResult before closing, so the caller can tell which was pressed.
''' </summary>
Public Class frmRulerStyle

    '-------------------------------------------------------------------------------
    ' フォームロード
    '-------------------------------------------------------------------------------
    Private Sub frmRulerStyle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim img As Image

        For i As Integer = 0 To imglstLine.Images.Count - 1
            img = imglstLine.Images(i)
            cbxLineStyle.Items.Add(img)
        Next

        ' Needs at least one image in imglstLine, since index 0 must exist.
        cbxLineStyle.SelectedIndex = 0

        '画面中央へ移動
        Call cAddinUtility.LocateCenter(Me)


    End Sub

    '-------------------------------------------------------------------------------
    ' ボックスの表示方法
    '-------------------------------------------------------------------------------
    Private Sub cbxLineStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cbxLineStyle.DrawItem
        Dim liPoint As Point
        Dim lImage As Image

        e.DrawBackground()

        liPoint = New Point(e.Bounds.X, e.Bounds.Y)
        ' If e.Index is -1, meaning no item is being drawn, the last image in the list is shown
        ' instead.
        lImage = imglstLine.Images(imglstLine.Images.Count - 1)

        If e.Index > -1 Then
            lImage = CType(cbxLineStyle.Items.Item(e.Index), Image)
        End If

        ' The image is drawn at its own size from the item's top-left corner and is not scaled to
        ' e.Bounds.
        e.Graphics.DrawImage(lImage, liPoint)
        e.DrawFocusRectangle()
    End Sub

    '-------------------------------------------------------------------------------
    ' ＯＫボタン
    '-------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ShowDialog returns this value to the caller once Close ends the dialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        '--------------------------------------------------------------
        ' 画面を閉じる
        '--------------------------------------------------------------
        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    ' キャンセルボタン
    '-------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        '--------------------------------------------------------------
        ' 画面を閉じる
        '--------------------------------------------------------------
        Me.Close()
    End Sub

End Class
