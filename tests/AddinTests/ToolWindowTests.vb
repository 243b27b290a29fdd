Imports System.Drawing
Imports System.Reflection

''' <summary>
''' Drives the tool windows as a user does: a window's own controls, mouse and keys raised through
''' the control's own On... method, as the event arrives from the user.
''' </summary>
Friend Module ToolWindowDrive

    ''' <summary>The open window of that type (the last one opened).</summary>
    Public Function OpenWindow(Of T As Form)() As T
        ' OfType keeps only forms of type T, and LastOrDefault takes the last of them in
        ' Application.OpenForms. When no such window is open the result is Nothing rather than an
        ' exception, so a window that failed to open shows up later as a null reference.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>Raises an event of a control through its protected On... method.</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal sOn As String, ByVal e As EventArgs)
        ' NonPublic lets the lookup reach protected On... methods, and the parameter types come
        ' from the runtime type of e. If no matching method exists, mi is Nothing and the Invoke
        ' below throws, so a misspelt method name fails loudly.
        Dim mi As MethodInfo = ctl.GetType().GetMethod(sOn, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing)
        ' Invoke runs the control's handlers synchronously on this thread. An exception from a
        ' handler arrives wrapped in a TargetInvocationException.
        mi.Invoke(ctl, {e})
        ' DoEvents pumps pending window messages, so work the handler posted (repaints, queued
        ' calls) finishes before the caller asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Click is raised with MouseEventArgs (left button by default, one click at 2,2), so handlers
    ''' that read the pressed button from e still work.
    ''' </summary>
    Public Sub ClickOn(ByVal ctl As Control, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Raise(ctl, "OnClick", New MouseEventArgs(button, 1, 2, 2, 0))
    End Sub

    ''' <summary>
    ''' The button has no default here, because callers such as swatch picking depend on which
    ''' button went down.
    ''' </summary>
    Public Sub MouseDownOn(ByVal ctl As Control, ByVal button As MouseButtons)
        Raise(ctl, "OnMouseDown", New MouseEventArgs(button, 1, 2, 2, 0))
    End Sub

    ''' <summary>A key with its modifiers, as it reaches the form (down, then up).</summary>
    Public Sub PressKey(ByVal frm As Form, ByVal keyData As Keys)
        ' Keys.Modifiers masks off the key code and keeps only the Control, Shift and Alt bits.
        ' For example, Control Or Right leaves Control, which is handed to AddinHost.Holding
        ' around the two events.
        AddinHost.Holding(keyData And Keys.Modifiers,
                          Sub()
                              ' The KeyEventArgs keeps the full keyData, so handlers see both
                              ' KeyCode and the modifier flags. Down is raised before up, the
                              ' order in which they reach a form.
                              Raise(frm, "OnKeyDown", New KeyEventArgs(keyData))
                              Raise(frm, "OnKeyUp", New KeyEventArgs(keyData))
                          End Sub)
    End Sub

    ''' <summary>A click on a grid cell.</summary>
    Public Sub ClickCell(ByVal dgv As DataGridView, ByVal col As Integer, ByVal row As Integer)
        ' The column index comes before the row index. The cell-local point (2,2) and the nested
        ' left-click MouseEventArgs mirror what the grid passes for a real click inside the cell.
        Raise(dgv, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(col, row, 2, 2, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)))
    End Sub

    Public Function Bgr(ByVal cl As Color) As Integer
        ' ToOle packs a colour as red + green·256 + blue·65536, the integer Excel returns from
        ' Interior.Color. For example, (255,192,0) gives 255 + 49152 + 0 = 49407.
        Return ColorTranslator.ToOle(cl)
    End Function

    Public Function Addr(ByVal o As Object) As String
        ' Address(False, False) gives the relative form without $ signs, e.g. "D2:D3". The cast
        ' throws if the selection is not a Range.
        Return CType(o, Excel.Range).Address(False, False)
    End Function

    Public Function DataDir() As String
        ' The per-user roaming application-data folder with two fixed subfolders. The graph-paper
        ' test reads the saved preset file from here.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel")
    End Function

    Public Function TempFile(ByVal sExt As String) As String
        ' The GUID in "N" format is 32 hex digits without hyphens, so each call names a distinct
        ' file. Only the path is made; no file is created.
        Return Path.Combine(Path.GetTempPath(), "toolwindow_" & Guid.NewGuid().ToString("N") & sExt)
    End Function

End Module

''' <summary>
''' Each test opens a new sheet, opens one window through its ribbon button, drives it like a user,
''' and asserts on the workbook. Modeless windows are closed in Finally so they cannot be picked up
''' by OpenWindow in a later test.
''' </summary>
Public Class ToolWindowTests

    <Fact>
    Public Sub ColorTool_PicksColoursAndPaintsWithCtrlArrow()
        Dim ws = AddinHost.NewSheet()
        ws.Range("B2").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorToolBack)
        Dim frm = OpenWindow(Of frmColorSelecterControl)()
        Dim pal = OpenWindow(Of frmColorSelecter)()
        Try
            ' The swatch is found by its colour, compared through ToArgb so the colour's name does
            ' not matter. Picture boxes whose Tag is Nothing are skipped.
            Dim orangeSwatch = pal.tpColor.Controls.OfType(Of PictureBox).First(Function(p) p.Tag IsNot Nothing AndAlso p.BackColor.ToArgb() = Color.FromArgb(255, 192, 0).ToArgb())
            ' A mouse-down on the swatch, not a click, is what picks the colour here.
            MouseDownOn(orangeSwatch, MouseButtons.Left)
            ' Ctrl+Right paints the current cell with the picked colour and then moves right, as
            ' the next two asserts show: B2 is filled and C2 becomes the selection.
            PressKey(frm, Keys.Control Or Keys.Right)
            Assert.Equal(Bgr(Color.FromArgb(255, 192, 0)), CInt(ws.Range("B2").Interior.Color))
            Assert.Equal("C2", Addr(AddinHost.App.Selection))
            PressKey(frm, Keys.Control Or Keys.Right)
            ' The second Ctrl+Right paints C2 and moves on to D2; Shift+Down then extends the
            ' selection to D2:D3.
            PressKey(frm, Keys.Shift Or Keys.Down)
            Assert.Equal("D2:D3", Addr(AddinHost.App.Selection))
            ' A plain arrow moves the whole two-cell selection one column, keeping its size.
            PressKey(frm, Keys.Left)
            Assert.Equal("C2:C3", Addr(AddinHost.App.Selection))
            ' With Shift added, the fill is cleared instead of painted: C2, painted two steps
            ' earlier, must end unfilled, while B2 keeps its orange.
            PressKey(frm, Keys.Control Or Keys.Shift Or Keys.Right)
            Assert.Equal(CInt(Excel.XlColorIndex.xlColorIndexNone), CInt(ws.Range("C2").Interior.ColorIndex))
            Assert.Equal(Bgr(Color.FromArgb(255, 192, 0)), CInt(ws.Range("B2").Interior.Color))
        Finally
            ' The window is closed through its own close control even when an assertion failed.
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub ColorPicker_SamplesTheActiveCellAndAppliesToTheSelection()
        Dim ws = AddinHost.NewSheet()
        ' A1 gets distinct fill and font colours so the back and fore swatches can be told apart.
        ws.Range("A1").Interior.Color = Color.FromArgb(10, 20, 30)
        ws.Range("A1").Font.Color = Color.FromArgb(200, 0, 0)
        ws.Range("A1").Select()
        AddinHost.Click(AddinHost.Ribbon.btnColorPIcker)
        Dim frm = OpenWindow(Of frmColorPIcker)()
        Try
            ws.Range("C1:D2").Select()
            ' The colours were sampled from A1, the active cell when the picker opened. Clicking
            ' the display swatches applies them to the current selection C1:D2.
            ClickOn(frm.pbxDispColorBack)
            ClickOn(frm.pbxDispColorFore)
            Assert.Equal(Bgr(Color.FromArgb(10, 20, 30)), CInt(ws.Range("C1:D2").Interior.Color))
            Assert.Equal(Bgr(Color.FromArgb(200, 0, 0)), CInt(ws.Range("C1:D2").Font.Color))
            ' An unfilled cell sampled is "transparent": applying it clears the fill.
            ws.Range("F1").Select()
            ' With unfilled F1 active, clicking the back-colour box samples it again. Applying
            ' that sample to C1 clears its fill, while D1, outside the new selection, keeps the
            ' earlier colour.
            ClickOn(frm.pbxColorBack)
            ws.Range("C1").Select()
            ClickOn(frm.pbxDispColorBack)
            Assert.Equal(CInt(Excel.XlColorIndex.xlColorIndexNone), CInt(ws.Range("C1").Interior.ColorIndex))
            Assert.Equal(Bgr(Color.FromArgb(10, 20, 30)), CInt(ws.Range("D1").Interior.Color))
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub DataSelecter_ListsRowsFiltersAndWritesTheClickedValue()
        Dim ws = AddinHost.NewSheet()
        ' The first row holds headings, so only the three rows below it become grid rows.
        ws.Range("A1:B4").Value2 = New Object(,) {{"名前", "市"}, {"佐藤", "東京"}, {"鈴木", "大阪"}, {"高橋", "東京"}}
        ws.Range("A1:B4").Select()
        AddinHost.Click(AddinHost.Ribbon.btnDataSelecter)
        Dim frm = OpenWindow(Of frmSelecterData)()
        Try
            ' The grid's placeholder new row is excluded from the count.
            Assert.Equal(3, frm.dgvItem.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            ' Index 1 picks the second column (the city) as the filter key.
            frm.cbxKeyColumn.SelectedIndex = 1
            frm.cbxKeyword.Text = "大阪"
            ' Enter in the keyword box runs the filter. Only the row whose city matches remains,
            ' so its name moves to row 0.
            Raise(frm.cbxKeyword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("鈴木", CStr(frm.dgvItem.Item(0, 0).Value))
            ws.Range("D5").Select()
            ' Clicking a cell writes that cell's value into the active sheet cell, D5 here.
            ClickCell(frm.dgvItem, 0, 0)
            Assert.Equal("鈴木", ws.Range("D5").Value2)
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub SheetSelecter_ListsEverySheetOfEveryBookAndActivatesTheClickedOne()
        AddinHost.NewSheet()
        Dim book = AddinHost.App.ActiveWorkbook
        AddinHost.NewSheet()
        AddinHost.Click(AddinHost.Ribbon.btnSheetSelecter)
        Dim frm = OpenWindow(Of frmSelecterSheet)()
        Try
            Dim rows = frm.dgvSheets.Rows.Cast(Of DataGridViewRow).ToList()
            ' The row count must equal the total worksheet count over every open workbook, not
            ' just the active one.
            Assert.Equal(AddinHost.App.Workbooks.Cast(Of Excel.Workbook).Sum(Function(b) b.Worksheets.Count), rows.Count)
            ' Column 0 holds the sheet name and column 1 the workbook name, so a row is found by
            ' both, captured after the first NewSheet.
            Dim target = rows.First(Function(r) CStr(r.Cells(1).Value) = book.Name AndAlso CStr(r.Cells(0).Value) = "Sheet3")
            ' Clicking the row must activate both the other workbook and that sheet.
            ClickCell(frm.dgvSheets, 0, target.Index)
            Assert.Same(book, AddinHost.App.ActiveWorkbook)
            Assert.Equal("Sheet3", AddinHost.App.ActiveSheet.Name)
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub RangeSelecter_SelectsTheClickedNameAndDeletingTheRowDeletesTheName()
        Dim ws = AddinHost.NewSheet()
        Dim book = AddinHost.App.ActiveWorkbook
        ' Both names point at ranges on sheets other than the new one. The grid is expected to
        ' list them in this order.
        book.Names.Add("価格", "=Sheet2!$B$2:$C$5")
        book.Names.Add("合計", "=Sheet1!$E$9")
        AddinHost.Click(AddinHost.Ribbon.btnExcelRangeTool)
        Dim frm = OpenWindow(Of frmSelecterRange)()
        Try
            Assert.Equal({"価格", "合計"}, frm.dgvRanges.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray())
            ' Clicking the first name activates the sheet it refers to and selects its range,
            ' compared in relative form as B2:C5.
            ClickCell(frm.dgvRanges, 0, 0)
            Assert.Equal("Sheet2", AddinHost.App.ActiveSheet.Name)
            Assert.Equal("B2:C5", Addr(AddinHost.App.Selection))
            frm.dgvRanges.Rows(1).Selected = True
            ' Delete acts on the selected grid row. Row 1 holds the second name, so only the first
            ' remains in the workbook.
            Raise(frm.dgvRanges, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal({"価格"}, book.Names.Cast(Of Excel.Name).Select(Function(n) n.Name).ToArray())
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub CommentSelecter_ListsCommentsSelectsTheCellAndSetsTheIndicatorMode()
        Dim ws = AddinHost.NewSheet()
        ws.Range("C4").AddComment("確認済み")
        ws.Range("E7").AddComment("要修正")
        AddinHost.Click(AddinHost.Ribbon.btnCommentSelecter)
        Dim frm = OpenWindow(Of frmSelecterComment)()
        Try
            ' The grid's row order is not assumed, so the texts are sorted for the compare, and
            ' IndexOf finds the row to click.
            Dim texts = frm.dgvComment.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
            Assert.Equal({"確認済み", "要修正"}, texts.OrderBy(Function(s) s).ToArray())
            ClickCell(frm.dgvComment, 0, texts.IndexOf("要修正"))
            Assert.Equal("E7", Addr(AddinHost.App.Selection))
            ' Each toolbar button sets the application-wide DisplayCommentIndicator to one mode,
            ' checked in turn for all three.
            frm.tsbtnBoth.PerformClick()
            Assert.Equal(Excel.XlCommentDisplayMode.xlCommentAndIndicator, AddinHost.App.DisplayCommentIndicator)
            frm.tsbtnNotDisplay.PerformClick()
            Assert.Equal(Excel.XlCommentDisplayMode.xlNoIndicator, AddinHost.App.DisplayCommentIndicator)
            frm.tsbtnIndicator.PerformClick()
            Assert.Equal(Excel.XlCommentDisplayMode.xlCommentIndicatorOnly, AddinHost.App.DisplayCommentIndicator)
        Finally
            ClickOn(frm.pbxClose)
        End Try
    End Sub

    <Fact>
    Public Sub R1C1Move_MovesToTheTypedCellAndKeepsAHistory()
        Dim ws = AddinHost.NewSheet()
        AddinHost.Click(AddinHost.Ribbon.btnR1C1Move)
        Dim frm = OpenWindow(Of frmR1C1Move)()
        Try
            ' Row 12 and column 5 give E12, column 5 being E.
            frm.nudRow.Value = 12 : frm.nudColumn.Value = 5
            frm.btnOK.PerformClick()
            Assert.Equal("E12", Addr(AddinHost.App.Selection))
            frm.nudRow.Value = 3 : frm.nudColumn.Value = 2
            frm.btnOK.PerformClick()
            Assert.Equal("B3", Addr(AddinHost.App.Selection))
            ' Selecting history entry 0 moves back to E12, so the first move made is at index 0
            ' and picking an entry jumps to it.
            frm.cbxHistory.SelectedIndex = 0
            Assert.Equal("E12", Addr(AddinHost.App.Selection))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SameWidthColumns_GivesTheChosenWidthToAllAndRestores()
        Dim ws = AddinHost.NewSheet()
        ws.Range("B1").ColumnWidth = 20
        ws.Range("D1").ColumnWidth = 5
        ws.Range("B1:D3").Select()
        Dim lstWidths As New List(Of Double)
        ' Each call appends the widths of B1, C1 and D1, so the list records three widths per
        ' snapshot.
        Dim readWidths = Sub() lstWidths.AddRange({"B1", "C1", "D1"}.Select(Function(a) CDbl(ws.Range(a).ColumnWidth)))
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnSameWidthColumns),
                            Function(frm)
                                Dim dlg = CType(frm, frmSameLengthColumns)
                                ' The combo lists the column letters of the selection, one per
                                ' column.
                                Assert.Equal({"B", "C", "D"}, dlg.cbxName.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
                                ' Index 0 is column B, whose width of 20 is given to every
                                ' selected column.
                                dlg.cbxName.SelectedIndex = 0
                                readWidths()
                                ' Restore puts back the widths from before the dialog changed
                                ' them.
                                dlg.btnRestore.PerformClick()
                                readWidths()
                                dlg.btnOK.PerformClick()
                                Return DialogResult.OK
                            End Function)
        ' The first three values are after applying B's width. The last three are after Restore: B
        ' 20, C still at the sheet's standard width 8.43 (never set), and D 5.
        Assert.Equal({20.0, 20.0, 20.0, 20.0, 8.43, 5.0}, lstWidths.ToArray())
    End Sub

    <Fact>
    Public Sub SameHeightRows_GivesTheChosenHeightToAllAndRestores()
        Dim ws = AddinHost.NewSheet()
        ws.Range("A3").RowHeight = 30
        ws.Range("A2:C3").Select()
        Dim lstHeights As New List(Of Double)
        Dim readHeights = Sub() lstHeights.AddRange({"A2", "A3"}.Select(Function(a) CDbl(ws.Range(a).RowHeight)))
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnSameWidthRows),
                            Function(frm)
                                Dim dlg = CType(frm, frmSameLengthRows)
                                ' Index 1 is the second selected row, A3, so its height of 30 goes
                                ' to both rows.
                                dlg.cbxName.SelectedIndex = 1
                                readHeights()
                                dlg.btnRestore.PerformClick()
                                readHeights()
                                Return DialogResult.OK
                            End Function)
        ' After Restore, A2 is back at its unset height of 13.5 while A3 keeps 30. No OK button is
        ' pressed in this dialog.
        Assert.Equal({30.0, 30.0, 13.5, 30.0}, lstHeights.ToArray())
    End Sub

    <Fact>
    Public Sub GraphPaper_SavesAPresetAndSizesEveryCellOfANewSheet()
        Dim ws = AddinHost.NewSheet()
        ws.Range("A1").ColumnWidth = 2.5
        ws.Range("A1").RowHeight = 15
        Dim book = AddinHost.App.ActiveWorkbook
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphPaperDefined),
                            Function(frm)
                                Dim dlg = CType(frm, frmGraphPaper)
                                ' The preset name is typed, then pbxAddName stores it with the
                                ' width and height set on A1 above.
                                dlg.cbxDefine.Text = "方眼2.5"
                                ClickOn(dlg.pbxAddName)
                                ' With this box checked, OK adds a sheet whose every cell gets the
                                ' preset size. The asserts expect four sheets and the new one
                                ' active.
                                dlg.ckbxResizeNewSheet.Checked = True
                                dlg.btnOK.PerformClick()
                                Return DialogResult.OK
                            End Function)
        Dim wsNew As Excel.Worksheet = AddinHost.App.ActiveSheet
        Assert.Equal(4, book.Worksheets.Count)
        ' XFD is the last column and 1048576 the last row, so these check that sizing reached the
        ' far edges.
        Assert.Equal(2.5, CDbl(wsNew.Range("XFD1").ColumnWidth))
        Assert.Equal(15.0, CDbl(wsNew.Range("A1048576").RowHeight))
        Assert.Equal("A1", Addr(AddinHost.App.Selection))
        Dim xml As New Xml.XmlDocument()
        xml.Load(Path.Combine(DataDir(), "CellSizeDefine.xml"))
        ' The XPath picks the Item element under DOC whose name attribute is the preset name.
        Dim item = CType(xml.SelectSingleNode("/DOC/Item[@name='方眼2.5']"), Xml.XmlElement)
        Assert.Equal(2.5, CDbl(item.GetAttribute("width")))
        Assert.Equal(15.0, CDbl(item.GetAttribute("height")))
    End Sub

    <Fact>
    Public Sub ImageEdit_LoadsAFileOneCellPerPixelSelectsItAndSavesItAsPng()
        Dim ws = AddinHost.NewSheet()
        Dim sIn = TempFile(".png"), sOut = TempFile(".png")
        Using bmp As New Bitmap(3, 2, Imaging.PixelFormat.Format32bppArgb)
            ' A 3×2 image: the first row is red, lime, blue; the second is yellow, a fully
            ' transparent pixel, and white.
            bmp.SetPixel(0, 0, Color.Red) : bmp.SetPixel(1, 0, Color.Lime) : bmp.SetPixel(2, 0, Color.Blue)
            bmp.SetPixel(0, 1, Color.Yellow) : bmp.SetPixel(1, 1, Color.Transparent) : bmp.SetPixel(2, 1, Color.White)
            bmp.Save(sIn, Imaging.ImageFormat.Png)
        End Using
        ' Choosing answers the open-file dialog with the input path.
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphImageLoad), Function(frm) AddinHost.Choosing(frm, sIn))
        ' Pixel (x, y) lands in column x+1, row y+1, so pixel (0,1) is A2.
        Assert.Equal(Bgr(Color.Red), CInt(ws.Range("A1").Interior.Color))
        Assert.Equal(Bgr(Color.Yellow), CInt(ws.Range("A2").Interior.Color))
        ' The transparent pixel leaves B2 with no fill.
        Assert.Equal(CInt(Excel.XlColorIndex.xlColorIndexNone), CInt(ws.Range("B2").Interior.ColorIndex))
        ' C2 is the image's bottom-right cell, and a thick right border marks its edge.
        Assert.Equal(CInt(Excel.XlBorderWeight.xlThick), CInt(ws.Range("C2").Borders(Excel.XlBordersIndex.xlEdgeRight).Weight))
        ' No wait-message window may remain open after loading.
        Assert.Empty(Application.OpenForms.OfType(Of frmWaitMessage)())

        AddinHost.Click(AddinHost.Ribbon.btnGraphRangeSelect)
        ' The range-select button selects exactly the image area, 3 columns by 2 rows.
        Assert.Equal("A1:C2", Addr(AddinHost.App.Selection))

        Dim lstSize As New List(Of Decimal)
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnGraphImageSave),
                            Function(frm)
                                ' The callback may be asked for more than one dialog, so only the
                                ' save dialog is filled in; any other gets OK.
                                If TypeOf frm Is frmGraphPaperImageSave Then
                                    Dim dlg = CType(frm, frmGraphPaperImageSave)
                                    ' The size fields are read before the output path is set; they
                                    ' must show the 3×2 pixel size.
                                    lstSize.AddRange({dlg.nudImageWidth.Value, dlg.nudImageHaight.Value})
                                    dlg.txbImageFile.Text = sOut
                                    dlg.btnOK.PerformClick()
                                End If
                                Return DialogResult.OK
                            End Function)
        Assert.Equal({3D, 2D}, lstSize.ToArray())
        Using bmp As New Bitmap(sOut)
            Assert.Equal(New Size(3, 2), bmp.Size)
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(0, 0).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(2, 1).ToArgb())
            ' The unfilled cell is saved as a pixel with alpha 0, keeping its transparency.
            Assert.Equal(0, bmp.GetPixel(1, 1).A)
        End Using
    End Sub

    <Fact>
    Public Sub ImageEdit_CopiesTheCellsAsAnImageThatPastePaintsOnANewSheet()
        Dim ws = AddinHost.NewSheet()
        ws.Range("A1").Interior.Color = Color.FromArgb(10, 20, 30)
        ws.Range("B1").Interior.Color = Color.FromArgb(40, 50, 60)
        ws.Range("A1:C1").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
        ws.Range("A1:C1").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        AddinHost.Click(AddinHost.Ribbon.btnGraphRangeSelect)
        Assert.Equal("A1:C1", Addr(AddinHost.App.Selection))
        ' The selected A1:C1 is copied to the clipboard as an image, including the unfilled C1
        ' with its borders.
        AddinHost.Click(AddinHost.Ribbon.btnGraphClipboardImageCopy)

        Dim wsNew = AddinHost.NewSheet()
        ' Pasting paints the image into the new sheet from A1.
        AddinHost.Click(AddinHost.Ribbon.btnGraphClipboardImagePaste)
        Assert.Equal(Bgr(Color.FromArgb(10, 20, 30)), CInt(wsNew.Range("A1").Interior.Color))
        Assert.Equal(Bgr(Color.FromArgb(40, 50, 60)), CInt(wsNew.Range("B1").Interior.Color))
        ' The image ends at C1 (its last, unpainted pixel): nothing is painted past it.
        Assert.Equal(CInt(Excel.XlBorderWeight.xlThick), CInt(wsNew.Range("C1").Borders(Excel.XlBordersIndex.xlEdgeRight).Weight))
        ' The unfilled last pixel (C1) and cells beyond the image (D1, A2) must stay unfilled.
        For Each sCell In {"C1", "D1", "A2"}
            Assert.Equal(CInt(Excel.XlColorIndex.xlColorIndexNone), CInt(wsNew.Range(sCell).Interior.ColorIndex))
        Next
    End Sub

    <Fact>
    Public Sub CellTextEdit_ShowsTheCellMovesWithAltArrowAndWritesTheTextBack()
        Dim ws = AddinHost.NewSheet()
        ' The cell holds a line feed. The text box shows it with CR LF, as the first expected
        ' entry proves.
        ws.Range("A1").Value2 = "一行目" & vbLf & "二行目"
        ws.Range("A2").Value2 = "下のセル"
        ws.Range("A1048576").Value2 = "最終行"
        ws.Range("XFD1").Value2 = "最終列"
        Dim lstShown As New List(Of String)
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnAreaTextBox),
                            Function(frm)
                                Dim dlg = CType(frm, dlgCellTextEdit)
                                lstShown.Add(dlg.txbCellText.Text)
                                ' Alt+Down moves to the cell below and shows its text.
                                Raise(dlg, "OnKeyDown", New KeyEventArgs(Keys.Alt Or Keys.Down))
                                lstShown.Add(dlg.txbCellText.Text)
                                dlg.txbCellText.Text = "書き換え" & vbCrLf & "二行"
                                ' The edited text is written to the current cell, A2. Its CR LF is
                                ' stored back as LF.
                                ClickOn(dlg.pbxUpdateText)
                                ' Alt+arrow reaches the sheet's last row and last column.
                                ws.Range("A1048575").Select()
                                Raise(dlg, "OnKeyDown", New KeyEventArgs(Keys.Alt Or Keys.Down))
                                lstShown.Add(dlg.txbCellText.Text)
                                ws.Range("XFC1").Select()
                                Raise(dlg, "OnKeyDown", New KeyEventArgs(Keys.Alt Or Keys.Right))
                                lstShown.Add(dlg.txbCellText.Text)
                                ' Cancel is returned after the write, so the text written through
                                ' pbxUpdateText stays.
                                Return DialogResult.Cancel
                            End Function)
        ' The entries are, in order: the first cell, the cell after Alt+Down, the last row, and
        ' the last column.
        Assert.Equal({"一行目" & vbCrLf & "二行目", "下のセル", "最終行", "最終列"}, lstShown.ToArray())
        Assert.Equal("XFD1", Addr(AddinHost.App.Selection))
        Assert.Equal("書き換え" & vbLf & "二行", ws.Range("A2").Value2)
    End Sub

    <Fact>
    Public Sub Search_FindsOnTheSheetOrAllSheetsAndSelectsTheHits()
        Dim ws = AddinHost.NewSheet()
        Dim book = AddinHost.App.ActiveWorkbook
        ws.Range("B2").Value2 = "東京タワー"
        ws.Range("D4").Value2 = "大阪城"
        Dim ws2 As Excel.Worksheet = book.Worksheets(2)
        ws2.Range("C5").Value2 = "東京駅"
        ws2.Activate()
        ws2.Range("A1").Select()
        AddinHost.Click(AddinHost.Ribbon.btnSearch)
        Dim frm = OpenWindow(Of dlgExcelSearch)()
        Try
            frm.txbQueryStrings.Text = "東京"
            ' The default scope is the active sheet, so only the Sheet2 hit is found.
            frm.btnSearch.PerformClick()
            Assert.Equal({"東京駅|C5|Sheet2"}, Hits(frm))
            frm.rbtnAllWorksheet.Checked = True
            frm.btnSearch.PerformClick()
            ' Across all sheets, hits are listed in sheet order, and the first hit is activated
            ' and selected.
            Assert.Equal({"東京タワー|B2|Sheet1", "東京駅|C5|Sheet2"}, Hits(frm))
            Assert.Equal("Sheet1", AddinHost.App.ActiveSheet.Name)
            Assert.Equal("B2", Addr(AddinHost.App.Selection))
            ' The selection is cleared first so only item 1 is selected when the jump happens.
            frm.lvResult.SelectedItems.Clear()
            frm.lvResult.Items(1).Selected = True
            Assert.Equal("Sheet2", AddinHost.App.ActiveSheet.Name)
            Assert.Equal("C5", Addr(AddinHost.App.Selection))
            frm.TabControl1.SelectedTab = frm.tpRegularExpression
            ' The pattern matches exactly two characters followed by 城 and nothing else, so only
            ' "大阪城" matches.
            frm.txbQueryStrings.Text = "^..城$"
            frm.btnSearch.PerformClick()
            Assert.Equal({"大阪城|D4|Sheet1"}, Hits(frm))
        Finally
            frm.Close()
        End Try
    End Sub

    Friend Shared Function Hits(ByVal frm As dlgExcelSearch) As String()
        ' Each list row is flattened to its subitem texts joined by "|": text, address, sheet. The
        ' first subitem is the item's own text.
        Return frm.lvResult.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub HeaderFooter_WritesTheActiveSheetsHeadersToEverySheet()
        Dim ws = AddinHost.NewSheet()
        Dim book = AddinHost.App.ActiveWorkbook
        ws.PageSetup.CenterHeader = "元の見出し"
        ' Set inside the dialog callback to capture what the dialog loaded from the active sheet.
        Dim sLoaded As String = Nothing
        AddinHost.Answering(Sub() AddinHost.Click(AddinHost.Ribbon.btnSetHeaderFooter),
                            Function(frm)
                                Dim dlg = CType(frm, dlgHeaderFooter)
                                sLoaded = dlg.txbCenterHeader.Text
                                dlg.txbLeftHeader.Text = "社外秘"
                                ' The page-number codes are typed as literal text and must reach
                                ' each sheet unchanged.
                                dlg.txbRightFooter.Text = "&P / &N"
                                dlg.OK_Button.PerformClick()
                                Return DialogResult.OK
                            End Function)
        Assert.Equal("元の見出し", sLoaded)
        For Each sh As Excel.Worksheet In book.Worksheets
            ' Every sheet gets the typed left header and right footer, plus the centre header
            ' loaded from the active sheet.
            Assert.Equal({"社外秘", "元の見出し", "&P / &N"}, {sh.PageSetup.LeftHeader, sh.PageSetup.CenterHeader, sh.PageSetup.RightFooter})
        Next
    End Sub

End Class
