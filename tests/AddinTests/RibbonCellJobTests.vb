''' <summary>
''' The ribbon's cell jobs, clicked as Excel does on the workbook the tests type into; one test a
''' ribbon group, then the rules the jobs rest on.
''' </summary>
Public Class RibbonCellJobTests

    ''' <summary>
    ''' Gives the selection as a relative address without dollar signs, so a block reads "B3:D6" and
    ''' a multi-area selection reads "B2,D2,F2"; every check of where a job left the cursor goes
    ''' through this.
    ''' </summary>
    Private Shared Function Selected() As String
        Return AddinHost.App.Selection.Address(False, False)
    End Function

    ''' <summary>
    ''' Selects sAddress first, because each cell job acts on whatever is selected at the moment of
    ''' the click.
    ''' </summary>
    Private Shared Sub ClickOn(ByVal ws As Excel.Worksheet, ByVal sAddress As String, ByVal button As RibbonButton)
        ws.Range(sAddress).Select()
        AddinHost.Click(button)
    End Sub

    <Fact>
    Public Sub PartsManagement_UsedAreaSelect_SelectsTheFilledBlock()
        ' Only two corner cells are filled, so the expected block B3:D6 spans from the top-left
        ' filled cell to the bottom-right one and does not start at A1.
        Dim ws = AddinHost.NewSheet()
        ws.Range("B3").Value2 = "a"
        ws.Range("D6").Value2 = 1
        AddinHost.Click(AddinHost.Ribbon.btnUsedAreaSelect)
        Assert.Equal("B3:D6", Selected())
    End Sub

    <Fact>
    Public Sub Range_MoveAfterEnter_Jumps_SameValue()
        Dim rb = AddinHost.Ribbon
        Dim app = AddinHost.App
        Dim ws = AddinHost.NewSheet()
        ' Each pair links a direction button to the Excel direction it should set.
        For Each pair In {Tuple.Create(rb.btnAfterEnterUp, Excel.XlDirection.xlUp), Tuple.Create(rb.btnAfterEnterLeft, Excel.XlDirection.xlToLeft),
                          Tuple.Create(rb.btnAfterEnterRight, Excel.XlDirection.xlToRight), Tuple.Create(rb.btnAfterEnterDown, Excel.XlDirection.xlDown)}
            ' Turning MoveAfterReturn off before each click shows that the click itself switches
            ' it back on.
            app.MoveAfterReturn = False
            AddinHost.Click(pair.Item1)
            Assert.True(app.MoveAfterReturn)
            Assert.Equal(pair.Item2, app.MoveAfterReturnDirection)
        Next

        ' From B2:C4, left-bottom goes one row below the block in its first column (B5) and
        ' right-bottom-column one row below in its last column (C5). Right-bottom-row goes one
        ' column right on the last row (D4), and right-top one column right on the first row (D2).
        ClickOn(ws, "B2:C4", rb.btnCellGotAreaLeftBottom)
        Assert.Equal("B5", Selected())
        ClickOn(ws, "B2:C4", rb.btnCellGotAreaRightBottomColumn)
        Assert.Equal("C5", Selected())
        ClickOn(ws, "B2:C4", rb.btnCellGotAreaRightBottomRow)
        Assert.Equal("D4", Selected())
        ClickOn(ws, "B2:C4", rb.btnCellGotAreaRightTop)
        Assert.Equal("D2", Selected())

        ' 行方向 (tip: to the right) and 列方向 (tip: downwards) from the selection's first cell.
        For Each sCell In {"A2", "B2", "D2", "F2", "B4", "B6"}
            ws.Range(sCell).Value2 = "x"
        Next
        ' C2 and B5 hold different text, so they sit between matches without being picked.
        ws.Range("C2").Value2 = "y"
        ws.Range("B5").Value2 = "y"
        ' A number beside the text is not the same value.
        ws.Range("E2").Value2 = 5
        ' B3 holds the number 5 in the column that the column job scans.
        ws.Range("B3").Value2 = 5
        ' From B2 ("x"), the row job scans row 2 rightwards, past the selected block. A2 lies to
        ' the left and C2 and E2 differ, so B2, D2 and F2 are picked. The column job picks B2, B4
        ' and B6 the same way, skipping B3 and B5.
        ClickOn(ws, "B2:C3", rb.btnCellSelectSameValueRow)
        Assert.Equal("B2,D2,F2", Selected())
        ClickOn(ws, "B2:C3", rb.btnCellSelectSameValueColumn)
        Assert.Equal("B2,B4,B6", Selected())
    End Sub

    <Fact>
    Public Sub Adjustment_A1OnAllSheets_AutoFit_StyleDelete()
        Dim rb = AddinHost.Ribbon
        Dim app = AddinHost.App
        Dim ws = AddinHost.NewSheet()
        ' Every sheet's cursor is put at C3 first, so an A1 seen afterwards can only come from the
        ' job.
        For Each sh As Excel.Worksheet In app.ActiveWorkbook.Worksheets
            sh.Activate()
            sh.Range("C3").Select()
        Next
        ' The loop changed the active sheet, so the new sheet is activated again before the click.
        ws.Activate()
        AddinHost.Click(rb.btnSelectRangeA1All)
        For Each sh As Excel.Worksheet In app.ActiveWorkbook.Worksheets
            sh.Activate()
            Assert.Equal("A1", Selected())
        Next

        ws.Activate()
        ws.Range("A1").Value2 = "a rather long line of text"
        ws.Range("B2").Value2 = "one" & vbLf & "two"
        ' A1's long text should widen column A past the standard width and past column B, whose
        ' longest line is only "one" or "two".
        ClickOn(ws, "A1:B2", rb.btnAreaAutoAdjustWidth)
        Assert.True(ws.Range("A1").ColumnWidth > ws.StandardWidth)
        Assert.True(ws.Range("A1").ColumnWidth > ws.Range("B1").ColumnWidth)
        ' The height job still acts on A1:B2. B2's two lines double the standard row height, while
        ' row 1's single line keeps the standard height.
        AddinHost.Click(rb.btnAreaAutoAdjustHeight)
        Assert.Equal(ws.StandardHeight * 2, ws.Range("B2").RowHeight)
        Assert.Equal(ws.StandardHeight, ws.Range("A1").RowHeight)

        Dim styles = app.ActiveWorkbook.Styles
        ' The count is taken before the two user styles are added, so the counts after each
        ' deletion are compared with it.
        Dim nBuiltIn As Integer = styles.Count
        styles.Add("Mine")
        styles.Add("Mine2")
        ' Answering the confirmation with No shows exactly one message and keeps both added
        ' styles.
        Assert.Single(Answering(Sub() AddinHost.Click(rb.btnStyleDeleteAll), Function(f) DialogResult.No))
        Assert.Equal(nBuiltIn + 2, styles.Count)
        ' With Yes, only the two added styles go, every style left is built-in, and the messages
        ' include the completion notice.
        Dim lstSeen = Answering(Sub() AddinHost.Click(rb.btnStyleDeleteAll), Function(f) DialogResult.Yes)
        Assert.Equal(nBuiltIn, styles.Count)
        Assert.True(styles.Cast(Of Excel.Style).All(Function(s) s.BuiltIn))
        Assert.Contains("削除しました。", lstSeen)
    End Sub

    <Fact>
    Public Sub Adjustment_WithShift_ActiveSheetOnly_StandardSizes()
        Dim rb = AddinHost.Ribbon
        Dim app = AddinHost.App
        Dim ws = AddinHost.NewSheet()
        Dim ws2 As Excel.Worksheet = app.ActiveWorkbook.Worksheets(2)
        ws2.Activate()
        ws2.Range("C3").Select()
        ws.Activate()
        ws.Range("C3").Select()
        ' With Shift held, the A1 job acts on the active sheet only. ws moves to A1 and stays
        ' active, while the second sheet keeps C3.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnSelectRangeA1All))
        Assert.Same(ws, app.ActiveSheet)
        Assert.Equal("A1", Selected())
        ws2.Activate()
        Assert.Equal("C3", Selected())

        ws.Activate()
        ' Non-standard sizes on A1:B1 and rows 1–2 make a reset to the standard size visible.
        ws.Range("A1:B1").ColumnWidth = 30
        ws.Range("A1:A2").RowHeight = 40
        ws.Range("A1").Select()
        ' With Shift, the width job resets the selected column A to the standard width; column B,
        ' outside the selection, keeps 30.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnAreaAutoAdjustWidth))
        Assert.Equal(ws.StandardWidth, ws.Range("A1").ColumnWidth)
        Assert.Equal(30.0, ws.Range("B1").ColumnWidth)
        ' The Shift height job works the same way: row 1 returns to the standard height and row 2
        ' keeps 40.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnAreaAutoAdjustHeight))
        Assert.Equal(ws.StandardHeight, ws.Range("A1").RowHeight)
        Assert.Equal(40.0, ws.Range("A2").RowHeight)
    End Sub

    <Fact>
    Public Sub Formula_NumberFormats()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        ws.Range("A1:B2").Value2 = 1234.5
        ws.Range("A1:B2").Select()
        ' Each button writes its format code over the whole selection and replaces the one written
        ' by the previous button.
        For Each pair In {Tuple.Create(rb.btnFormatNumber3digit, "#,##0"), Tuple.Create(rb.btnFormatNumberToString, "@"),
                          Tuple.Create(rb.btnFormatDateYYYYMMDD, "yyyy/mm/dd"), Tuple.Create(rb.btnFormatDateYYMMDD, "yy/mm/dd"),
                          Tuple.Create(rb.btnFormatDateJapan, "gggee""年""mm""月""dd""日"""), Tuple.Create(rb.btnFormatTimeJapan, "hh:mm:ss")}
            AddinHost.Click(pair.Item1)
            Assert.Equal(pair.Item2, ws.Range("A1:B2").NumberFormat)
        Next
        ' Shift on the thousands button drops the separator and gives "##0"; C1, outside A1:B2,
        ' stays General.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnFormatNumber3digit))
        Assert.Equal("##0", ws.Range("A1:B2").NumberFormat)
        Assert.Equal("General", ws.Range("C1").NumberFormat)
    End Sub

    ''' <summary>Types sText into A1, leaves A2 empty, clicks button on A1:A2 and gives back A1.</summary>
    Private Shared Function Converted(ByVal ws As Excel.Worksheet, ByVal sText As String, ByVal button As RibbonButton) As Object
        ws.Range("A1").Value2 = sText
        ClickOn(ws, "A1:A2", button)
        ' A2 is left empty for every job, so this checks that each text job skips blank cells
        ' instead of writing into them.
        Assert.Null(ws.Range("A2").Value2)
        Return ws.Range("A1").Value2
    End Function

    <Fact>
    Public Sub String_TextJobs_ChangeEachFilledCell()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        ' The leading ASCII spaces and the trailing full-width space are both trimmed, and the
        ' inner space is kept.
        Assert.Equal("a b", Converted(ws, "  a b" & ChrW(12288), rb.btnStringTriming))
        ' A bare LF becomes CRLF and an existing CRLF is not doubled; the removal job drops both
        ' kinds of line break.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c", Converted(ws, "a" & vbLf & "b" & vbCrLf & "c", rb.btnStringLFtoCRLF))
        Assert.Equal("abc", Converted(ws, "a" & vbLf & "b" & vbCrLf & "c", rb.btnStringRemoveCRLF))
        Assert.Equal("abc", Converted(ws, "AbC", rb.btnStringToLower))
        Assert.Equal("ABC", Converted(ws, "AbC", rb.btnStringToUpper))
        ' Full-width and half-width katakana both give the same hiragana.
        For Each sText In {"カタカナ", "ｶﾀｶﾅ"}
            Assert.Equal("かたかな", Converted(ws, sText, rb.btnStringToHiragana))
        Next
        ' The hiragana job also widens ASCII letters to full width.
        Assert.Equal("ａｂｃ", Converted(ws, "abc", rb.btnStringToHiragana))
        ' The katakana job changes only the kana and leaves the ASCII a as it is.
        Assert.Equal("aアイウ", Converted(ws, "aあいう", rb.btnStringToKatakana))
        ' Hankaku narrows the letters, the digit, the katakana and the full-width space; the
        ' Zenkaku job does the reverse on the same text.
        Assert.Equal("AB1ｱ ", Converted(ws, "ＡＢ１ア" & ChrW(12288), rb.btnStringToHankaku))
        Assert.Equal("ＡＢ１ア　", Converted(ws, "AB1ｱ ", rb.btnStringToZenkaku))
        Assert.Equal("a b", Converted(ws, "a" & ChrW(12288) & "b", rb.btnStringToHankakuBlank))
        Assert.Equal("a" & ChrW(12288) & "b", Converted(ws, "a b", rb.btnStringToZenkakuBlank))

        ' The expected text is the UTC instant moved into the test machine's zone and formatted as
        ' yyyy/MM/dd HH:mm:ss, so the check holds in any time zone.
        Dim sLocal = New DateTime(2024, 1, 2, 3, 4, 5, DateTimeKind.Utc).ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss")
        Assert.Equal(sLocal, Converted(ws, "2024-01-02T03:04:05Z", rb.btnStringGMTtoLocalTime))
        ' The job also sets the cell to text format, which stops Excel from turning the result
        ' back into a date serial.
        Assert.Equal("@", ws.Range("A1").NumberFormat)
        ' Text that does not parse as a date is left unchanged.
        Assert.Equal("no date", Converted(ws, "no date", rb.btnStringGMTtoLocalTime))

        ' A1 is emptied, so the single-line job sees an empty cell, a two-line cell and a one-line
        ' cell across A1:C1.
        ws.Range("A1").Value2 = Nothing
        ws.Range("B1").Value2 = "x" & vbCrLf & "y"
        ws.Range("C1").Value2 = "z"
        ClickOn(ws, "A1:C1", rb.btnStringToSingleLine)
        ' Each cell's lines go down into the rows below it: B1's two lines into B2 and B3, C1's
        ' one line into C2. The empty A1 writes nothing.
        Assert.Equal({"x", "y", "z"}, {ws.Range("B2").Value2, ws.Range("B3").Value2, ws.Range("C2").Value2})
        Assert.Null(ws.Range("A2").Value2)
    End Sub

    <Fact>
    Public Sub String_HyperlinksAndToday()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        Dim sUrl = "https://example.com/a?b=1"
        ws.Range("A1").Value2 = sUrl
        ws.Range("A2").Value2 = "see https://example.com"
        ' Only A1, whose whole text is an address, gets a link. A2's address embedded in other
        ' text and the empty A3 get none, and A1's text is unchanged.
        ClickOn(ws, "A1:A3", rb.btnHyperLink)
        Assert.Equal(1, ws.Hyperlinks.Count)
        Assert.Equal(sUrl, ws.Range("A1").Hyperlinks(1).Address)
        Assert.Equal("", ws.Range("A1").Hyperlinks(1).SubAddress)
        Assert.Equal(sUrl, ws.Range("A1").Value2)
        ' Shift removes the link again and still leaves the text as it was.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnHyperLink))
        Assert.Equal(0, ws.Hyperlinks.Count)
        Assert.Equal(sUrl, ws.Range("A1").Value2)

        ' A ja-JP culture switched to the Japanese era calendar, so "gy" formats as the era name
        ' followed by the era year.
        Dim ja As New Globalization.CultureInfo("ja-JP")
        ja.DateTimeFormat.Calendar = New Globalization.JapaneseCalendar()
        For Each pair In {Tuple.Create(rb.btnStringTodayYYYYMMDD, Today.ToString("yyyy/MM/dd")), Tuple.Create(rb.btnStringTodayYYMMDD, Today.ToString("yy/MM/dd")),
                          Tuple.Create(rb.btnStringTodayJapan, Today.ToString("gy年MM月dd日", ja))}
            ' C2, the block's last cell, carries the expected date, and the whole B1:C2 block is
            ' set to text format.
            ClickOn(ws, "B1:C2", pair.Item1)
            Assert.Equal(pair.Item2, ws.Range("C2").Value2)
            Assert.Equal("@", ws.Range("B1:C2").NumberFormat)
        Next
        ' B1 holds the era form from the last job in the loop, so the first cell is written too.
        Assert.StartsWith("令和", ws.Range("B1").Value2)

        ' The window runs from one second before the click to just after it; D2's serial number is
        ' turned back into a DateTime for the comparison.
        Dim dBefore = Now.AddSeconds(-1)
        ClickOn(ws, "D1:D2", rb.btnDateNow)
        Assert.Equal("yyyy/mm/dd hh:mm:ss", ws.Range("D1:D2").NumberFormat)
        Assert.InRange(DateTime.FromOADate(ws.Range("D2").Value2), dBefore, Now)
    End Sub

    <Fact>
    Public Sub OtherTools_FolderAnalysis_WritesTreeSheetAndPie()
        Dim rb = AddinHost.Ribbon
        Dim app = AddinHost.App
        Dim ws = AddinHost.NewSheet()
        ' A uniquely named temp tree is built. New Byte(n) makes n+1 bytes, so there are 10 bytes
        ' at the top, 100 in small, 300 in big and 50 in big/deeper.
        Dim sRoot = Path.Combine(Path.GetTempPath(), "folderjob" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(sRoot, "small"))
        Directory.CreateDirectory(Path.Combine(sRoot, "big", "deeper"))
        File.WriteAllBytes(Path.Combine(sRoot, "top.bin"), New Byte(9) {})
        File.WriteAllBytes(Path.Combine(sRoot, "small", "s.bin"), New Byte(99) {})
        File.WriteAllBytes(Path.Combine(sRoot, "big", "b.bin"), New Byte(299) {})
        File.WriteAllBytes(Path.Combine(sRoot, "big", "deeper", "d.bin"), New Byte(49) {})
        Try
            ws.Range("A1").Value2 = sRoot
            Dim lstSeen = Answering(Sub() AddinHost.Click(rb.btnAnalyzeFolder))
            Assert.Single(lstSeen)
            Dim sheet As Excel.Worksheet = app.ActiveSheet
            Assert.Equal("フォルダ情報1", sheet.Name)
            Assert.Equal({"指定フォルダ", "サブフォルダ", "合計バイト数", "フルパス"}, {sheet.Range("A1").Value2, sheet.Range("B1").Value2, sheet.Range("D1").Value2, sheet.Range("E1").Value2})
            ' The root total is 10 + 100 + 300 + 50 = 460, and the root row shows the folder's
            ' name and its full path.
            Assert.Equal({Path.GetFileName(sRoot), 460.0, sRoot}, {sheet.Range("A2").Value2, sheet.Range("D2").Value2, sheet.Range("E2").Value2})
            ' The sub-folders (the deeper one counted in its parent) and the files of the chosen
            ' folder, largest first.
            Assert.Equal({"big", "small", "{File合計}"}, {sheet.Range("B3").Value2, sheet.Range("B4").Value2, sheet.Range("B5").Value2})
            ' big shows 300 + 50 = 350 because deeper is folded into it, and the 10-byte row is
            ' the root's own files.
            Assert.Equal({350.0, 100.0, 10.0}, {sheet.Range("D3").Value2, sheet.Range("D4").Value2, sheet.Range("D5").Value2})
            Assert.Equal(Path.Combine(sRoot, "big"), sheet.Range("E3").Value2)
            Assert.Equal("#,##0", sheet.Range("D2:D5").NumberFormat)
            Dim charts = sheet.ChartObjects()
            Assert.Equal(1, charts.Count)
            Assert.Equal(Excel.XlChartType.xlPie, charts(1).Chart.ChartType)

            ' Back on the cell sheet, cancelling adds no sheet and leaves ws active. Running again
            ' names the new sheet with suffix 2, so names count up instead of replacing the first.
            ws.Activate()
            Answering(Sub() AddinHost.Click(rb.btnAnalyzeFolder), Function(f) DialogResult.Cancel)
            Assert.Same(ws, app.ActiveSheet)
            Answering(Sub() AddinHost.Click(rb.btnAnalyzeFolder))
            Assert.Equal("フォルダ情報2", app.ActiveSheet.Name)
        Finally
            ' The temp tree is removed even when an assertion fails.
            Directory.Delete(sRoot, True)
        End Try
    End Sub

    ''' <summary>
    ''' libc's dup and dup2 let the test point file descriptor 1 at a file and later put the real
    ''' standard output back.
    ''' </summary>
    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer

    <Fact>
    Public Sub OtherTools_ExplorerDisplay_AndAbout()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        Dim sDir = Path.Combine(Path.GetTempPath(), "launch" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sOldPath = Environment.GetEnvironmentVariable("PATH")
        ' The stub folder is found five levels above the test binaries and is put first on PATH,
        ' so it is found before any other program of that name.
        Dim sExplorer = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "Explorer"))
        Try
            ' PATH entries are joined with ':', in the Unix style.
            Environment.SetEnvironmentVariable("PATH", sExplorer & ":" & sDir & ":" & sOldPath)
            ' A path goes to EXPLORER.EXE, whose listing on standard output (this process's, here a
            ' file) shows its folder with the item selected.
            Dim sFile = Path.Combine(sDir, "shown.txt")
            File.WriteAllText(sFile, "")
            ws.Range("A1").Value2 = sFile
            Dim sListing = Path.Combine(sDir, "listing")
            ' The real standard output is saved, then descriptor 1 is aimed at the listing file.
            ' The FileStream can be disposed at once because dup2 has given descriptor 1 its own
            ' copy of the open file.
            Dim nStdout = dup(1)
            Using fs As New FileStream(sListing, FileMode.Create)
                dup2(CInt(fs.SafeFileHandle.DangerousGetHandle()), 1)
            End Using
            Try
                AddinHost.Click(rb.btnExplorerDisplay)
                ' The stub runs in another process, so the test waits until its output shows the
                ' selected item.
                WaitFor(Function() File.ReadAllText(sListing).Contains("> shown.txt"))
            Finally
                ' Descriptor 1 is restored even if the click throws, so later output does not go
                ' into the file.
                dup2(nStdout, 1)
            End Try
            ' The listing starts with the folder path on its own line and marks the item with ">
            ' ".
            Assert.StartsWith(sDir & vbLf, File.ReadAllText(sListing))
            Assert.Contains(vbLf & "> shown.txt" & vbLf, File.ReadAllText(sListing))

            ' A program is started by name (found on PATH), an address goes to the system's opener,
            ' which hands it to BROWSER.
            Dim sMark = Path.Combine(sDir, "launched")
            ' Both scripts write to sMark: cell-job-mark only creates it, and browser writes its
            ' first argument into it.
            File.WriteAllText(Path.Combine(sDir, "cell-job-mark"), "#!/bin/sh" & vbLf & "touch '" & sMark & "'" & vbLf)
            File.WriteAllText(Path.Combine(sDir, "browser"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & sMark & "'" & vbLf)
            ' Both scripts are made executable so they can be started by name.
            Process.Start("chmod", "+x " & Path.Combine(sDir, "cell-job-mark") & " " & Path.Combine(sDir, "browser")).WaitForExit()
            ws.Range("A1").Value2 = "cell-job-mark"
            AddinHost.Click(rb.btnExplorerDisplay)
            Assert.True(WaitFor(Function() File.Exists(sMark)))
            ' The mark is deleted so that only the next run can create it again; the expected text
            ' ends with the newline that echo adds.
            File.Delete(sMark)
            Environment.SetEnvironmentVariable("BROWSER", Path.Combine(sDir, "browser"))
            ws.Range("A1").Value2 = "https://example.invalid/page?q=1"
            AddinHost.Click(rb.btnExplorerDisplay)
            ' The wait is on the file's content as well as its existence, because the shell
            ' creates the file before echo's output lands in it.
            WaitFor(Function() File.Exists(sMark) AndAlso File.ReadAllText(sMark) <> "")
            Assert.Equal("https://example.invalid/page?q=1" & vbLf, File.ReadAllText(sMark))
        Finally
            ' PATH and BROWSER are restored so that later tests do not start these scripts.
            Environment.SetEnvironmentVariable("PATH", sOldPath)
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            Directory.Delete(sDir, True)
        End Try

        Dim lstTexts As New List(Of String)
        ' The handler reads the window title, the title label and the version label, then closes
        ' the about box with OK.
        Answering(Sub() AddinHost.Click(rb.btnAbout), Function(f)
                                                          Dim about = CType(f, frmAboutBox)
                                                          lstTexts.AddRange({about.Text, about.lblTitle.Text, about.lblVersion.Text})
                                                          Return DialogResult.OK
                                                      End Function)
        Assert.Equal({"ExcelAddinRenroRen のバージョン情報", "ExcelAddinRenroRen", "バージョン 1.0.0.0"}, lstTexts.ToArray())
    End Sub

    <Fact>
    Public Sub Formula_RemoveFormats_BackupAndRestoreWithShift()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        Dim area = ws.Range("A1:B2")
        area.Value2 = "v"
        ws.Range("A1").Value2 = 1234
        ws.Range("A1").NumberFormat = "#,##0"
        area.Interior.Color = Drawing.Color.Yellow
        area.Font.Color = Drawing.Color.Blue
        For Each edge In {Excel.XlBordersIndex.xlEdgeLeft, Excel.XlBordersIndex.xlEdgeTop, Excel.XlBordersIndex.xlEdgeRight, Excel.XlBordersIndex.xlEdgeBottom}
            area.Borders(edge).LineStyle = Excel.XlLineStyle.xlContinuous
        Next
        ' The colours are kept as Excel stores them, so the restored values can be compared
        ' exactly.
        Dim nYellow = ws.Range("A1").Interior.Color, nBlue = ws.Range("A1").Font.Color

        ' 装飾削除 keeps values and number formats.
        ClickOn(ws, "A1:B2", rb.btnRemoveFormat)
        ' The fill is cleared, the font colour becomes 0 and the borders go, but A1's value and
        ' number format survive.
        Assert.Equal(Excel.XlColorIndex.xlColorIndexNone, area.Interior.ColorIndex)
        Assert.Equal(0, area.Font.Color)
        Assert.Equal(Excel.XlLineStyle.xlLineStyleNone, area.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle)
        Assert.Equal(1234.0, ws.Range("A1").Value2)
        Assert.Equal("#,##0", ws.Range("A1").NumberFormat)
        ' Shift on the same button puts back the fill, the font colour and every drawn edge.
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnRemoveFormat))
        Assert.Equal(nYellow, area.Interior.Color)
        Assert.Equal(nBlue, area.Font.Color)
        Assert.Equal(Excel.XlLineStyle.xlContinuous, area.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle)
        Assert.Equal(Excel.XlLineStyle.xlContinuous, area.Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle)

        ' 全削除 clears values and number formats too; Shift brings the area back once.
        AddinHost.Click(rb.btnRemoveFormatData)
        Assert.Null(ws.Range("B2").Value2)
        Assert.Equal("G/標準", area.NumberFormat)
        Assert.Equal(Excel.XlColorIndex.xlColorIndexNone, area.Interior.ColorIndex)
        AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnRemoveFormatData))
        ' Shift brings back the values, A1's number format and the fill.
        Assert.Equal({1234.0, "v"}, {ws.Range("A1").Value2, ws.Range("B2").Value2})
        Assert.Equal("#,##0", ws.Range("A1").NumberFormat)
        Assert.Equal(nYellow, area.Interior.Color)
        ' A further Shift shows only the no-backup message and leaves B2's value in place.
        Assert.Equal({"バックアップがありません。"}, Answering(Sub() AddinHost.Holding(Keys.Shift, Sub() AddinHost.Click(rb.btnRemoveFormatData))))
        Assert.Equal("v", ws.Range("B2").Value2)
    End Sub

    <Fact>
    Public Sub Rules_RefusalsAndSkips()
        Dim rb = AddinHost.Ribbon
        Dim ws = AddinHost.NewSheet()
        ' マルチラインを行に takes one row only.
        ws.Range("A1").Value2 = "a" & vbLf & "b"
        ws.Range("A2").Value2 = "keep"
        ws.Range("A1:A2").Select()
        ' With two rows selected, the job refuses with one message, and A2 is not overwritten by
        ' the split lines.
        Assert.Equal({"選択できる行は1つだけです。"}, Answering(Sub() AddinHost.Click(rb.btnStringToSingleLine)))
        Assert.Equal("keep", ws.Range("A2").Value2)

        ' An empty first cell searches nothing; a jump past the sheet's last row or column stays put.
        ClickOn(ws, "C1:C3", rb.btnCellSelectSameValueRow)
        Assert.Equal("C1:C3", Selected())
        ' Row 1048576 is the sheet's last row, so no row exists below the block; XFD is likewise
        ' the last column.
        ClickOn(ws, "B1048575:B1048576", rb.btnCellGotAreaLeftBottom)
        Assert.Equal("B1048575:B1048576", Selected())
        ClickOn(ws, "XFD1", rb.btnCellGotAreaRightTop)
        Assert.Equal("XFD1", Selected())

        ' Empty cells and non-text values are left alone.
        ws.Range("C1").Value2 = 12.5
        ' Trimming leaves the number 12.5 alone. The zenkaku job widens it as the text "12.5", and
        ' the empty C2 stays empty.
        ClickOn(ws, "C1:C2", rb.btnStringTriming)
        Assert.Equal(12.5, ws.Range("C1").Value2)
        ClickOn(ws, "C1:C2", rb.btnStringToZenkaku)
        Assert.Equal("１２．５", ws.Range("C1").Value2)
        Assert.Null(ws.Range("C2").Value2)
    End Sub

End Class
