Imports System.Xml
Imports System.Drawing
Imports Microsoft.Office.Core

''' <summary>
''' The shape-parts manager (ribbon 図形部品, ATSPfrmWeAutoShape), run as "プレイヤー" on a temporary
''' data folder: its jobs through the window's controls and the clipboard, then its rules.
''' </summary>
Public Class AutoShapeTests
    Implements IDisposable

    ''' <summary>
    ''' Root of the temporary data folder the palette is pointed at; it ends in "Data" under a
    ''' folder named by a fresh GUID, so no two test instances share it.
    ''' </summary>
    Private ReadOnly m_sRoot As String
    ''' <summary>
    ''' Folder that holds the settings file, the whiteboard file and Font.xml; it is shared by every
    ''' test, unlike m_sRoot.
    ''' </summary>
    Private ReadOnly m_sDataPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel")

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test runs on an empty data folder and a
    ''' fresh settings file.
    ''' </summary>
    Public Sub New()
        ' The extra GUID level lets Dispose delete one parent that also holds what the tests write
        ' beside Data: new.png, out.*, thumb.png and the Other folder.
        m_sRoot = Path.Combine(Path.GetTempPath(), "atsp" & Guid.NewGuid().ToString("N"), "Data")
        Directory.CreateDirectory(m_sRoot)
        Directory.CreateDirectory(m_sDataPath)
        ' No saved whiteboard is left from an earlier test, so a palette opens with empty slots
        ' unless a test writes the file itself, as the undecryptable-whiteboard test does.
        File.Delete(Path.Combine(m_sDataPath, "ExcelWhiteboardAutoShape"))
        ' The settings file is written before any palette opens; Setting reads the same file later
        ' to see what the palette saved.
        Dim settings As New evnobexSettings(Path.Combine(m_sDataPath, "SystemSettingsAutoShape.xml"))
        settings.SetValue("DataFolder", m_sRoot)
        ' MyFolder is reset so a folder set by an earlier test is not carried over.
        settings.SetValue("MyFolder", "")
        settings.Save()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every open form whose type name starts with ATSP is closed, in reverse of the OpenForms
        ' order. ToList takes a copy first, because closing a form changes OpenForms during the
        ' loop.
        For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.StartsWith("ATSP")).Reverse().ToList()
            frm.Close()
        Next
        ' Deletes the GUID folder, recursively, with Data and everything written beside it.
        Directory.Delete(Path.GetDirectoryName(m_sRoot), True)
        ' A closed palette's folder watcher (not in its components) keeps an inotify instance, of
        ' which a user has 128, until it is collected.
        GC.Collect()
        ' Waiting for finalizers after the collection lets them run before the next test opens a
        ' palette and asks for another watcher.
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>Opens the palette from the ribbon and lets its Shown run.</summary>
    Private Shared Function Palette() As ATSPfrmWeAutoShape
        ' The ribbon button opens the palette, or shows the one already open: the Assert.Same
        ' checks in the tests rely on it being reused.
        AddinHost.Click(AddinHost.Ribbon.btnWeAutoShape)
        ' One pass of the message loop lets the palette's Shown handler run before the test reads
        ' its tree or status text.
        Application.DoEvents()
        ' Single throws if no palette or more than one is open, which also checks that a second
        ' click does not make a second window.
        Return Application.OpenForms.OfType(Of ATSPfrmWeAutoShape).Single()
    End Function

    Private Shared Function Slot(ByVal frm As ATSPfrmWeAutoShape, ByVal n As Integer) As XmlDocument
        ' Slots are numbered row by row, five to a row: slot n is column n Mod 5 of row n \ 5, so
        ' slot 17 is column 2 of row 3. An empty slot's Tag is Nothing, and CType then gives
        ' Nothing, which makes the member access throw; tests call Assert.Null on the whole
        ' expression only where the slot's info object exists.
        Return CType(frm.dgvImage(n Mod 5, n \ 5).Tag, cAutoShapeInfo).xmlDocAutoShape
    End Function

    ''' <summary>The shape types a part's GVML data holds.</summary>
    Private Shared Function PartTypes(ByVal doc As XmlDocument) As String
        ' The part's AutoShape element carries the clipboard data in its "value" attribute.
        Dim elm As XmlElement = doc.DocumentElement.SelectSingleNode("AutoShape")
        Dim shapes As New XmlDocument()
        ' That attribute is Base64 of UTF-8 XML, the GVML clipboard data WriteOasx stores.
        shapes.LoadXml(System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(elm.GetAttribute("value"))))
        ' Joins each Shape element's "type" attribute in document order. MsoAutoShapeType gives
        ' the oval 9 and the rectangle 1, so an oval registered with a rectangle reads "9,1" and a
        ' lone oval reads "9".
        Return String.Join(",", shapes.DocumentElement.SelectNodes("Shape").Cast(Of XmlElement).Select(Function(e) e.GetAttribute("type")))
    End Function

    ''' <summary>A part file as the palette writes one: the stand-in's copy of one shape, and its tags.</summary>
    Private Shared Sub WriteOasx(ByVal sFile As String, ByVal type As MsoAutoShapeType, ParamArray tags() As String)
        ' Each call adds a new workbook with a 20 by 10 shape at the corner and selects it, so
        ' what is copied holds exactly one shape.
        AddinHost.NewSheet().Shapes.AddShape(type, 0, 0, 20, 10).Select()
        ' The copy goes through Excel's selection, so the clipboard holds the same formats the
        ' palette reads when it registers shapes.
        AddinHost.App.Selection.Copy()
        Dim dobj = Clipboard.GetDataObject()
        Dim doc As New XmlDocument()
        Dim elm As XmlElement = doc.AppendChild(doc.CreateElement("DOC")).AppendChild(doc.CreateElement("AutoShape"))
        ' The GVML stream becomes the part's "value" and the PNG stream its "image", both Base64,
        ' which is what PartTypes and the image assertions decode.
        elm.SetAttribute("value", Convert.ToBase64String(CType(dobj.GetData("Art::GVML ClipFormat"), MemoryStream).ToArray()))
        elm.SetAttribute("image", Convert.ToBase64String(CType(dobj.GetData("PNG"), MemoryStream).ToArray()))
        For Each sTag In tags
            ' Each tag becomes its own Tag element with a "value" attribute, in the order given;
            ' Tags reads them back in that same order.
            elm.AppendChild(doc.CreateElement("Tag")).Attributes.Append(doc.CreateAttribute("value")).Value = sTag
        Next
        ' Makes any missing folders, so a part can be written into a subfolder such as A\sub
        ' before the palette is opened.
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        doc.Save(sFile)
        ' Clearing the clipboard stops a later check of clipboard text or PNG data from seeing
        ' this shape.
        Clipboard.Clear()
    End Sub

    Private Shared Function Tags(ByVal doc As XmlDocument) As String()
        ' Tag values are returned in document order, so assertions compare the order as well as
        ' the set.
        Return doc.SelectNodes("DOC/AutoShape/Tag").Cast(Of XmlElement).Select(Function(e) e.GetAttribute("value")).ToArray()
    End Function

    Private Shared Function Tags(ByVal sFile As String) As String()
        Dim doc As New XmlDocument()
        doc.Load(sFile)
        Return Tags(doc)
    End Function

    ''' <summary>Selects the folder's node: the palette shows its parts.</summary>
    Private Shared Sub ShowFolder(ByVal frm As ATSPfrmWeAutoShape, ByVal sFolder As String)
        ' Nodes(1) is the data folder's root node (its Tag is m_sRoot); Nodes(0) is the node
        ' selected when the whiteboard shows. A folder not in the tree gives Nothing.
        frm.tvFolder.SelectedNode = FindNode(frm.tvFolder.Nodes(1), sFolder)
    End Sub

    Private Shared Function FindNode(ByVal node As TreeNode, ByVal sFolder As String) As TreeNode
        If CStr(node.Tag) = sFolder Then Return node
        ' Depth-first search over node Tags; FirstOrDefault stops at the first branch that finds
        ' it, and Nothing comes back when none does.
        Return node.Nodes.Cast(Of TreeNode).Select(Function(n) FindNode(n, sFolder)).FirstOrDefault(Function(n) n IsNot Nothing)
    End Function

    ''' <summary>Makes the cell holding the part file current.</summary>
    Private Shared Sub PickPart(ByVal frm As ATSPfrmWeAutoShape, ByVal sFile As String)
        ' Searches every cell row by row, left to right; First throws if no cell holds that file,
        ' so the folder must be shown first.
        frm.dgvImage.CurrentCell = frm.dgvImage.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).First(Function(c) CType(c.Tag, cAutoShapeInfo).sFile = sFile)
    End Sub

    ''' <summary>
    ''' 部品登録 on the whiteboard takes the selected shapes into the current slot (asking before it
    ''' replaces one), the paste form (from the button, or the preview) puts them on the sheet at the
    ''' selected cell or is cancelled, and closing saves the whiteboard, which the next window restores.
    ''' </summary>
    <Fact>
    Public Sub Whiteboard_RegisterReplacePaste_SavedAndRestored()
        Dim ws = AddinHost.NewSheet()
        ws.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, 10, 20, 30, 40).Select()
        ' Select(False) adds the rectangle to the selection, so both shapes are selected, the oval
        ' first.
        ws.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, 50, 20, 30, 40).Select(False)
        Dim frm = Palette()
        Assert.EndsWith("プレイヤー", frm.Text)
        ' The root node shows the data folder written to the settings in the constructor.
        Assert.Equal(m_sRoot, frm.tvFolder.Nodes(1).Tag)
        frm.tsbtnShowWhiteBoard.PerformClick()
        ' Twenty slots, five to a row.
        Assert.Equal(20, frm.dgvImage.RowCount * 5)
        ' Column 1 of row 0 is slot 1.
        frm.dgvImage.CurrentCell = frm.dgvImage(1, 0)
        frm.tsbtnFromClipboard.PerformClick()
        ' Both selected shapes went into the one slot, oval then rectangle.
        Assert.Equal("9,1", PartTypes(Slot(frm, 1)))

        ' Only the oval is selected now, so registering into the filled slot 1 raises the replace
        ' question.
        ws.Shapes.Item(1).Select()
        ' Answering No returns exactly one dialog text, the question, and the slot keeps both
        ' shapes.
        Assert.Equal({"置き換えますか？"}, AddinHost.Answering(Sub() frm.tsbtnFromClipboard.PerformClick(), Function(f) DialogResult.No))
        Assert.Equal("9,1", PartTypes(Slot(frm, 1)))
        ' The same question answered Yes replaces the slot's content with the lone oval.
        AddinHost.Answering(Sub() frm.tsbtnFromClipboard.PerformClick(), Function(f) DialogResult.Yes)
        Assert.Equal("9", PartTypes(Slot(frm, 1)))

        ws.Range("C3").Select()
        ' A cell is no shape: the filled slot is kept, and no replace question is asked.
        Assert.DoesNotContain("置き換えますか？", AddinHost.Answering(Sub() frm.tsbtnFromClipboard.PerformClick(), Function(f) DialogResult.Yes))
        Assert.Equal("9", PartTypes(Slot(frm, 1)))
        ' Sending slot 1 to the sheet hides the palette and opens the paste form.
        frm.tsbtnSetClipboard.PerformClick()
        Assert.False(frm.Visible)
        Dim paste = Application.OpenForms.OfType(Of ATSPfrmPasteToSheet).Single()
        paste.btnOK.PerformClick()
        ' The pasted part is one shape, so the sheet goes from two shapes to three.
        Assert.Equal(3, ws.Shapes.Count)
        Assert.Equal(MsoAutoShapeType.msoShapeOval, ws.Shapes.Item(3).AutoShapeType)
        ' The paste lands at C3, and C3's top is two standard row heights below the sheet's top,
        ' for rows 1 and 2.
        Assert.Equal(2 * ws.StandardHeight, ws.Shapes.Item(3).Top)
        ' The pasted shape is left selected.
        Assert.Equal(ws.Shapes.Item(3), CType(AddinHost.App.Selection, Excel.ShapeRange).Item(1))
        ' The hidden palette is reshown by the ribbon rather than recreated.
        Assert.Same(frm, Palette())
        ' Double-clicking the preview is raised through the protected OnMouseDoubleClick with a
        ' click count of 2; it opens the paste form again.
        GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.pbxImage1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        ' Cancel must leave the sheet with three shapes and close the paste form.
        Application.OpenForms.OfType(Of ATSPfrmPasteToSheet).Single().btnCancel.PerformClick()
        Assert.Equal(3, ws.Shapes.Count)
        Assert.Empty(Application.OpenForms.OfType(Of ATSPfrmPasteToSheet))

        ' Closing saves the whiteboard; the new palette must read it back with slot 1 filled and
        ' slot 0 still empty.
        frm.Close()
        frm = Palette()
        frm.tsbtnShowWhiteBoard.PerformClick()
        Assert.Equal("9", PartTypes(Slot(frm, 1)))
        Assert.Null(Slot(frm, 0))
    End Sub

    ''' <summary>
    ''' A folder's parts: properties rewrite the tags, a new image replaces the old, the image is
    ''' saved in four formats, files are copied (asking before overwriting) and cut to another
    ''' folder, deleted, and a part is added to the whiteboard.
    ''' </summary>
    <Fact>
    Public Sub FolderParts_TagsImageFilesDeleteAndWhiteboard()
        ' A holds two parts; B holds a maru.oasx of its own, tagged "old", so copying A's maru
        ' into B meets a file of the same name.
        Dim sA = Path.Combine(m_sRoot, "A"), sB = Path.Combine(m_sRoot, "B")
        WriteOasx(Path.Combine(sA, "maru.oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        WriteOasx(Path.Combine(sA, "kaku.oasx"), MsoAutoShapeType.msoShapeRectangle, "四角")
        WriteOasx(Path.Combine(sB, "maru.oasx"), MsoAutoShapeType.msoShapeRectangle, "old")
        ' The image lies beside Data, so Dispose deletes it too.
        Dim sPng = Path.Combine(m_sRoot, "..", "new.png")
        ' Seven by five differs from the size of a copied shape's PNG, so the size check shows
        ' that the image was replaced.
        Using bmp As New Bitmap(7, 5)
            bmp.Save(sPng, Imaging.ImageFormat.Png)
        End Using
        Dim frm = Palette()
        ShowFolder(frm, sA)
        ' The status line counts the parts of the folder shown.
        Assert.Equal("2個の図形があります。", frm.tsslMessage.Text)

        PickPart(frm, Path.Combine(sA, "maru.oasx"))
        ' The properties dialog gets one more tag row; its OK saves the file, and the returned OK
        ' closes it if it is still open.
        AddinHost.Answering(Sub() frm.tsbtnTagEdit.PerformClick(), Function(f)
                                                                     Dim dlg = CType(f, ATSPfrmSaveAsOasx)
                                                                     dlg.dgvTag.Rows.Add("赤")
                                                                     dlg.btnOK.PerformClick()
                                                                     Return DialogResult.OK
                                                                 End Function)
        ' The new tag is appended after the existing one.
        Assert.Equal({"丸", "赤"}, Tags(Path.Combine(sA, "maru.oasx")))

        AddinHost.Answering(Sub() frm.tsbtnReplaceImage.PerformClick(), Function(f)
                                                                          ' An inner Answering raises the nesting level, so
                                                                          ' while it runs the outer timer's ticks return at
                                                                          ' once and only the inner one answers the file
                                                                          ' dialog that Select Image opens; Choosing types the
                                                                          ' PNG's path.
                                                                          AddinHost.Answering(Sub() CType(f, ATSPfrmReplaceImage).btnSelectImage.PerformClick(), Function(dlg) AddinHost.Choosing(dlg, sPng))
                                                                          CType(f, ATSPfrmReplaceImage).btnOK.PerformClick()
                                                                          Return DialogResult.OK
                                                                      End Function)
        Dim part As New XmlDocument()
        part.Load(Path.Combine(sA, "maru.oasx"))
        ' The saved part's "image" attribute now holds the seven by five PNG.
        Using img = Image.FromStream(New MemoryStream(Convert.FromBase64String(part.SelectSingleNode("DOC/AutoShape/@image").Value)))
            Assert.Equal(New Size(7, 5), img.Size)
        End Using

        For Each fmt In {Imaging.ImageFormat.Png, Imaging.ImageFormat.Gif, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Bmp}
            ' Jpeg's ToString is "Jpeg", so its extension is given as jpg; the others use their
            ' lowercased names: png, gif, bmp.
            Dim sOut = Path.Combine(m_sRoot, "..", "out." & If(fmt Is Imaging.ImageFormat.Jpeg, "jpg", fmt.ToString().ToLower()))
            AddinHost.Answering(Sub() frm.tsbtnSaveAsImage.PerformClick(), Function(f) AddinHost.Choosing(f, sOut))
            Using img = Image.FromFile(sOut)
                ' RawFormat's Guid shows the file was written in the format asked for, not only
                ' under its name.
                Assert.Equal(fmt.Guid, img.RawFormat.Guid)
                Assert.Equal(New Size(7, 5), img.Size)
            End Using
        Next

        ' Cancel runs first: were OK first, B's maru would already be a copy and the Cancel pass
        ' could not show that "old" was kept.
        For Each answer In {DialogResult.Cancel, DialogResult.OK}
            ShowFolder(frm, sA)
            PickPart(frm, Path.Combine(sA, "maru.oasx"))
            frm.tsbtnFileCopy.PerformClick()
            ShowFolder(frm, sB)
            Dim lstAsked As New List(Of Type)
            AddinHost.Answering(Sub() frm.tsbtnFilePaste.PerformClick(), Function(f)
                                                                           lstAsked.Add(f.GetType())
                                                                           Return answer
                                                                       End Function)
            ' Exactly one dialog is asked, the overwrite form, in both passes.
            Assert.Equal({GetType(ATSPfrmFileOverlap)}, lstAsked.ToArray())
            ' OK overwrites B's maru with A's tags; Cancel leaves "old".
            Assert.Equal(If(answer = DialogResult.OK, {"丸", "赤"}, {"old"}), Tags(Path.Combine(sB, "maru.oasx")))
        Next
        ' Into its own folder a part is refused, with no overwrite question, and stays as it was.
        ShowFolder(frm, sA)
        ' Copying within the same folder gives no dialog at all, only a status message.
        PickPart(frm, Path.Combine(sA, "maru.oasx"))
        frm.tsbtnFileCopy.PerformClick()
        Assert.Empty(AddinHost.Answering(Sub() frm.tsbtnFilePaste.PerformClick()))
        Assert.Equal("同じフォルダにはコピーできません。", frm.tsslMessage.Text)
        Assert.Equal({"丸", "赤"}, Tags(Path.Combine(sA, "maru.oasx")))
        ShowFolder(frm, sA)
        PickPart(frm, Path.Combine(sA, "kaku.oasx"))
        ' Cut then paste moves the file: it leaves A and appears in B with its tag.
        frm.tsbtnFileCut.PerformClick()
        ShowFolder(frm, sB)
        frm.tsbtnFilePaste.PerformClick()
        Assert.False(File.Exists(Path.Combine(sA, "kaku.oasx")))
        Assert.Equal({"四角"}, Tags(Path.Combine(sB, "kaku.oasx")))

        PickPart(frm, Path.Combine(sB, "kaku.oasx"))
        ' The delete asks for confirmation; Yes removes the file.
        AddinHost.Answering(Sub() frm.tsbtnDeleteAutoShape.PerformClick(), Function(f) DialogResult.Yes)
        Assert.False(File.Exists(Path.Combine(sB, "kaku.oasx")))

        PickPart(frm, Path.Combine(sB, "maru.oasx"))
        ' Adding a folder part to the whiteboard switches the tree to the whiteboard node.
        frm.tsmiPasteFromFile.PerformClick()
        Assert.Same(frm.tvFolder.Nodes(0), frm.tvFolder.SelectedNode)
        ' B's maru is now the copy of A's oval, so slot 0 holds an oval with A's two tags.
        Assert.Equal("9", PartTypes(Slot(frm, 0)))
        Assert.Equal({"丸", "赤"}, Tags(Slot(frm, 0)))
    End Sub

    ''' <summary>Raises a control's Click, as a mouse click does (picture-box buttons have no PerformClick).</summary>
    Private Shared Sub RaiseClick(ByVal ctl As Control)
        ' The protected OnClick raises Click just as a user's click would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The same tag is added to, then removed from, every part under a folder (subfolders too);
    ''' tag search finds parts by a pattern, checks all/none/inverts, adds the checked parts to the
    ''' whiteboard (not into the folder shown) and pastes one on the sheet.
    ''' </summary>
    <Fact>
    Public Sub FolderTags_TagSearch_ToWhiteboardAndSheet()
        Dim sA = Path.Combine(m_sRoot, "A")
        WriteOasx(Path.Combine(sA, "maru.oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        WriteOasx(Path.Combine(sA, "sub", "kaku.oasx"), MsoAutoShapeType.msoShapeRectangle, "四角")
        ' other.oasx lies outside A, so folder jobs on A must not touch it.
        WriteOasx(Path.Combine(m_sRoot, "other.oasx"), MsoAutoShapeType.msoShapeRectangle, "他")
        Dim frm = Palette()
        ShowFolder(frm, sA)
        Dim lstFound As New List(Of String)
        AddinHost.Answering(Sub() frm.tsbtnFolderTagEdit.PerformClick(),
                            Function(f)
                                Dim dlg = CType(f, ATSPfrmTagEditFolder)
                                ' Search fills the tag box with the tags found under the folder,
                                ' subfolders included.
                                dlg.btnSearch.PerformClick()
                                lstFound.AddRange(dlg.cbxTag.Items.Cast(Of String))
                                ' First 共通 is added to every part under A, then 丸 is removed from
                                ' every part.
                                For Each item In {Tuple.Create("共通", dlg.btnAddTagAllFiles), Tuple.Create("丸", dlg.btnRemoveTagAllFiles)}
                                    dlg.cbxTag.Text = item.Item1
                                    ' The inner timer also sees the still-open tag dialog itself
                                    ' as a modal form it has not answered yet; returning None for
                                    ' it leaves it open, and every other form, the confirmation,
                                    ' gets Yes.
                                    AddinHost.Answering(Sub() item.Item2.PerformClick(), Function(m) If(m Is dlg, DialogResult.None, DialogResult.Yes))
                                Next
                                Return DialogResult.OK
                            End Function)
        ' Tags come from A and A\sub only; other.oasx's tag is not among them.
        Assert.Equal({"丸", "四角"}, lstFound.OrderBy(Function(t) t).ToArray())
        Assert.Equal({"共通"}, Tags(Path.Combine(sA, "maru.oasx")))
        ' The added tag goes after the existing ones.
        Assert.Equal({"四角", "共通"}, Tags(Path.Combine(sA, "sub", "kaku.oasx")))
        ' The part outside A is unchanged.
        Assert.Equal({"他"}, Tags(Path.Combine(m_sRoot, "other.oasx")))

        ' Opening tag search hides the palette.
        frm.tsbtnSearchOasx.PerformClick()
        Assert.False(frm.Visible)
        Dim search = Application.OpenForms.OfType(Of ATSPfrmSearchOasX).Single()
        ' The search starts in the folder the palette shows.
        Assert.Equal(sA, search.txbFolderName.Text)
        search.txbTagWord.Text = "^共"
        search.btnSearch.PerformClick()
        ' Both parts under A now carry 共通, so the pattern finds two; other.oasx lies outside A.
        Assert.Equal("2個見つかりました。", search.tsslMessage.Text)
        ' Reads the check box in column 0 of each result row.
        Dim checks = Function() search.dgvSearchResult.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells(0).Value)).ToArray()
        search.dgvSearchResult.CurrentCell = search.dgvSearchResult(0, 0)
        RaiseClick(search.pbxCheckAll)
        Assert.Equal({True, True}, checks())
        ' Checked parts go to the whiteboard in an order the test does not fix, hence the OrderBy;
        ' slots 0 and 1 fill and slot 2 stays empty.
        search.btnAdd.PerformClick()
        Assert.Same(frm.tvFolder.Nodes(0), frm.tvFolder.SelectedNode)
        Assert.Equal({"1", "9"}, {PartTypes(Slot(frm, 0)), PartTypes(Slot(frm, 1))}.OrderBy(Function(t) t).ToArray())
        Assert.Null(Slot(frm, 2))
        RaiseClick(search.pbxUnCheckAll)
        Assert.Equal({False, False}, checks())
        ' With row 0 checked by hand, inverting gives row 0 off and row 1 on.
        search.dgvSearchResult(0, 0).Value = True
        RaiseClick(search.pbxReverseAll)
        Assert.Equal({False, True}, checks())

        Dim ws = AddinHost.NewSheet()
        ' The current row decides which part is pasted, here row 1.
        search.dgvSearchResult.CurrentCell = search.dgvSearchResult(1, 1)
        search.btnToClipboard.PerformClick()
        Assert.Equal(1, ws.Shapes.Count)
        ' Each result row's Tag is the part's XML, so the pasted shape's numeric type must equal
        ' its part type.
        Assert.Equal(PartTypes(CType(search.dgvSearchResult.Rows(1).Tag, XmlDocument)), CInt(ws.Shapes.Item(1).AutoShapeType).ToString())
    End Sub

    ''' <summary>
    ''' The thumbnail sheet of a folder (64px cells, five a row) goes to a PNG file and the
    ''' clipboard; a font name is copied and added, and the font admin rewrites Font.xml.
    ''' </summary>
    <Fact>
    Public Sub Thumbnail_And_Fonts()
        Dim sA = Path.Combine(m_sRoot, "A")
        ' Six parts at five to a row make two rows.
        For i = 1 To 6
            WriteOasx(Path.Combine(sA, i & ".oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        Next
        Dim frm = Palette()
        ShowFolder(frm, sA)
        Dim sPng = Path.Combine(m_sRoot, "..", "thumb.png")
        AddinHost.Answering(Sub() frm.tsbtnBuildThumbnail.PerformClick(),
                            Function(f)
                                Dim dlg = CType(f, ATSPfrmBuildThumbnail)
                                ' Both outputs are turned on, so the one thumbnail goes to the
                                ' clipboard and to the file.
                                dlg.ckbxClipboard.Checked = True
                                dlg.ckbxFile.Checked = True
                                ' The file name comes from a save dialog opened inside the
                                ' thumbnail dialog, so a nested Answering answers it.
                                AddinHost.Answering(Sub() dlg.btnSetFileName.PerformClick(), Function(d) AddinHost.Choosing(d, sPng))
                                dlg.btnOK.PerformClick()
                                Return DialogResult.OK
                            End Function)
        Assert.Equal("サムネイルを作成しました。", frm.tsslMessage.Text)
        Using img As New Bitmap(sPng), clip As New Bitmap(CType(Clipboard.GetData("PNG"), MemoryStream))
            ' 344 is 4 + 5 × (64 + 4) and 140 is 4 + 2 × (64 + 4): five 64px cells a row and two
            ' rows, with a 4px gap.
            Assert.Equal(New Size(344, 140), img.Size)
            Assert.Equal(img.Size, clip.Size)
            ' (2, 2) lies in the outer margin, which is white.
            Assert.Equal(Color.White.ToArgb(), img.GetPixel(2, 2).ToArgb())
            ' (36, 104) is the middle of the first cell in the second row, where the sixth part's
            ' image must be drawn.
            Assert.NotEqual(Color.White.ToArgb(), img.GetPixel(4 + 32, 4 + 68 + 32).ToArgb())
        End Using

        ' Font.xml sits with the settings, not in the data folder.
        Dim sFontXml = Path.Combine(m_sDataPath, "Font.xml")
        ' Reads the "name" attribute of each Font element under the root, in file order.
        Dim fonts = Function() XDocument.Load(sFontXml).Root.Elements("Font").Select(Function(e) e.Attribute("name").Value).ToArray()
        frm.tscbxFont.Text = "MS ゴシック"
        frm.tsbtnCopyFont.PerformClick()
        Assert.Equal("MS ゴシック", Clipboard.GetText())
        frm.tsbtnAddFont.PerformClick()
        Assert.Contains("MS ゴシック", fonts())
        Dim sInstalled As String = Nothing
        AddinHost.Answering(Sub() frm.tsbtnSettingsFontAdmin.PerformClick(),
                            Function(f)
                                Dim dlg = CType(f, ATSPfrmFont)
                                ' The first installed font is added to the used list and MS ゴシック
                                ' is removed before OK.
                                dlg.lbxFontInstalled.SelectedIndex = 0
                                sInstalled = CStr(dlg.lbxFontInstalled.SelectedItem)
                                dlg.btnFontAdd.PerformClick()
                                dlg.lbxFontUse.SelectedItem = "MS ゴシック"
                                dlg.btnFontRemove.PerformClick()
                                dlg.btnOK.PerformClick()
                                Return DialogResult.OK
                            End Function)
        ' After the admin's OK, Font.xml lists only the font that was added.
        Assert.Equal({sInstalled}, fonts())
        ' The toolbar's font list follows Font.xml.
        Assert.Equal({sInstalled}, frm.tscbxFont.Items.Cast(Of String).ToArray())
    End Sub

    Private Function Setting(ByVal sName As String) As String
        ' A fresh settings object reads the file each time, so it sees what the palette saved, not
        ' a cached value.
        Return New evnobexSettings(Path.Combine(m_sDataPath, "SystemSettingsAutoShape.xml")).GetValue(sName)
    End Function

    ''' <summary>
    ''' Folders: refresh with the root shown (three parts), a new folder renamed through its label,
    ''' set as My Folder and deleted; folders made and removed outside show in the tree; another
    ''' data folder is chosen.
    ''' </summary>
    <Fact>
    Public Sub Folders_RefreshNewRenameMyFolderDelete_OutsideChanges_DataFolder()
        For Each sName In {"a", "b", "c"}
            WriteOasx(Path.Combine(m_sRoot, sName & ".oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        Next
        Dim frm = Palette()
        ' With no node selected, folders made, renamed and deleted on disk show in the tree.
        FolderMadeRenamedDeleted(m_sRoot, Function(s) FindNode(frm.tvFolder.Nodes(1), s) IsNot Nothing)
        ShowFolder(frm, m_sRoot)
        ' The root holds the three parts written above.
        Assert.Equal("3個の図形があります。", frm.tsslMessage.Text)
        ' After the refresh rebuilds the tree, the root node still shows the data folder.
        frm.tsbtnRenewFolder.PerformClick()
        Assert.Equal(m_sRoot, frm.tvFolder.Nodes(1).Tag)

        ShowFolder(frm, m_sRoot)
        ' The new folder is made under the selected node and selected, with its label edit
        ' started.
        frm.tsbtnFolderOperNew.PerformClick()
        Dim sNew = Path.Combine(m_sRoot, "新しいフォルダー")
        Assert.True(Directory.Exists(sNew))
        Assert.True(WaitFor(Function() FindNode(frm.tvFolder.Nodes(1), sNew) IsNot Nothing))
        Dim node = FindNode(frm.tvFolder.Nodes(1), sNew)
        Assert.Same(node, frm.tvFolder.SelectedNode)
        ' Ends the edit the button started, cancelling it, so the rename below is the only one
        ' applied.
        node.EndEdit(True)
        Dim sRenamed = Path.Combine(m_sRoot, "部品")
        ' OnAfterLabelEdit is raised with the label 部品, which the palette turns into a rename on
        ' disk.
        GetType(TreeView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.tvFolder, {New NodeLabelEditEventArgs(node, "部品")})
        Assert.True(Directory.Exists(sRenamed))
        ' The node's Tag follows the rename only once the watcher's event has run.
        Assert.True(WaitFor(Function() CStr(node.Tag) = sRenamed))
        Assert.Equal("部品", node.Text)

        ' The selected folder is saved as MyFolder.
        frm.tsbtnFolderMyFolderSetting.PerformClick()
        Assert.Equal(sRenamed, Setting("MyFolder"))
        frm.tsbtnShowWhiteBoard.PerformClick()
        ' From the whiteboard, the MyFolder button selects that same node again.
        frm.tsbtnMyFolder.PerformClick()
        Assert.Same(node, frm.tvFolder.SelectedNode)
        ' The folder delete asks for confirmation; Yes removes it from disk and its node from the
        ' tree.
        AddinHost.Answering(Sub() frm.tsbtnFolderOperDelete.PerformClick(), Function(f) DialogResult.Yes)
        Assert.False(Directory.Exists(sRenamed))
        Assert.True(WaitFor(Function() FindNode(frm.tvFolder.Nodes(1), sRenamed) Is Nothing))

        Dim sOutside = Path.Combine(m_sRoot, "外")
        Directory.CreateDirectory(sOutside)
        Assert.True(WaitFor(Function() FindNode(frm.tvFolder.Nodes(1), sOutside) IsNot Nothing))
        Directory.Delete(sOutside)
        Assert.True(WaitFor(Function() FindNode(frm.tvFolder.Nodes(1), sOutside) Is Nothing))

        ' Other lies beside Data under the GUID folder, so Dispose deletes it; X checks that the
        ' new root's subfolders are listed.
        Dim sOther = Path.Combine(Path.GetDirectoryName(m_sRoot), "Other")
        Directory.CreateDirectory(Path.Combine(sOther, "X"))
        ShowFolder(frm, m_sRoot)
        ' The base-folder job opens a folder browser, which Choosing fills with Other.
        AddinHost.Answering(Sub() frm.tsbtnSettingsBaseFolder.PerformClick(), Function(f) AddinHost.Choosing(f, sOther))
        Assert.Equal(sOther, Setting("DataFolder"))
        ' The setting and the root node both switch to Other.
        Assert.Equal(sOther, frm.tvFolder.Nodes(1).Tag)
        Assert.NotNull(FindNode(frm.tvFolder.Nodes(1), Path.Combine(sOther, "X")))

        ' The data folder renamed outside: the setting, the root node and its parts list follow.
        WriteOasx(Path.Combine(sOther, "d.oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        ' Renaming the data folder on disk must be followed by the setting, the root node's text
        ' and its parts list.
        Directory.Move(sOther, sOther & "2")
        Assert.True(WaitFor(Function() Setting("DataFolder") = sOther & "2"))
        Assert.Equal("Other2", frm.tvFolder.Nodes(1).Text)
        ShowFolder(frm, sOther & "2")
        Assert.Equal("1個の図形があります。", frm.tsslMessage.Text)
    End Sub

    ''' <summary>
    ''' As "プレイヤー": registering the selected shapes straight into a folder is refused (its
    ''' buttons are off and the job itself says so, writing nothing), and saving a whiteboard part
    ''' as .oasx stays off on the toolbar and in the menu.
    ''' </summary>
    <Fact>
    Public Sub Player_FolderRegisterAndSaveAsOasx_Refused()
        Dim sA = Path.Combine(m_sRoot, "A")
        WriteOasx(Path.Combine(sA, "maru.oasx"), MsoAutoShapeType.msoShapeOval, "丸")
        Dim ws = AddinHost.NewSheet()
        ws.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, 0, 0, 30, 30).Select()
        Dim frm = Palette()
        ShowFolder(frm, sA)
        ' As the player, registering into a folder is off on the toolbar.
        Assert.False(frm.tsbtnFromClipboard.Enabled)
        ' The context menu is shown before its item is checked, then closed.
        frm.cmsFolderOper.Show(frm, Point.Empty)
        Assert.False(frm.tsmiPasteFromClipboard2.Enabled)
        frm.cmsFolderOper.Close()
        ' The disabled button's Click is raised through ToolStripItem's protected OnClick, which
        ' runs the job despite the disabled state; it must refuse with exactly one message.
        Dim lstSeen = AddinHost.Answering(Sub() GetType(ToolStripItem).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.tsbtnFromClipboard, {EventArgs.Empty}))
        Assert.Equal({"この機能はプレイヤーでは使用できません。"}, lstSeen.ToArray())
        ' The only part under the data folder is the one written above, so the refused job wrote
        ' nothing.
        Assert.Equal({Path.Combine(sA, "maru.oasx")}, Directory.GetFiles(m_sRoot, "*.oasx", SearchOption.AllDirectories))

        frm.tsbtnShowWhiteBoard.PerformClick()
        frm.dgvImage.CurrentCell = frm.dgvImage(0, 0)
        ' Registering into the whiteboard is still allowed as the player.
        frm.tsbtnFromClipboard.PerformClick()
        Assert.NotNull(Slot(frm, 0))
        ' Saving a whiteboard part as a file stays off on the toolbar and in the image menu.
        Assert.False(frm.tsbtnSave.Enabled)
        frm.cmsImageOper.Show(frm, Point.Empty)
        Assert.False(frm.tsmiSaveAutoShape.Enabled)
        frm.cmsImageOper.Close()
    End Sub

    ''' <summary>
    ''' A part always keeps one Tag: clearing its properties' tags, or removing its only tag from
    ''' the folder, leaves one empty Tag, which a tag added later replaces.
    ''' </summary>
    <Fact>
    Public Sub Tags_AtLeastOneKept()
        ' maru has two tags and kaku has one, so clearing and removing each reach the no-tags case
        ' by a different job.
        Dim sMaru = Path.Combine(m_sRoot, "maru.oasx"), sKaku = Path.Combine(m_sRoot, "kaku.oasx")
        WriteOasx(sMaru, MsoAutoShapeType.msoShapeOval, "丸", "赤")
        WriteOasx(sKaku, MsoAutoShapeType.msoShapeRectangle, "四角")
        Dim frm = Palette()
        ShowFolder(frm, m_sRoot)
        PickPart(frm, sMaru)
        AddinHost.Answering(Sub() frm.tsbtnTagEdit.PerformClick(), Function(f)
                                                                     Dim dlg = CType(f, ATSPfrmSaveAsOasx)
                                                                     ' Clearing every tag in the properties still saves
                                                                     ' one empty Tag.
                                                                     dlg.btnClearTag.PerformClick()
                                                                     dlg.btnOK.PerformClick()
                                                                     Return DialogResult.OK
                                                                 End Function)
        Assert.Equal({""}, Tags(sMaru))
        ' Runs one folder-wide tag job on the folder shown, the data root, confirming with Yes and
        ' leaving the tag dialog open, as in the tag-search test.
        Dim folderTag = Sub(sTag As String, button As Func(Of ATSPfrmTagEditFolder, Button))
                            AddinHost.Answering(Sub() frm.tsbtnFolderTagEdit.PerformClick(),
                                                Function(f)
                                                    Dim dlg = CType(f, ATSPfrmTagEditFolder)
                                                    dlg.cbxTag.Text = sTag
                                                    AddinHost.Answering(Sub() button(dlg).PerformClick(), Function(m) If(m Is dlg, DialogResult.None, DialogResult.Yes))
                                                    Return DialogResult.OK
                                                End Function)
                        End Sub
        ' kaku's only tag is removed, so one empty Tag is left.
        folderTag("四角", Function(dlg) dlg.btnRemoveTagAllFiles)
        Assert.Equal({""}, Tags(sKaku))
        ' The added tag replaces the empty Tag in both parts instead of going after it.
        folderTag("新", Function(dlg) dlg.btnAddTagAllFiles)
        Assert.Equal({"新"}, Tags(sKaku))
        Assert.Equal({"新"}, Tags(sMaru))
    End Sub

    ''' <summary>
    ''' A whiteboard file that does not decrypt gives 20 empty slots; closing writes one that the
    ''' next window restores.
    ''' </summary>
    <Fact>
    Public Sub Whiteboard_Undecryptable_StartsEmptyAndIsRewritten()
        ' Base64 of plain XML, written to the whiteboard file, which the palette does not decrypt.
        File.WriteAllText(Path.Combine(m_sDataPath, "ExcelWhiteboardAutoShape"), Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("<DOC><AutoShape/></DOC>")))
        Dim ws = AddinHost.NewSheet()
        ws.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, 0, 0, 30, 30).Select()
        Dim frm = Palette()
        frm.tsbtnShowWhiteBoard.PerformClick()
        ' Four rows of five give 20 slots, all empty.
        Assert.Equal(4, frm.dgvImage.RowCount)
        Assert.All(Enumerable.Range(0, 20), Sub(n) Assert.Null(Slot(frm, n)))
        ' Column 2 of row 3 is slot 17, where the oval is registered.
        frm.dgvImage.CurrentCell = frm.dgvImage(2, 3)
        frm.tsbtnFromClipboard.PerformClick()
        frm.Close()
        frm = Palette()
        frm.tsbtnShowWhiteBoard.PerformClick()
        ' The whiteboard rewritten on close restores the oval in slot 17.
        Assert.Equal("9", PartTypes(Slot(frm, 17)))
    End Sub

End Class
