''' <summary>
''' アドイン共通の処理
''' </summary>
Public Class cAddinUtility

    ''' <summary>
    ''' フォームを、それが表示される画面の中央に置く（マルチディスプレイ対応）
    ''' </summary>
    Public Shared Sub LocateCenter(ByVal frm As Form)
        ' WorkingArea excludes the taskbar, and Screen.FromControl picks the monitor that holds
        ' the form, so the form is centred on that monitor rather than the primary one.
        Dim rctArea As Rectangle = Screen.FromControl(frm).WorkingArea
        frm.StartPosition = FormStartPosition.Manual
        ' Integer division: an area at Left 0 and 1920 wide with a 400-wide form gives X = (1920 -
        ' 400) \ 2 = 760.
        frm.Location = New Point(rctArea.Left + (rctArea.Width - frm.Width) \ 2, _
                                 rctArea.Top + (rctArea.Height - frm.Height) \ 2)
    End Sub

    ''' <summary>
    ''' 列番号を列名にする（28 → "AB"）。sPrefix は列名の前に付ける
    ''' </summary>
    Public Shared Function ColNoToName(ByVal nColNo As Integer, ByVal sPrefix As String) As String
        ' A column number of zero or less skips the loop, so only sPrefix is returned.
        Dim sName As String = ""
        Do While nColNo > 0
            ' Subtracting 1 maps 1..26 to A..Z. For 28, (27 Mod 26) = 1 gives "B", then 27 \ 26 =
            ' 1 gives "A", so the result is "AB".
            sName = Chr(Asc("A") + (nColNo - 1) Mod 26) & sName
            nColNo = (nColNo - 1) \ 26
        Loop
        Return sPrefix & sName
    End Function

    ''' <summary>
    ''' 画像をクリップボードに置く。Mono のクリップボードはビットマップを保持しないので、Office と同じく PNG も置く。
    ''' クリップボードには複製を渡すので、呼び出し側は bmp を破棄してよい
    ''' </summary>
    Public Shared Sub SetClipboardImage(ByVal bmp As Bitmap)
        Dim dobj As New DataObject(DataFormats.Bitmap, New Bitmap(bmp))
        Dim png As New IO.MemoryStream()
        bmp.Save(png, Imaging.ImageFormat.Png)
        dobj.SetData("PNG", png)
        ' True keeps the data on the clipboard after this process exits.
        Clipboard.SetDataObject(dobj, True)
    End Sub

    ''' <summary>
    ''' クリップボードのビットマップの横に置かれた PNG（Mono では GetImage が Nothing のとき、こちらを読む）。無ければ Nothing
    ''' </summary>
    Public Shared Function ClipboardPng() As Bitmap
        If Not Clipboard.ContainsData("PNG") Then Return Nothing
        ' CType needs the "PNG" data to come back as a MemoryStream, as SetClipboardImage stores
        ' it.
        Return New Bitmap(CType(Clipboard.GetData("PNG"), IO.MemoryStream))
    End Function

End Class
