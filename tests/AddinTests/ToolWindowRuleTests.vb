Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The rules the tool windows rest on: refusals, the patterns and presets files, one window at a
''' time, transparent colours, and the branches of saving and searching.
''' </summary>
Public Class ToolWindowRuleTests

    ''' <summary>
    ''' Runs a modal window's steps from its own loop (where the message boxes they open are answered
    ''' in turn) and leaves the window open for them.
    ''' </summary>
    Private Shared Function Later(ByVal frm As Form, ByVal steps As Action) As DialogResult
        ' BeginInvoke returns at once, and the steps run only when the window's message loop picks
        ' them up, that is, after the dialog is already showing.
        frm.BeginInvoke(steps)
        Return DialogResult.None
    End Function

    Private Shared Function Swatch(ByVal page As Control, ByVal cl As Color) As PictureBox
        ' Colours are compared by ToArgb because Color equality also looks at named-colour state.
        ' Only boxes tagged with cBackColorLink count, and First throws when no swatch matches.
        Return page.Controls.OfType(Of PictureBox).First(Function(p) TypeOf p.Tag Is cBackColorLink AndAlso p.BackColor.ToArgb() = cl.ToArgb())
    End Function

    ''' <summary>The colours (ARGB) that 抽出 put on the palette's extracted tab, in its order.</summary>
    Private Shared Function Extracted(ByVal pal As frmColorSelecter) As IEnumerable(Of Integer)
        ' Boxes whose link has bNothing set are passed over, leaving the filled slots in control
        ' order.
        Return pal.tpExtent.Controls.OfType(Of PictureBox).Where(Function(p) TypeOf p.Tag Is cBackColorLink AndAlso Not CType(p.Tag, cBackColorLink).bNothing).Select(Function(p) p.BackColor.ToArgb())
    End Function

    <Fact>
    Public Sub ColorTool_BorderModeDrawsTheChosenLineStyleAndOpensOneWindowAtATime()
        Dim ws = AddinHost.NewSheet()
        ws.Range("B2").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorToolBorder)
        Dim frm = OpenWindow(Of frmColorSelecterControl)()
        Try
            ' The line-style dialog opened from the selected-line box gets index 3; the assertions
            ' after the key press show it as a thin xlDash edge.
            AddinHost.Answering(Sub() ClickOn(frm.pbxSelectedLine),
                                Function(dlg)
                                    CType(dlg, frmRulerStyle).cbxLineStyle.SelectedIndex = 3
                                    Return DialogResult.OK
                                End Function)
            ' Ctrl+Right draws with the chosen style, and B2's top edge is checked;
            ' Ctrl+Shift+Left then clears that edge.
            PressKey(frm, Keys.Control Or Keys.Right)
            Assert.Equal(CInt(Excel.XlLineStyle.xlDash), CInt(ws.Range("B2").Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle))
            Assert.Equal(CInt(Excel.XlBorderWeight.xlThin), CInt(ws.Range("B2").Borders(Excel.XlBordersIndex.xlEdgeTop).Weight))
            PressKey(frm, Keys.Control Or Keys.Shift Or Keys.Left)
            Assert.Equal(CInt(Excel.XlLineStyle.xlLineStyleNone), CInt(ws.Range("B2").Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle))
            ' Clicking the fore-colour button while the tool is open adds no second window and
            ' leaves the open window in Border mode.
            AddinHost.Click(AddinHost.Ribbon.btnColorToolFore)
            Assert.Single(Application.OpenForms.OfType(Of frmColorSelecterControl)())
            Assert.Equal("Border", frm.Mode)
        Finally
            ClickOn(frm.pbxClose)
        End Try
        Assert.Empty(Application.OpenForms.OfType(Of frmColorSelecterControl)())
        ' Once the window is closed, the fore button opens a fresh window, now in Fore mode.
        AddinHost.Click(AddinHost.Ribbon.btnColorToolFore)
        Dim frmAgain = OpenWindow(Of frmColorSelecterControl)()
        Assert.Equal("Fore", frmAgain.Mode)
        ClickOn(frmAgain.pbxClose)
    End Sub

    <Fact>
    Public Sub ColorTool_ChangesOneFillIntoAnotherWithTransparentOnEitherSide()
        ' Swatch must find these three colours on the palette's colour tab by exact ARGB, or it
        ' throws.
        Dim orange = Color.FromArgb(255, 192, 0), blue = Color.FromArgb(68, 114, 196), green = Color.FromArgb(112, 173, 71)
        Dim ws = AddinHost.NewSheet()
        ws.Range("B2:C2").Interior.Color = orange
        ws.Range("C3").Interior.Color = green
        ws.Range("B2:C3").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorToolBack)
        Dim frm = OpenWindow(Of frmColorSelecterControl)()
        Dim pal = OpenWindow(Of frmColorSelecter)()
        ' Reads B2, C2, B3 and C3 in that order as Excel colour numbers, or -1 where ColorIndex
        ' shows no fill.
        Dim fills = Function() {"B2", "C2", "B3", "C3"}.Select(Function(a) If(CInt(ws.Range(a).Interior.ColorIndex) = Excel.XlColorIndex.xlColorIndexNone, -1, CInt(ws.Range(a).Interior.Color))).ToArray()
        Try
            ' A left press picks the source colour and a right press the destination. B2:C2's
            ' orange becomes blue, while the unfilled B3 and the green C3 stay.
            MouseDownOn(Swatch(pal.tpColor, orange), MouseButtons.Left)
            MouseDownOn(Swatch(pal.tpColor, blue), MouseButtons.Right)
            ClickOn(frm.pbxColorChage)
            Assert.Equal({Bgr(blue), Bgr(blue), -1, Bgr(green)}, fills())
            ' Transparent source: the unfilled cells get the destination.
            MouseDownOn(frm.pbxTransParent, MouseButtons.Left)
            ClickOn(frm.pbxColorChage)
            Assert.Equal({Bgr(blue), Bgr(blue), Bgr(blue), Bgr(green)}, fills())
            ' Transparent destination: fills equal to the source are cleared.
            MouseDownOn(Swatch(pal.tpColor, green), MouseButtons.Left)
            ' The source is now green and the transparent box fills the destination side.
            MouseDownOn(frm.pbxTransParent, MouseButtons.Right)
            ClickOn(frm.pbxColorChage)
            Assert.Equal({Bgr(blue), Bgr(blue), Bgr(blue), -1}, fills())
            ' Both transparent: nothing changes.
            MouseDownOn(frm.pbxTransParent, MouseButtons.Left)
            ClickOn(frm.pbxColorChage)
            Assert.Equal({Bgr(blue), Bgr(blue), Bgr(blue), -1}, fills())
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub ColorTool_ExtractsTheSelectionsFillsIntoThePalette()
        Dim red = Color.FromArgb(200, 10, 10), lime = Color.FromArgb(10, 200, 10)
        Dim ws = AddinHost.NewSheet()
        ' Red appears twice and E2 is left unfilled, so extraction should give each fill once and
        ' nothing for E2.
        ws.Range("B2").Interior.Color = red
        ws.Range("C2").Interior.Color = lime
        ws.Range("D2").Interior.Color = red
        ws.Range("B2:E2").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorToolBack)
        Dim frm = OpenWindow(Of frmColorSelecterControl)()
        Dim pal = OpenWindow(Of frmColorSelecter)()
        Try
            ClickOn(pal.pbxEjectorColor)
            ' Both lists are sorted, so only the set of colours is compared; extraction also
            ' switches the palette to its third tab.
            Assert.Equal({red.ToArgb(), lime.ToArgb()}.OrderBy(Function(n) n), Extracted(pal).OrderBy(Function(n) n))
            Assert.Equal(2, pal.TabControl1.SelectedIndex)
            ' Lime is picked from the extracted tab, and Ctrl+Down on G5 fills G5 with it.
            ClickOn(Swatch(pal.tpExtent, lime))
            ws.Range("G5").Select()
            PressKey(frm, Keys.Control Or Keys.Down)
            Assert.Equal(Bgr(lime), CInt(ws.Range("G5").Interior.Color))
        Finally
            ClickOn(frm.pbxClose)
        End Try

        ' 罫線 mode takes the top edges' colours: a cell without a top edge gives none.
        ws.Range("C4").Borders(Excel.XlBordersIndex.xlEdgeTop).Color = red
        ws.Range("C3:E5").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorToolBorder)
        frm = OpenWindow(Of frmColorSelecterControl)()
        pal = OpenWindow(Of frmColorSelecter)()
        ClickOn(pal.pbxEjectorColor)
        Assert.Equal({red.ToArgb()}, Extracted(pal))
        ClickOn(frm.pbxClose)
    End Sub

    <Fact>
    Public Sub DataSelecter_RefusesOneRowKeepsColumnsUnderABlankHeaderAndCopiesToTheClipboard()
        Dim ws = AddinHost.NewSheet()
        ' The middle heading is blank, so column B's x and y are data under no name.
        ws.Range("A1:C3").Value2 = New Object(,) {{"名前", Nothing, "市"}, {"佐藤", "x", "東京"}, {"鈴木", "y", "大阪"}}
        ws.Range("A1:C1").Select()
        ' The open windows are counted first, so the refusal can be shown to open none.
        Dim nOpen = Application.OpenForms.OfType(Of frmSelecterData)().Count()
        ' With only the header row selected, the job refuses with a single message.
        Assert.Equal({"項目行を含む範囲を選択して下さい。"}, AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnDataSelecter)))
        Assert.Equal(nOpen, Application.OpenForms.OfType(Of frmSelecterData)().Count())

        ws.Range("A1:C3").Select()
        AddinHost.Click(AddinHost.Ribbon.btnDataSelecter)
        Dim frm = OpenWindow(Of frmSelecterData)()
        Try
            ' The blank heading is left out of the key list, which leaves two names.
            Assert.Equal({"名前", "市"}, frm.cbxKeyColumn.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
            ' With key 市 (index 1) and keyword 大阪, only the 鈴木 row is listed.
            frm.cbxKeyColumn.SelectedIndex = 1
            frm.cbxKeyword.SelectedIndex = frm.cbxKeyword.Items.IndexOf("大阪")
            Dim row = frm.dgvItem.Rows(0)
            Assert.Equal({"鈴木", "大阪"}, {CStr(row.Cells("名前").Value), CStr(row.Cells("市").Value)})
            ' E5 is selected before output is chosen; clicking a grid cell then puts its text on
            ' the clipboard, while E5 stays empty.
            ws.Range("E5").Select()
            ClickOn(frm.pbxOutput)
            ClickCell(frm.dgvItem, frm.dgvItem.Columns("名前").Index, 0)
            Assert.Equal("鈴木", Clipboard.GetText())
            Assert.Null(ws.Range("E5").Value2)
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub DataSelecter_OpensWithARepeatedHeaderAndWithAnEmptyHeaderRow()
        Dim ws = AddinHost.NewSheet()
        ' Both headings are 市. The key list shows the name once, while the grid's row still holds
        ' both values.
        ws.Range("A1:B2").Value2 = New Object(,) {{"市", "市"}, {"東京", "大阪"}}
        ws.Range("A1:B2").Select()
        AddinHost.Click(AddinHost.Ribbon.btnDataSelecter)
        Dim frm = OpenWindow(Of frmSelecterData)()
        Try
            Assert.Equal({"市"}, frm.cbxKeyColumn.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
            Assert.Equal({"東京", "大阪"}, {CStr(frm.dgvItem.Rows(0).Cells(0).Value), CStr(frm.dgvItem.Rows(0).Cells(1).Value)})
        Finally
            ClickOn(frm.pbxClose)
        End Try

        ' With the header row cleared, the grid still gets two columns and the key list stays
        ' empty.
        ws.Range("A1:B1").Value2 = Nothing
        ws.Range("A1:B2").Select()
        AddinHost.Click(AddinHost.Ribbon.btnDataSelecter)
        frm = OpenWindow(Of frmSelecterData)()
        Try
            Assert.Equal(2, frm.dgvItem.Columns.Count)
            Assert.Empty(frm.cbxKeyColumn.Items)
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub SameWidthAndHeight_RefuseWholeRowsAndWholeColumns()
        Dim ws = AddinHost.NewSheet()
        ' Rows 2:3 span every column, so the column-width job refuses; B:C spans every row, so the
        ' row job refuses.
        ws.Range("2:3").Select()
        Assert.Equal({"全列が選択されています。"}, AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnSameWidthColumns)))
        ws.Range("B:C").Select()
        Assert.Equal({"全行が選択されています。"}, AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnSameWidthRows)))
    End Sub

    <Fact>
    Public Sub GraphPaper_PresetsAreAddedOnceKeptInTheFileAndRemoved()
        Dim ws = AddinHost.NewSheet()
        ' A preset added now records A1's width of 4, which the second pass reads back as "4".
        ws.Range("A1").ColumnWidth = 4
        Dim sFile = Path.Combine(DataDir(), "CellSizeDefine.xml")
        Dim lstNames As New List(Of String)
        ' The first pass adds with an empty name (refused), adds 幅4, adds 幅4 again (refused as a
        ' duplicate), then cancels.
        Dim seen = AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphPaperDefined),
                                       Function(frm)
                                           If Not TypeOf frm Is frmGraphPaper Then Return DialogResult.OK
                                           Dim dlg = CType(frm, frmGraphPaper)
                                           Return Later(dlg, Sub()
                                                                 ClickOn(dlg.pbxAddName)
                                                                 dlg.cbxDefine.Text = "幅4"
                                                                 ClickOn(dlg.pbxAddName)
                                                                 dlg.cbxDefine.Text = "幅4"
                                                                 ClickOn(dlg.pbxAddName)
                                                                 dlg.btnCancel.PerformClick()
                                                             End Sub)
                                       End Function)
        ' The first entry seen is skipped; the next two are the refusals, in order.
        Assert.Equal({"定義名を入力して下さい", "この定義名は登録済です。"}, seen.Skip(1).ToArray())
        Assert.Contains("name=""幅4""", File.ReadAllText(sFile))
        ' After Cancel, B1 still has Excel's default width of 8.43.
        Assert.Equal(8.43, CDbl(ws.Range("B1").ColumnWidth))

        ' The second pass records the list, removes with the first entry chosen, chooses 幅4 and
        ' records its width, removes it, then cancels.
        seen = AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphPaperDefined),
                                   Function(frm)
                                       If Not TypeOf frm Is frmGraphPaper Then Return DialogResult.OK
                                       Dim dlg = CType(frm, frmGraphPaper)
                                       Return Later(dlg, Sub()
                                                             lstNames.AddRange(dlg.cbxDefine.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                                                             ClickOn(dlg.pbxRemoveName)
                                                             dlg.cbxDefine.SelectedIndex = lstNames.IndexOf("幅4")
                                                             lstNames.Add(dlg.lblWidth.Text)
                                                             ClickOn(dlg.pbxRemoveName)
                                                             dlg.btnCancel.PerformClick()
                                                         End Sub)
                                   End Function)
        ' The list starts with the A1 current-value entry, and the first remove, made with that
        ' entry chosen, gives the one message.
        Assert.Equal("(A1の現在値)", lstNames.First())
        Assert.Contains("幅4", lstNames)
        Assert.Equal("4", lstNames.Last())
        Assert.Equal({"この定義名はありません。"}, seen.Skip(1).ToArray())
        Assert.DoesNotContain("幅4", File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub ImageSave_WritesGifJpgAndBmpByTheExtensionAndNothingForAnother()
        Dim ws = AddinHost.NewSheet()
        ws.Range("A1:B2").Interior.Color = Color.FromArgb(0, 128, 255)
        ws.Range("B1:B2").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
        ws.Range("A2:B2").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        ' The extension chooses the format; .txt maps to Nothing, meaning no file should be
        ' written.
        Dim formats As New Dictionary(Of String, Imaging.ImageFormat) From {{".gif", Imaging.ImageFormat.Gif}, {".jpg", Imaging.ImageFormat.Jpeg}, {".bmp", Imaging.ImageFormat.Bmp}, {".txt", Nothing}}
        For Each kv In formats
            Dim sFile = TempFile(kv.Key)
            AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphImageSave),
                                Function(frm)
                                    Dim dlg = CType(frm, frmGraphPaperImageSave)
                                    ' The save dialog gets the path and is confirmed with OK.
                                    dlg.txbImageFile.Text = sFile
                                    dlg.btnOK.PerformClick()
                                    Return DialogResult.OK
                                End Function)
            If kv.Value Is Nothing Then
                Assert.False(File.Exists(sFile))
            Else
                Using img = Image.FromFile(sFile)
                    Assert.Equal(kv.Value.Guid, img.RawFormat.Guid)
                    ' The two rows by two columns come out as a 2 by 2 pixel image.
                    Assert.Equal(New Size(2, 2), img.Size)
                End Using
            End If
        Next
    End Sub

    <Fact>
    Public Sub Search_DefaultCardPatternAndPatternsKeptInTheFile()
        Dim ws = AddinHost.NewSheet()
        ' A1 is a sixteen-digit card number, while A2 and A3 are shorter digit groups that the
        ' card pattern must not match.
        ws.Range("A1").Value2 = "4111-1111-1111-1111"
        ws.Range("A2").Value2 = "1234-5678"
        ws.Range("A3").Value2 = "123"
        AddinHost.Click(AddinHost.Ribbon.btnSearch)
        Dim frm = OpenWindow(Of dlgExcelSearch)()
        Dim sFile = Path.Combine(DataDir(), "RegxPattern.xml")
        Try
            frm.TabControl1.SelectedTab = frm.tpRegularExpression
            ' The built-in card pattern is chosen by its name and copied to the query box before
            ' searching.
            frm.cbxRegx.SelectedIndex = frm.cbxRegx.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList().IndexOf("クレジットカード")
            frm.btnSetToQueryStrings.PerformClick()
            frm.btnSearch.PerformClick()
            ' Each hit is compared as value, address and sheet name joined by "|".
            Assert.Equal({"4111-1111-1111-1111|A1|" & ws.Name}, ToolWindowTests.Hits(frm))

            ' A pattern for exactly three digits matches only A3.
            frm.txbQueryStrings.Text = "^\d{3}$"
            ' Adding asks for a name in a dialog, and the patterns file then holds both the value
            ' and the name.
            Dim seen = AddinHost.Answering(Sub() ClickOn(frm.pbxRegxPatternAdd),
                                           Function(dlg)
                                               CType(dlg, dlgExcelSearchPateernName).txbName.Text = "三桁"
                                               Return DialogResult.OK
                                           End Function)
            Assert.Contains("value=""^\d{3}$""", File.ReadAllText(sFile))
            Assert.Contains("name=""三桁""", File.ReadAllText(sFile))
            ' Adding the same pattern again is refused with a message naming the stored entry.
            Assert.Equal({"「三桁」として登録されています。"}, AddinHost.Answering(Sub() ClickOn(frm.pbxRegxPatternAdd)))
            frm.btnSearch.PerformClick()
            ' Searching with a stored pattern puts its name in the window title.
            Assert.Equal("検索 - パターン：三桁", frm.Text)
            Assert.Equal({"123|A3|" & ws.Name}, ToolWindowTests.Hits(frm))
            ' Removing takes the pattern out of the file, and a second remove reports that it is
            ' not registered.
            ClickOn(frm.pbxRegxPatternRemove)
            Assert.DoesNotContain("三桁", File.ReadAllText(sFile))
            Assert.Equal({"登録されていません。"}, AddinHost.Answering(Sub() ClickOn(frm.pbxRegxPatternRemove)))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Search_CaseWidthSelectionAndHeaderFooterOptions()
        Dim ws = AddinHost.NewSheet()
        ws.Range("B2").Value2 = "ABC"
        ws.Range("B5").Value2 = "ＡＢＣ"
        ws.Range("D9").Value2 = "abc"
        ws.PageSetup.CenterFooter = "極秘資料"
        ws.Range("A1").Select()
        AddinHost.Click(AddinHost.Ribbon.btnSearch)
        Dim frm = OpenWindow(Of dlgExcelSearch)()
        Try
            frm.txbQueryStrings.Text = "abc"
            ' A plain "abc" search finds only D9. Ticking ckbxMatchCase adds B2's upper-case text,
            ' and ckbxMatchByte then adds B5's full-width letters.
            frm.btnSearch.PerformClick()
            Assert.Equal({"abc|D9|" & ws.Name}, ToolWindowTests.Hits(frm))
            frm.ckbxMatchCase.Checked = True
            frm.btnSearch.PerformClick()
            Assert.Equal({"B2", "D9"}, ToolWindowTests.Hits(frm).Select(Function(h) h.Split("|"c)(1)).OrderBy(Function(a) a).ToArray())
            frm.ckbxMatchByte.Checked = True
            frm.btnSearch.PerformClick()
            Assert.Equal({"B2", "B5", "D9"}, ToolWindowTests.Hits(frm).Select(Function(h) h.Split("|"c)(1)).OrderBy(Function(a) a).ToArray())
            ws.Range("B1:B5").Select()
            ' Range scope with B1:B5 selected keeps B2 and B5 in sheet order, and the first hit
            ' becomes the selection.
            frm.rbtnRange.Checked = True
            frm.btnSearch.PerformClick()
            Assert.Equal({"B2", "B5"}, ToolWindowTests.Hits(frm).Select(Function(h) h.Split("|"c)(1)).ToArray())
            Assert.Equal("B2", Addr(AddinHost.App.Selection))

            ' A header or footer hit listed first selects no cell.
            frm.rbtnActiveWorksheet.Checked = True
            frm.ckbxHeadFooter.Checked = True
            frm.txbQueryStrings.Text = "極秘"
            ws.Range("C3").Select()
            frm.btnSearch.PerformClick()
            ' The footer hit is reported under the address FC, and C3 stays selected.
            Assert.Equal({"極秘資料|FC|" & ws.Name}, ToolWindowTests.Hits(frm))
            Assert.Equal("C3", Addr(AddinHost.App.Selection))
            frm.txbQueryStrings.Text = "見つからない"
            ' A search with no hit shows a single message.
            Assert.Equal({"指定されたテキストは見つかりませんでした。"}, AddinHost.Answering(Sub() frm.btnSearch.PerformClick()))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
