Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Imports System.Globalization

Imports System.Data
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Web
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging

Imports evnobex

Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' ルーラーを作成するために、中央セル範囲の右側からどこまでが罫線内部なのか
    ''' 下側からどこまでが罫線内部なのかを測る
    ''' </summary>
    ''' <returns>0:右方向のセルの数 , 1:下方向のセルの数</returns>
    ''' <remarks></remarks>
    Private Function GetRulerImageSize() As evnobexReturns
        ' Measures a ruler area starting at A1. It walks right along row 1 until it reaches a cell
        ' whose right edge has a continuous border, and walks down column A until it reaches a
        ' cell whose bottom edge has one. Each count includes A1 and the bordered cell. Example: a
        ' continuous right border on D1 and a bottom border on A6 give Values(0) = 4 and Values(1)
        ' = 6.
        Dim ret As New evnobexReturns

        ' Two slots are added up front so that indices 0 and 1 can be assigned by position at the
        ' end.
        ret.Values.Add(0) : ret.Values.Add(0)

        ' The origin is always A1 of the active sheet, whatever is selected.
        Dim rngPoint As Excel.Range = CType(Globals.ThisAddIn.Application.Cells.Item(1, "A"), Excel.Range)
        Dim i As Int32 = 0
        Dim j As Int32 = 0

        i = 0
        Try
            ' Only xlContinuous stops the walk. Dashed, dotted or double lines are passed over as
            ' if no border were there. Only row 1 is checked.
            While rngPoint.Offset(0, i).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle <> Excel.XlLineStyle.xlContinuous
                i += 1

                ' After 1999 cells the search gives up with a warning. Setting i to 15 makes the
                ' final width 16.
                If (i = 1999) Then
                    MsgBox("右方向の罫線が見つかりません。" & vbCrLf & _
                           "標準値にします。", _
                           MsgBoxStyle.Exclamation, _
                           "境界線無し")
                    i = 15
                    Exit While
                End If
            End While
        Catch ex As Exception
            ' Any COM error during the walk, such as stepping past the sheet's last column, falls
            ' back to the same width of 16.
            MsgBox("右方向の罫線が見つかりません。" & vbCrLf & _
                   "標準値にします。", _
                   MsgBoxStyle.Exclamation, _
                   "境界線無し")
            i = 15
        End Try

        j = 0
        Try
            ' This is the same search downward along column A, using the bottom edge of each cell.
            While rngPoint.Offset(j, 0).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle <> Excel.XlLineStyle.xlContinuous
                j += 1

                If (j = 1999) Then
                    MsgBox("下方向の罫線が見つかりません。" & vbCrLf & _
                           "標準値にします。", _
                           MsgBoxStyle.Exclamation, _
                           "境界線無し")
                    j = 15
                    Exit While
                End If
            End While
        Catch ex As Exception
            MsgBox("下方向の罫線が見つかりません。" & vbCrLf & _
                   "標準値にします。", _
                   MsgBoxStyle.Exclamation, _
                   "境界線無し")
            j = 15
        End Try

        ' The offset of the bordered cell is zero-based, so one is added to turn it into a cell
        ' count. Example: a border on the right of C1 leaves i = 2, which is stored as 3.
        ret.Values(0) = i + 1
        ret.Values(1) = j + 1

        Return ret

    End Function

    ''' <summary>
    ''' [ExcelValue]→[bitmap]
    ''' </summary>
    ''' <param name="nWidth"></param>
    ''' <param name="nHeight"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RulerToBitmap(ByVal nWidth As Int32, ByVal nHeight As Int32) As evnobexReturns
        ' Paints one pixel per cell, starting from A1. Each filled cell becomes an opaque pixel of
        ' its fill colour. Each unfilled cell becomes a fully transparent pixel. The bitmap is
        ' handed back in ret.Value, and the caller owns it after that.
        Dim ret As evnobexReturns = New evnobexReturns
        ret.Value = Nothing
        Dim rngPoint As Excel.Range = CType(Globals.ThisAddIn.Application.Cells.Item(1, "A"), Excel.Range)
        ' The wait form is modeless. The loop runs on the UI thread, so DoEvents is what lets the
        ' form paint and update its percentage.
        Dim frmMessage As New frmWaitMessage()
        frmMessage.txbMessage.AppendText(vbCrLf & "保存中です。" & vbCrLf & "お待ちください。")

        frmMessage.Show()
        Application.DoEvents()
        Dim f As PixelFormat = PixelFormat.Format32bppArgb
        Dim byteOnePixel As Int32 = 4
        ' 32bppArgb gives exactly four bytes per pixel, which matches byteOnePixel in the offset
        ' arithmetic below.
        Dim bmp As Bitmap = New Bitmap(nWidth, nHeight, f)

        Dim bmpData As BitmapData = bmp.LockBits( _
           New Rectangle(0, 0, bmp.Width, bmp.Height), _
           ImageLockMode.ReadWrite, _
           f)

        Dim ptr As IntPtr = bmpData.Scan0
        Dim size As Int32 = bmpData.Stride * bmp.Height
        Dim rgbValues(size - 1) As Byte
        ' The locked pixels are copied into a managed array, edited there, and copied back before
        ' UnlockBits. Without the copy back, the bitmap would keep its initial contents.
        System.Runtime.InteropServices.Marshal.Copy(ptr, rgbValues, 0, rgbValues.Length)
        Dim i, j As Int32
        Dim pos As Int32
        Dim nColor As Int32 = 0
        'カラー定数v0
        Dim R As Int32 = 0
        Dim G As Int32 = 0
        Dim B As Int32 = 0
        Dim A As Int32 = 0
        For j = 0 To bmpData.Height - 1
            For i = 0 To bmpData.Width - 1
                ' Rows are addressed through Stride. Example: a width of 10 gives a Stride of 40,
                ' so pixel (i = 3, j = 2) starts at byte 2 * 40 + 3 * 4 = 92.
                pos = (j * bmpData.Stride + i * byteOnePixel)

                ' Each pixel costs one or two COM reads of the cell's Interior. That per-cell cost
                ' is why progress is reported after every row.
                If rngPoint.Offset(j, i).Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    A = 0
                    R = 0 : G = 0 : B = 0
                Else
                    A = 255
                    ' Interior.Color packs the colour as R + G * 256 + B * 65536. Example: 33023
                    ' (&H80FF) gives R = 255, G = 128 and B = 0 after two Mod/\ steps.
                    nColor = CInt(rngPoint.Offset(j, i).Interior.Color)
                    R = (nColor Mod &H100&) : nColor \= &H100&
                    G = (nColor Mod &H100&) : nColor \= &H100&
                    B = nColor
                End If

                ' In memory a 32bppArgb pixel is laid out as blue, green, red, alpha, so the bytes
                ' are written in that order.
                rgbValues(pos) = CByte(B)
                rgbValues(pos + 1) = CByte(G)
                rgbValues(pos + 2) = CByte(R)
                rgbValues(pos + 3) = CByte(A)
            Next

            ' Example: on row index 49 of a 200-row image, Floor(50 * 100 / 200) shows 25%. The
            ' last row always shows 100%.
            frmMessage.txbMessage2.Text = CStr(Math.Floor(((j + 1) * 100) / bmpData.Height)) & "%"
            Application.DoEvents()

        Next
        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, ptr, rgbValues.Length)
        bmp.UnlockBits(bmpData)

        ret.Value = bmp
        frmMessage.Close()
        Return ret

    End Function

#Region "ファイルを開く"

    ''' <summary>
    ''' Excel色指標から色を割り出す
    ''' </summary>
    ''' <param name="nExcelColor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Int32) As System.Drawing.Color
        ' The input is treated as a packed RGB value, not as a palette index, using the same
        ' unpacking as the bitmap loop. Example: 16711680 (&HFF0000) gives R = 0, G = 0 and B =
        ' 255, which is opaque blue.
        Dim bR As Int32 = 0, bG As Int32 = 0, bB As Int32 = 0
        bR = (nExcelColor Mod &H100&) : nExcelColor \= &H100&
        bG = (nExcelColor Mod &H100&) : nExcelColor \= &H100&
        bB = nExcelColor
        Return System.Drawing.Color.FromArgb(bR, bG, bB)
    End Function

#End Region



    ''' <summary>
    ''' The dialog is modal, so Dispose runs only after the user closes it.
    ''' </summary>
    Private Sub btnAreaTextBox_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnAreaTextBox.Click
        Dim dlg As New dlgCellTextEdit()
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    Private Sub btnSetHeaderFooter_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSetHeaderFooter.Click
        Dim dlg As New dlgHeaderFooter()
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Holding Shift gives a plain integer format. Otherwise the format uses thousands separators.
    ''' NumberFormatLocal means the separators follow Excel's locale.
    ''' </summary>
    Private Sub btnNumber3digit_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatNumber3digit.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            rngSel.NumberFormatLocal = "##0"
        Else
            rngSel.NumberFormatLocal = "#,##0"
        End If
    End Sub

    ''' <summary>
    ''' Only the format changes. Existing numeric cells keep their numeric values until they are
    ''' re-entered.
    ''' </summary>
    Private Sub btnFormatNumberToString_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatNumberToString.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "@"
    End Sub


    Private Sub btnFormatDateYYYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatDateYYYYMMDD.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "yyyy/mm/dd"
    End Sub

    Private Sub btnFormatDateYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatDateYYMMDD.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "yy/mm/dd"
    End Sub

    ''' <summary>
    ''' In Excel's local format, ggg is the era name and ee is the two-digit year within the era.
    ''' </summary>
    Private Sub btnFormatDateJapan_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatDateJapan.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "gggee""年""mm""月""dd""日"""
    End Sub

    Private Sub btnFormatTimeJapan_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFormatTimeJapan.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "hh:mm:ss"
    End Sub

    ''' <summary>
    ''' Shift+click undoes the last clear by pasting the backup. A normal click clears only after
    ''' BackupRange agrees to go on. ScreenUpdating is turned off during the per-cell border loop
    ''' and back on afterwards.
    ''' </summary>
    Private Sub btnRemoveFormat_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnRemoveFormat.Click
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            RestoreArea()
        Else
            If BackupRange() Then
                Globals.ThisAddIn.Application.ScreenUpdating = False
                Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
                RemoveFormatAll(rngSel)
                Globals.ThisAddIn.Application.ScreenUpdating = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This does the same as the format-only clear, but values are also emptied. The number format
    ''' is reset to the Japanese-locale name for Excel's General format.
    ''' </summary>
    Private Sub btnRemoveFormatData_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnRemoveFormatData.Click
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            RestoreArea()
        Else
            ' The selection is captured before the backup. BackupRange copies that same selection.
            Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
            If BackupRange() Then
                Globals.ThisAddIn.Application.ScreenUpdating = False
                RemoveFormatAll(rngSel)
                rngSel.Value2 = Nothing
                rngSel.NumberFormatLocal = "G/標準"
                Globals.ThisAddIn.Application.ScreenUpdating = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The four outer edges of every cell are cleared one cell at a time, so lines inside the range
    ''' go too. Diagonal borders, fonts other than colour, and number formats are not touched here.
    ''' </summary>
    Private Sub RemoveFormatAll(ByVal rngSel As Excel.Range)
        rngSel.Font.Color = System.Drawing.Color.Black
        rngSel.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
        Dim x As Excel.Range
        For Each x In rngSel
            x.Borders.Item(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            x.Borders.Item(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            x.Borders.Item(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            x.Borders.Item(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        Next
    End Sub

    ''' <summary>
    ''' Copies the selection through the clipboard and keeps its "XML Spreadsheet" form as bytes in
    ''' m_arrAreaBackUp. It replaces whatever the clipboard held and the previous backup. At each
    ''' failure the user is asked whether to go on. Only a No returns False. Going on without data
    ''' leaves the backup as Nothing.
    ''' </summary>
    Private Function BackupRange() As Boolean
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)

        Try
            rngSel.Copy()
        Catch ex As Exception
            If MsgBox("クリップボードへのコピーに失敗しました。" & vbCrLf & vbCrLf & "続けますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "領域全削除") <> MsgBoxResult.Yes Then Return False
        End Try

        Dim objData As IDataObject = Clipboard.GetDataObject()

        '失敗したとき
        If (objData.GetDataPresent("XML Spreadsheet") = False) AndAlso (MsgBox("クリップボードへのコピーに失敗しました。" & vbCrLf & vbCrLf & "続けますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "領域全削除") <> MsgBoxResult.Yes) Then Return False

        '値を取得()
        Dim ms As IO.MemoryStream = CType(objData.GetData("XML Spreadsheet"), System.IO.MemoryStream)
        ' Continuing past a missing stream still returns True. The clear then proceeds, and the
        ' only way back is a later restore that finds no backup.
        If ms Is Nothing AndAlso (MsgBox("クリップボードへのコピーに失敗しました。" & vbCrLf & vbCrLf & "続けますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "領域全削除") <> MsgBoxResult.Yes) Then Return False

        If ms IsNot Nothing Then
            m_arrAreaBackUp = ms.ToArray
        Else
            m_arrAreaBackUp = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' Puts the stored bytes back on the clipboard in the same XML Spreadsheet format and pastes
    ''' them into the active sheet. The paste lands at the current selection, not necessarily where
    ''' the backup was taken. The backup is consumed on success, so it restores once. After a failed
    ''' paste it is kept.
    ''' </summary>
    Private Function RestoreArea() As Boolean

        If m_arrAreaBackUp Is Nothing Then
            MsgBox("バックアップがありません。", MsgBoxStyle.Critical, "部品貼付け")
            Return False
        End If

        Dim ms As New System.IO.MemoryStream(m_arrAreaBackUp)

        Dim oDO As New DataObject
        oDO.SetData("XML Spreadsheet", ms)
        ' Passing True keeps the data on the clipboard even after this process exits.
        Clipboard.SetDataObject(oDO, True)

        Try

            Globals.ThisAddIn.Application.ActiveSheet.Paste()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "部品貼付け")
            Return False
        End Try
        ' Clearing the backup here means a second Shift+click reports that there is no backup.
        m_arrAreaBackUp = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Text format is set first so that Excel stores the string as typed instead of converting it
    ''' to a date serial. In .NET the "/" in the pattern is the current culture's date separator.
    ''' The value fills every selected cell.
    ''' </summary>
    Private Sub btnStringTodayYYYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringTodayYYYYMMDD.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("yyyy/MM/dd")
    End Sub

    Private Sub btnStringTodayYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringTodayYYMMDD.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("yy/MM/dd")
    End Sub

    ''' <summary>
    ''' The Japanese calendar makes "g" the era name and "y" the year within the era, without a
    ''' leading zero. Passing False ignores user overrides of the ja-JP culture settings.
    ''' </summary>
    Private Sub btnStringTodayJapan_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringTodayJapan.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim ci As CultureInfo = New CultureInfo("ja-JP", False)
        ci.DateTimeFormat.Calendar = New JapaneseCalendar()
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("gy年MM月dd日", ci)
    End Sub

    ''' <summary>
    ''' This writes a real date-time value, not text, so it stays usable in formulas. The format
    ''' only controls how it is shown.
    ''' </summary>
    Private Sub btnDateNow_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnDateNow.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "yyyy/mm/dd hh:mm:ss"
        rngSel.Value2 = Now
    End Sub

    Private Sub btnFormatDateStringYYYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("yyyy/MM/dd")
    End Sub

    Private Sub btnFormatDateStringYYMMDD_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("yy/MM/dd")
    End Sub

    Private Sub btnFormatDateStringJapan_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim ci As CultureInfo = New CultureInfo("ja-JP", False)
        ci.DateTimeFormat.Calendar = New JapaneseCalendar()
        rngSel.NumberFormatLocal = "@"
        rngSel.Value2 = Today.ToString("gy年MM月dd日", ci)
    End Sub

    ''' <summary>
    ''' At least two rows are required, because the first row is taken as the header row. The form
    ''' is modeless and stays open while the user keeps working in Excel.
    ''' </summary>
    Private Sub btnDataSelecter_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnDataSelecter.Click
        Dim rngSel As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        If rngSel.Rows.Count < 2 Then
            MsgBox("項目行を含む範囲を選択して下さい。")
            Exit Sub
        End If
        Dim frm As New frmSelecterData()


        frm.Show()
    End Sub
    Private Sub btnSheetSelecter_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSheetSelecter.Click
        m_frmWeToolControl.Launch("frmSelecterSheet")
    End Sub

    Private Sub btnExcelRangeTool_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnExcelRangeTool.Click
        Dim dlg As New frmSelecterRange()
        dlg.Show()
    End Sub


    Private Sub btnCommentSelecter_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCommentSelecter.Click
        Dim dlg As New frmSelecterComment()
        dlg.Show()
    End Sub

    Private Sub btnWeClipExcel_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnWeClipExcel.Click
        m_frmWeControl.Execute("WeClipExcel", "Launch")
    End Sub
    Private Sub btnWeAutoShape_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnWeAutoShape.Click
        m_frmWeControl.Execute("WeAutoShape", "Launch")
    End Sub

    ''' <summary>
    ''' UsedRange can start below or right of A1, so the selection may not include A1.
    ''' </summary>
    Private Sub btnUsedAreaSelect_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnUsedAreaSelect.Click
        Dim sh As Excel.Worksheet = CType(Globals.ThisAddIn.Application.ActiveSheet, Excel.Worksheet)
        sh.UsedRange.Select()
    End Sub


    Private Sub btnColorToolBorder_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnColorToolBorder.Click
        m_frmWeToolControl.Launch("frmColorSelecterControl_Border")
    End Sub

    Private Sub btnColorToolBack_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnColorToolBack.Click
        m_frmWeToolControl.Launch("frmColorSelecterControl_Back")
    End Sub

    Private Sub btnColorToolFore_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnColorToolFore.Click
        m_frmWeToolControl.Launch("frmColorSelecterControl_Fore")
    End Sub

    Private Sub btnColorPIcker_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnColorPIcker.Click
        Dim dlg As New frmColorPIcker()
        dlg.Show()
    End Sub

#Region "アクティベーション"
    Private Const SETTINGS_TRIAL_PRODUCT_KEY As String = "YOUR_TRIAL_PRODUCT_KEY"
    Private Const SERVER_ENCRYPT_KEY As String = "YOUR_SERVER_ENCRYPT_KEY"

#End Region

    Private Sub btnActivation_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnActivation.Click
        Activation(False)
    End Sub

    Private Sub btnTrial_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnTrial.Click
        Activation(True)
    End Sub

    ''' <summary>
    ''' bTrial decides which controls the user can use. Trial mode enables only the trial button.
    ''' Activation mode enables the product key box and OK. After the modal dialog closes, a
    ''' successful activation marks the product, takes the expiry date returned by the dialog, and
    ''' reads the stored activation value before updating the ribbon items.
    ''' </summary>
    Private Sub Activation(ByVal bTrial As Boolean)

        '２：アクティベーションフォームの表示
        Dim dlg As New frmActivationProductKey()


        dlg.sTrialProductKey = SETTINGS_TRIAL_PRODUCT_KEY
        dlg.sRegistryKey = REGISTRY_ACTIVATE_KEY
        dlg.sRegistryValue = REGISTRY_ACTIVATE_VALUE
        dlg.sAuthURL = "http://activation.example/activation/productactivation.aspx"
        dlg.sServerEncryptKey = SERVER_ENCRYPT_KEY
        dlg.sServerEncryptSalt = SERVER_ENCRYPT_KEY
        dlg.sSettingsEncryptKey = m_sPassword
        dlg.sSettingsEncryptSalt = m_sSalt
        dlg.SysSettings = p_SysSettings



        dlg.sUserCode = "YOUR_USER_CODE"
        dlg.sApplicationCode = "YOUR_APPLICATION_CODE"

        ' The current product flag and expiry date are passed in. They are replaced only if the
        ' dialog reports a successful activation.
        dlg.bProduct = m_bProduct
        dlg.dSettingExpiredDate = m_dExpiredDate

        If bTrial Then
            dlg.Text = "試用"
            dlg.txbProductKey.Enabled = False
            dlg.btnOK.Enabled = False
            dlg.btnTrial.Enabled = True
        Else
            dlg.Text = "アクティブ化"
            dlg.txbProductKey.Enabled = True
            dlg.btnOK.Enabled = True
            dlg.btnTrial.Enabled = False
        End If

        dlg.ShowDialog()

        If dlg.bActivation Then
            m_bProduct = True
            m_dExpiredDate = dlg.dServerExpiredDate
            Dim iActivate As Int32 = -1

            Try
                ' If the subkey is missing, OpenSubKey returns Nothing and the next call throws.
                ' If the value is not numeric, CInt throws. Either way the catch leaves iActivate
                ' at -1.
                Dim rkCU As Microsoft.Win32.RegistryKey = _
                    Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
                Dim rkSoft As Microsoft.Win32.RegistryKey = rkCU.OpenSubKey(REGISTRY_ACTIVATE_KEY)
                ' -1 is also the result when the subkey exists but the value does not.
                iActivate = CInt(rkSoft.GetValue(REGISTRY_ACTIVATE_VALUE, -1))
                rkSoft.Close()
                rkCU.Close()
            Catch ex As Exception

            End Try

            ActivateItems(m_bProduct, iActivate)

        End If
        ' The dialog is disposed only after its result properties have been read.
        dlg.Dispose()

    End Sub

End Class
