' Ribbon button handlers for working on the active workbook. Some split cell text into the rows
' below, convert date strings, write concatenation or signed day-difference formulas beside a
' selection, and reset or auto-fit sizes. Others paint a 24- or 32-bit image cell by cell as fills
' from A1, with a second copy 2000 rows down and 2000 columns right. The remaining handlers copy,
' save or select the painted area using the width and height from GetRulerImageSize and the bitmap
' from RulerToBitmap. Most handlers read Application.Selection at click time and act on it
' directly, so they need a worksheet range selected.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class RibbonWe
    Inherits RibbonBase

    ''' <summary>
    ''' Expands multi-line text: each cell in a one-row selection is split at line breaks, and the
    ''' pieces are written into the cells directly below it.
    ''' </summary>
    Private Sub btnStringToSingleLine_Click(sender As Object, e As RibbonControlEventArgs) Handles btnStringToSingleLine.Click
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim row As Integer

        ' Only one row is allowed, but it may span several columns; each column is expanded under
        ' its own cell.
        If custRng.Rows.Count <> 1 Then
            MsgBox("選択できる行は1つだけです。", MsgBoxStyle.Exclamation, "マルチライン展開")
            Exit Sub
        End If

        For Each cel As Excel.Range In custRng
            Dim dt() As String
            Dim s As String

            ' Empty cells are skipped.
            If cel.Value2 Is Nothing Then
            Else
                s = cel.Value2
                ' CR characters are dropped and the text is split on LF, so CRLF and LF both work.
                ' For example, "a" CR LF "b" gives {"a","b"}, written to Offset(1,0) and
                ' Offset(2,0). Existing values below are overwritten.
                dt = s.Replace(Chr(13), "").Split(Chr(10))
                For row = 1 To dt.Count
                    cel.Offset(row, 0).Value2 = dt(row - 1)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reformats each non-empty selected cell as a local "yyyy/MM/dd HH:mm:ss" string.
    ''' DateTime.Parse converts to local time only when the text carries a UTC marker or an offset.
    ''' </summary>
    Private Sub btnStringGMTtoLocalTime_Click(sender As Object, e As RibbonControlEventArgs) Handles btnStringGMTtoLocalTime.Click
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection

        For Each cel As Excel.Range In custRng
            Dim dt As String

            If cel.Value2 Is Nothing Then
            Else
                dt = cel.Value2
                Try
                    ' Text format is set first so Excel stores the result as a string rather than
                    ' turning it back into a date serial. It is set even when the parse below then
                    ' fails.
                    cel.NumberFormatLocal = "@"
                    ' A parse failure is swallowed, and the cell keeps its original value.
                    cel.Value2 = DateTime.Parse(dt).ToString("yyyy/MM/dd HH:mm:ss")
                Catch ex As Exception

                End Try

            End If
        Next
    End Sub

    '左上を全シート選択
    Private Sub btnSelectRangeA1All_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnSelectRangeA1All.Click
        Dim objx As Excel.Sheets = Globals.ThisAddIn.Application.Worksheets

        ' With Shift held, only A1 of the active sheet is selected. Otherwise each worksheet is
        ' activated in turn and its A1 selected, which leaves the last worksheet active.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Globals.ThisAddIn.Application.Cells(1, "A").Select()
        Else

            For Each ws As Excel.Worksheet In objx
                ws.Select()
                ws.Range("A1", "A1").Select()
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each selected column, writes a formula joining that column's cells with &amp; into the
    ''' cell just below the selection. For example, selecting A1:B3 puts "=A1&amp; A2&amp; A3" in A4
    ''' and "=B1&amp; B2&amp; B3" in B4.
    ''' </summary>
    Private Sub btnSetFormulaStringJoinColumn_Click(sender As Object, e As RibbonControlEventArgs)
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim activeWs As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim i As Integer
        Dim rowCount As Integer = custRng.Rows.Count
        Dim colCount As Integer = custRng.Columns.Count
        Dim cel As Excel.Range
        Dim f As String

        For colIdx As Integer = 1 To colCount
            f = ""
            For i = 1 To rowCount
                cel = custRng(i, colIdx)
                If i = 1 Then
                    ' Addresses are relative (no $), so the formula can be copied to other
                    ' positions.
                    f = f & "=" & cel.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)
                Else
                    f = f & "& " & cel.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)
                End If
            Next

            activeWs.Range(custRng(custRng.Rows.Count, colIdx), custRng(custRng.Rows.Count, colIdx)).Offset(1, 0).Formula = f
        Next


    End Sub


    ''' <summary>
    ''' For each row of a two-column selection, writes the signed number of days from the first cell
    ''' to the second into the cell right of the selection.
    ''' </summary>
    Private Sub btnSetFormulaDateDiff_Click(sender As Object, e As RibbonControlEventArgs)
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim activeWs As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim i As Integer
        Dim rowCount As Integer = custRng.Rows.Count
        Dim cel As Excel.Range
        Dim f As String
        Dim c1 As String = "A1"
        Dim c2 As String = "A1"

        If custRng.Columns.Count <> 2 Then
            MsgBox("2列のみ選択します", MsgBoxStyle.Exclamation, "日数計算式")
            Exit Sub
        End If

        f = ""
        For i = 1 To rowCount
            cel = custRng(i, 1)
            Dim cel2 As Excel.Range = custRng(i, 2)
            c1 = cel.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)
            c2 = cel2.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)

            ' DATEDIF fails when its start date is after its end date, so the IF swaps the
            ' arguments and negates the result. The value is positive when the second date is
            ' later, negative when it is earlier, and 0 when they are equal.
            f = "=IF(" & c1 & "<=" & c2 _
                & ",DATEDIF(" & c1 & "," & c2 & ",""D""),DATEDIF(" & c2 & "," & c1 & ",""D"")*-1)"

            activeWs.Range(custRng(i, custRng.Columns.Count), custRng(i, custRng.Columns.Count)).Offset(0, 1).Formula = f
        Next


    End Sub

    ''' <summary>
    ''' Column-wise version of the day-difference formula: the selection must be two rows, and each
    ''' column's result goes into the cell below the second row.
    ''' </summary>
    Private Sub btnSetFormulaDateDiffColumn_Click(sender As Object, e As RibbonControlEventArgs)
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim activeWs As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim i As Integer
        Dim rowCount As Integer = custRng.Rows.Count
        Dim colCount As Integer = custRng.Columns.Count
        Dim cel As Excel.Range
        Dim f As String
        Dim c1 As String = "A1"
        Dim c2 As String = "A1"

        If rowCount <> 2 Then
            MsgBox("2行のみ選択します", MsgBoxStyle.Exclamation, "日数計算式")
            Exit Sub
        End If

        f = ""
        For i = 1 To colCount
            cel = custRng(1, i)
            Dim cel2 As Excel.Range = custRng(2, i)
            c1 = cel.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)
            c2 = cel2.Address(False, False, Excel.XlReferenceStyle.xlA1, Reflection.Missing.Value, Reflection.Missing.Value)

            f = "=IF(" & c1 & "<=" & c2 _
                & ",DATEDIF(" & c1 & "," & c2 & ",""D""),DATEDIF(" & c2 & "," & c1 & ",""D"")*-1)"

            ' The target is the cell below row 2 of the selection, in the same column.
            activeWs.Range(custRng(custRng.Rows.Count, i), custRng(custRng.Rows.Count, i)).Offset(1, 0).Formula = f
        Next


    End Sub


    Private Sub btnSearch_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnSearch.Click
        m_frmWeToolControl.Launch("dlgExcelSearch")
    End Sub


    Private Sub btnAreaAutoAdjustWidth_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnAreaAutoAdjustWidth.Click
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection

        ' Shift resets the selected columns to the sheet's standard width instead of auto-fitting
        ' them.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

            custRng.Columns.EntireColumn.ColumnWidth = ws.StandardWidth
            Exit Sub
        End If

        custRng.Columns.AutoFit()
    End Sub

    Private Sub btnAreaAutoAdjustHeight_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnAreaAutoAdjustHeight.Click
        Dim custRng As Excel.Range = Globals.ThisAddIn.Application.Selection

        ' Shift resets the selected rows to the sheet's standard height instead of auto-fitting
        ' them.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

            custRng.EntireRow.RowHeight = ws.StandardHeight
            Exit Sub
        End If

        custRng.Rows.AutoFit()
    End Sub

    Private Sub btnGraphPaperDefined_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphPaperDefined.Click
        Dim dlg As New frmGraphPaper

        ' The dialog is given the path of CellSizeDefine.xml inside the data folder.
        dlg.sDefineDataPath = m_sDataPath & "\CellSizeDefine.xml"
        If dlg.ShowDialog = DialogResult.OK Then
            Dim activeSheet As Excel.Worksheet

            ' The sizes are applied either to a newly added sheet or to the current active sheet.
            If dlg.ckbxResizeNewSheet.Checked Then
                activeSheet = Globals.ThisAddIn.Application.Worksheets.Add
            Else
                activeSheet = Globals.ThisAddIn.Application.ActiveSheet
            End If

            activeSheet.Activate()
            activeSheet.Columns.Select()
            ' The chosen width and height are read back from the dialog's labels. CDec throws if a
            ' label's text is not numeric.
            Globals.ThisAddIn.Application.Selection.ColumnWidth = CDec(dlg.lblWidth.Text)

            activeSheet.Rows.Select()
            Globals.ThisAddIn.Application.Selection.RowHeight = CDec(dlg.lblHeight.Text)

            ' Selecting A1 afterwards clears the whole-sheet row and column selections made above.
            activeSheet.Cells(1, 1).Select()
        End If
    End Sub

    Private Sub btnSameWidthColumns_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnSameWidthColumns.Click
        ' Stops when the first selected area spans every column of the sheet. Only Areas(1) is
        ' checked.
        If Globals.ThisAddIn.Application.Columns.Count = Globals.ThisAddIn.Application.Selection.Areas(1).Columns.Count Then
            MsgBox("全列が選択されています。", MsgBoxStyle.Critical, "列幅同一")
            Exit Sub
        End If

        Dim dlg As New frmSameLengthColumns

        dlg.ShowDialog()
    End Sub

    Private Sub btnSameWidthRows_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnSameWidthRows.Click
        ' Same guard for rows: an area covering all rows of the sheet is rejected before the
        ' dialog opens.
        If Globals.ThisAddIn.Application.Rows.Count = Globals.ThisAddIn.Application.Selection.Areas(1).Rows.Count Then
            MsgBox("全行が選択されています。", MsgBoxStyle.Critical, "行高さ同一")
            Exit Sub
        End If

        Dim dlg As New frmSameLengthRows

        dlg.ShowDialog()
    End Sub

    Private Sub btnStyleDeleteAll_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnStyleDeleteAll.Click
        If MsgBox("スタイルを全て削除します。" & vbCrLf & "よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "スタイル全削除") = MsgBoxResult.Yes Then
            ' Only user-defined styles are deleted. Built-in styles are left in place.
            For Each objStyle As Excel.Style In Globals.ThisAddIn.Application.ActiveWorkbook.Styles
                If objStyle.BuiltIn = False Then
                    objStyle.Delete()
                End If
            Next

            MsgBox("削除しました。", MsgBoxStyle.Information, "全スタイル削除")
        End If
    End Sub

    Private Sub btnImageEdit_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphImageLoad.Click
        Dim ofd As New OpenFileDialog()

        ofd.Filter = "画像ファイル(*.png;*.jpg;*.gif;*.bmp)|*.png;*.jpg;*.gif;*.bmp"
        ofd.Title = "タブツールで開くファイルを選択してください"
        ofd.RestoreDirectory = True

        If ofd.ShowDialog() = DialogResult.OK Then
            Dim pic As New System.Windows.Forms.PictureBox

            ' The picture is loaded through a PictureBox, and its Image is used as the Bitmap to
            ' paint.
            pic.Load(ofd.FileName)
            Dim bmp As Bitmap = pic.Image

            RulerLoadImage(bmp)
        End If
    End Sub

    Private Sub btnClipboardImagePaste_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphClipboardImagePaste.Click

        ' The standard clipboard image is tried first, then cAddinUtility.ClipboardPng. Nothing
        ' happens if neither returns a bitmap.
        Dim bmp As Bitmap = System.Windows.Forms.Clipboard.GetImage
        If bmp Is Nothing Then bmp = cAddinUtility.ClipboardPng()
        If bmp Is Nothing Then Exit Sub

        RulerLoadImage(bmp)
    End Sub

    ''' <summary>
    ''' Paints bmp onto the active sheet with one cell per pixel, starting at A1, and draws a thick
    ''' border around the painted block. A wait dialog shows progress by row and is closed on every
    ''' exit path.
    ''' </summary>
    Private Sub RulerLoadImage(ByVal bmp As Bitmap)
        Dim dlg As New frmWaitMessage

        dlg.txbMessage.AppendText(vbCrLf & "表示中です。" & vbCrLf & "お待ちください。")
        dlg.Show()
        ' DoEvents lets the wait dialog paint before the long loop starts.
        System.Windows.Forms.Application.DoEvents()

        Dim rng As Excel.Range
        Dim rowIdx As Integer
        Dim colIdx As Integer
        Dim c As Color
        Dim pixcelFormat As PixelFormat
        Dim bytePerPx As Integer

        With Globals.ThisAddIn.Application
            rng = .Cells(1, "A")

            pixcelFormat = bmp.PixelFormat
            ' GetPixelFormatSize returns bits, so 24 gives 3 and 32 gives 4. Formats of 16 bits or
            ' fewer, or of 48 and 64 bits, are rejected.
            bytePerPx = Image.GetPixelFormatSize(pixcelFormat) / 8
            If bytePerPx < 3 OrElse bytePerPx > 4 Then
                dlg.Close()
                MsgBox("1ピクセルあたり24または32ビットの形式のイメージのみ有効です。", MsgBoxStyle.Critical, "画像変換")
                Exit Sub
            End If

            '32 ビット形式の ARGB フォーマットへの変換
            pixcelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb
            '4 バイトずつ読み込む
            bytePerPx = 4

            ' Locking with Format32bppArgb makes GDI+ hand back 4-byte ARGB pixels even for a
            ' 24-bit source, so one read path covers both formats.
            Dim bmpdt As BitmapData = bmp.LockBits( _
                    New Rectangle(0, 0, bmp.Width, bmp.Height), _
                    ImageLockMode.ReadWrite, pixcelFormat)

            ' A negative stride means the rows run bottom-up. The bits are unlocked before
            ' returning.
            If bmpdt.Stride < 0 Then 'ボトムアップのイメージは未対応
                bmp.UnlockBits(bmpdt)
                dlg.Close()
                MsgBox("ボトムアップ形式のイメージには対応していません。", MsgBoxStyle.Critical, "画像変換")
                Exit Sub
            End If

            Dim Scan0 As IntPtr = bmpdt.Scan0

            ' The buffer is Stride * Height bytes. Stride can include row padding, so pixel
            ' offsets use Stride rather than Width * 4.
            Dim bytes(bmpdt.Stride * bmp.Height - 1) As Byte
            'byte 配列にコピー
            Marshal.Copy(Scan0, bytes, 0, bytes.Length)

            .ScreenUpdating = False

            Dim pixelIndex As Integer
            Try
                For rowIdx = 0 To bmpdt.Height - 1
                    For colIdx = 0 To bmpdt.Width - 1
                        ' Example: with Stride 400, the pixel at row 2, column 5 starts at 2*400 +
                        ' 5*4 = 820.
                        pixelIndex = rowIdx * bmpdt.Stride + colIdx * bytePerPx
                        ' In memory the 32bpp ARGB bytes are ordered B, G, R, A, so +3 is alpha,
                        ' +2 red, +1 green and +0 blue.
                        c = Color.FromArgb(bytes(pixelIndex + 3), _
                                                      bytes(pixelIndex + 2), _
                                                      bytes(pixelIndex + 1), _
                                                      bytes(pixelIndex))

                        ' Fully transparent pixels get no fill. Any other alpha paints the RGB
                        ' colour. Each pixel is also written to the copy 2000 rows down and 2000
                        ' columns right.
                        If c.A = 0 Then
                            rng.Offset(rowIdx, colIdx).Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                            rng.Offset(rowIdx, colIdx).Offset(2000, 2000).Interior.Color = Excel.XlColorIndex.xlColorIndexNone
                        Else
                            rng.Offset(rowIdx, colIdx).Interior.Color = c
                            rng.Offset(rowIdx, colIdx).Offset(2000, 2000).Interior.Color = c
                        End If

                        '枠線設定
                        If colIdx = 0 Then
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThick
                        End If

                        If colIdx = bmpdt.Width - 1 Then
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThick
                        End If

                        If rowIdx = 0 Then
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = Excel.XlBorderWeight.xlThick
                        End If

                        If rowIdx = bmpdt.Height - 1 Then
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                            rng.Offset(rowIdx, colIdx).Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = Excel.XlBorderWeight.xlThick
                        End If

                    Next
                    ' Progress is measured in completed rows. For example, after row index 49 of
                    ' 200 rows it shows Floor(50*100/200) = 25%.
                    dlg.txbMessage2.Text = Math.Floor((rowIdx + 1) * 100 / bmpdt.Height) & "%"
                    System.Windows.Forms.Application.DoEvents()
                Next

            Catch ex As Exception
                dlg.Close()
                bmp.UnlockBits(bmpdt)
                .ScreenUpdating = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, "画像変換")
                Exit Sub
            End Try

            bmp.UnlockBits(bmpdt)
            .ScreenUpdating = True
        End With
        dlg.Close()
    End Sub

    Private Sub btnGraphRangeSelect_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphRangeSelect.Click
        Dim sizer As evnobex.evnobexReturns = GetRulerImageSize()
        ' Item 0 of sizer.Values is read as the width and item 1 as the height.
        Dim width As Integer = CType(sizer.Values, List(Of Object))(0)
        Dim height As Integer = CType(sizer.Values, List(Of Object))(1)
        Dim cellA1 As Excel.Range = Globals.ThisAddIn.Application.Cells(1, "A")
        ' Cells takes (row, column), so height gives the last row and width the last column of the
        ' range selected from A1.
        Dim rng As Excel.Range = Globals.ThisAddIn.Application.Cells(height, width)

        Globals.ThisAddIn.Application.Range(cellA1, rng).Select()
    End Sub

    Private Sub btnClipboardImageCopy_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphClipboardImageCopy.Click
        Dim sizer As evnobex.evnobexReturns = GetRulerImageSize()
        Dim width As Integer = CType(sizer.Values, List(Of Object))(0)
        Dim height As Integer = CType(sizer.Values, List(Of Object))(1)

        ' A nonzero Code from RulerToBitmap ends the handler without touching the clipboard.
        Dim val As evnobex.evnobexReturns = RulerToBitmap(width, height)
        If val.Code <> 0 Then Exit Sub

        cAddinUtility.SetClipboardImage(CType(val.Value, System.Drawing.Bitmap))
    End Sub

    Private Sub btnSaveImageFromRuler_Click(sender As System.Object, e As RibbonControlEventArgs) Handles btnGraphImageSave.Click
        Dim cellA1 As Excel.Range = Globals.ThisAddIn.Application.Cells(1, "A")
        Dim sizer As evnobex.evnobexReturns = GetRulerImageSize()
        Dim width As Integer = CType(sizer.Values, List(Of Object))(0)
        Dim height As Integer = CType(sizer.Values, List(Of Object))(1)

        Dim dlg As New frmGraphPaperImageSave

        ' The dialog is prefilled with the size from GetRulerImageSize, and the values the user
        ' confirms are the ones rendered.
        dlg.nudImageWidth.Value = width
        dlg.nudImageHaight.Value = height

        If dlg.ShowDialog = DialogResult.OK Then
            Dim val As evnobex.evnobexReturns

            width = dlg.nudImageWidth.Value
            height = dlg.nudImageHaight.Value

            val = RulerToBitmap(width, height)
            If val.Code <> 0 Then Exit Sub

            Dim bmp As Bitmap = CType(val.Value, Bitmap)
            Dim sFileName As String = dlg.txbImageFile.Text
            ' The extension is lower-cased, so ".PNG" also matches. An extension outside the four
            ' cases saves nothing and shows no message.
            Dim sFileSuffix As String = System.IO.Path.GetExtension(sFileName).ToLower
            Try
                Select Case sFileSuffix
                    Case ".png"
                        bmp.Save(sFileName, System.Drawing.Imaging.ImageFormat.Png)
                    Case ".gif"
                        bmp.Save(sFileName, System.Drawing.Imaging.ImageFormat.Gif)
                    Case ".jpg"
                        bmp.Save(sFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case ".bmp"
                        bmp.Save(sFileName, System.Drawing.Imaging.ImageFormat.Bmp)
                End Select
            Catch ex As Exception
                MsgBox("保存に失敗しました。" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "画像ファイルとして保存")
            End Try
        End If
    End Sub
End Class
