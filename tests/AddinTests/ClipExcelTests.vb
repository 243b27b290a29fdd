Imports System.Drawing
Imports System.Reflection
Imports System.Xml

''' <summary>
''' ClipExcel (シート部品) as a user without its licence meets it: the window runs as プレイヤー, opened
''' by the ribbon's button and driven through its own controls, the sheet and the clipboard.
''' </summary>
Public Class ClipExcelTests

#Region "helpers"
    Private Shared ReadOnly Property WhiteboardFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel", "ExcelWhiteboardClipExcel")
        End Get
    End Property

    Private Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel", "SystemSettingsClipExcel.xml")
        End Get
    End Property

    ''' <summary>Lets the window handle what is queued (Shown, the folder watcher's events).</summary>
    Private Shared Sub Pump(Optional ByVal ms As Integer = 200)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Function OpenClipExcel() As CLEXfrmClipExcel
        AddinHost.Click(AddinHost.Ribbon.btnWeClipExcel)
        Pump()
        Return Application.OpenForms.OfType(Of CLEXfrmClipExcel)().Single()
    End Function

    Private Shared Sub RaiseOn(ByVal ctl As Object, ByVal sOn As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(sOn, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The Del key on a grid row as .NET's DataGridView handles it: UserDeletingRow, which may cancel,
    ''' then the row's removal and UserDeletedRow (Mono's removes the row without these events).
    ''' </summary>
    Private Shared Sub DelKey(ByVal dgv As DataGridView, ByVal row As DataGridViewRow)
        Dim e As New DataGridViewRowCancelEventArgs(row)
        RaiseOn(dgv, "OnUserDeletingRow", e)
        If e.Cancel Then Return
        dgv.Rows.Remove(row)
        RaiseOn(dgv, "OnUserDeletedRow", New DataGridViewRowEventArgs(row))
    End Sub

    Private Shared Function Node(ByVal frm As CLEXfrmClipExcel, ByVal sFolder As String) As TreeNode
        Dim find As Func(Of TreeNode, TreeNode) = Nothing
        find = Function(n) If(CStr(n.Tag) = sFolder, n, n.Nodes.Cast(Of TreeNode)().Select(find).FirstOrDefault(Function(x) x IsNot Nothing))
        Return find(frm.tvFolder.Nodes(1))
    End Function

    Private Shared Function Names(ByVal frm As CLEXfrmClipExcel) As String()
        Return frm.dgvParts.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
    End Function

    ''' <summary>A part file as another user's ClipExcel saves it, made from cells Excel copied.</summary>
    Private Shared Sub WritePart(ByVal sFile As String, ByVal rng As Excel.Range, ByVal sName As String, ParamArray tags() As String)
        rng.Copy()
        Dim dobj As IDataObject = Clipboard.GetDataObject()
        AddinHost.App.CutCopyMode = False
        Dim doc As New XmlDocument()
        Dim part As XmlElement = doc.AppendChild(doc.CreateElement("DOC")).AppendChild(doc.CreateElement("Spreadsheet"))
        part.SetAttribute("value", Convert.ToBase64String(CType(dobj.GetData("XML Spreadsheet"), MemoryStream).ToArray()))
        part.SetAttribute("image", Convert.ToBase64String(CType(dobj.GetData("PNG"), MemoryStream).ToArray()))
        part.SetAttribute("name", sName)
        part.SetAttribute("notice", "")
        Dim sizes As XmlElement = part.AppendChild(doc.CreateElement("CELL_SIZE"))
        For i As Integer = 1 To rng.Rows.Count
            sizes.AppendChild(doc.CreateElement("ROW")).Attributes.Append(doc.CreateAttribute("value")).Value = CStr(rng.Rows(i).RowHeight)
        Next
        For i As Integer = 1 To rng.Columns.Count
            sizes.AppendChild(doc.CreateElement("COL")).Attributes.Append(doc.CreateAttribute("value")).Value = CStr(rng.Columns(i).ColumnWidth)
        Next
        For Each sTag In tags
            part.AppendChild(doc.CreateElement("Tag")).Attributes.Append(doc.CreateAttribute("value")).Value = sTag
        Next
        doc.Save(sFile)
    End Sub

    Private Shared Function PartOf(ByVal sFile As String) As XmlElement
        Dim doc As New XmlDocument()
        doc.Load(sFile)
        Return CType(doc.DocumentElement.SelectSingleNode("Spreadsheet"), XmlElement)
    End Function

    ''' <summary>A fresh sheet holding 品名/1,200 over 合計, A wide and row 2 high, A1:B2 selected.</summary>
    Private Shared Function SheetWithBlock() As Excel.Worksheet
        Dim ws = AddinHost.NewSheet()
        ws.Range("A1").Value2 = "品名"
        ws.Range("B1").Value2 = 1200.0
        ws.Range("B1").NumberFormat = "#,##0"
        ws.Range("A2").Value2 = "合計"
        ws.Columns(1).ColumnWidth = 20.0
        ws.Rows(2).RowHeight = 30.0
        ws.Range("A1:B2").Select()
        Return ws
    End Function

    ''' <summary>A new folder under the data folder (as the window's settings file names it).</summary>
    Private Shared Function NewFolder(ByVal sName As String) As String
        If Not File.Exists(SettingsFile) Then OpenClipExcel().Close()
        Dim settings As New XmlDocument()
        settings.Load(SettingsFile)
        Dim sRoot = CType(settings.DocumentElement.SelectSingleNode("DataFolder"), XmlElement).GetAttribute("value").Replace("\"c, Path.DirectorySeparatorChar)
        Return Directory.CreateDirectory(Path.Combine(sRoot, sName & "_" & Guid.NewGuid().ToString("N").Substring(0, 6))).FullName
    End Function
#End Region

    ''' <summary>
    ''' Load makes the settings file and shows the data folder; a selected block is registered on the
    ''' whiteboard from the clipboard, named in the grid, pasted to a sheet with and without its sizes,
    ''' saved as PNG; Close saves the whiteboard encrypted and the next window restores it.
    ''' </summary>
    <Fact>
    Public Sub Whiteboard_RegisterNamePasteImage_SurvivesReopening()
        File.Delete(WhiteboardFile)
        Dim ws = SheetWithBlock()
        Dim frm = OpenClipExcel()
        Try
            Assert.Equal("Excelシート部品管理 - プレイヤー", frm.Text)
            Assert.True(File.Exists(SettingsFile))
            Assert.True(Directory.Exists(CStr(frm.tvFolder.Nodes(1).Tag)))
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            frm.tsbtnFromClipboard.PerformClick()
            Assert.Equal(1, frm.dgvParts.Rows.Count)
            Assert.Equal(0, CInt(AddinHost.App.CutCopyMode))
            Dim book As New XmlDocument()
            book.Load(CType(Clipboard.GetData("XML Spreadsheet"), MemoryStream))
            Dim ns As New XmlNamespaceManager(book.NameTable)
            ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
            Assert.Equal({"108.75", "30"}, {book.SelectSingleNode("//ss:Column/@ss:Width", ns).Value, book.SelectSingleNode("//ss:Row[2]/@ss:Height", ns).Value})
            Assert.DoesNotContain("品名", File.ReadAllText(WhiteboardFile))
            frm.dgvParts.Rows(0).Cells(1).Value = "見積表"
            frm.dgvParts.CurrentCell = frm.dgvParts.Rows(0).Cells(0)

            Dim ws2 = AddinHost.NewSheet()
            ws2.Range("D5").Select()
            frm.tsbtnSetClipboard.PerformClick()
            Assert.False(frm.Visible)
            Application.OpenForms.OfType(Of CLEXfrmPasteToSheet)().Single().btnOK.PerformClick()
            Assert.Equal({"品名", "合計"}, {ws2.Range("D5").Value2, ws2.Range("D6").Value2})
            Assert.Equal("1,200", ws2.Range("E5").Text)
            Assert.Equal({20.0, 30.0}, {CDbl(ws2.Columns(4).ColumnWidth), CDbl(ws2.Rows(6).RowHeight)})
            Assert.True(AddinHost.App.ScreenUpdating)

            Dim ws3 = AddinHost.NewSheet()
            ws3.Range("B2").Select()
            frm.tsbtnSetClipboard.PerformClick()
            Dim paste = Application.OpenForms.OfType(Of CLEXfrmPasteToSheet)().Single()
            paste.ckbxNotResize.Checked = True
            paste.btnOK.PerformClick()
            Assert.Equal("合計", ws3.Range("B3").Value2)
            Assert.Equal(ws3.StandardWidth, CDbl(ws3.Columns(2).ColumnWidth))

            Dim sPng = Path.Combine(Path.GetTempPath(), "clex_" & Guid.NewGuid().ToString("N") & ".png")
            AddinHost.Answering(Sub() frm.tsbtnSaveAsImage.PerformClick(), Function(f) AddinHost.Choosing(f, sPng))
            Using img = Image.FromFile(sPng)
                Assert.Equal(frm.pbxImage1.Image.Size, img.Size)
                Assert.Equal(CInt(20 * 7 + 5 + ws.StandardWidth * 7 + 5), img.Width)
            End Using
            File.Delete(sPng)
        Finally
            frm.Close()
        End Try

        frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            Assert.Equal({"見積表"}, Names(frm))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A folder's parts: listed from their .ssx files, the notice typed in the grid and the
    ''' properties dialog (name, tags) rewrite the file; a part is added to the whiteboard, its file
    ''' copied and cut into another folder, and deleted.
    ''' </summary>
    <Fact>
    Public Sub FolderParts_EditPropertiesAddToWhiteboardCopyCutDelete()
        Dim ws = SheetWithBlock()
        Dim sA = NewFolder("A"), sB = NewFolder("B")
        Dim sPart = Path.Combine(sA, "p1.ssx")
        WritePart(sPart, ws.Range("A1:B2"), "部品1", "請求")
        File.Delete(WhiteboardFile)
        Dim frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = Node(frm, sA)
            Assert.Equal({"部品1"}, Names(frm))
            Assert.Equal("p1.ssx", frm.dgvParts.Rows(0).Cells(3).Value)

            frm.dgvParts.Rows(0).Cells(2).Value = "月次"
            Assert.Equal("月次", PartOf(sPart).GetAttribute("notice"))

            AddinHost.Answering(Sub() frm.tsbtnTagEdit.PerformClick(),
                                Function(f)
                                    Dim dlg = CType(f, CLEXfrmSaveParats)
                                    dlg.txbPartsName.Text = "部品1改"
                                    dlg.dgvTag.Rows.Add("見積")
                                    Return DialogResult.OK
                                End Function)
            Assert.Equal("部品1改", PartOf(sPart).GetAttribute("name"))
            Assert.Equal({"請求", "見積"}, PartOf(sPart).SelectNodes("Tag").Cast(Of XmlElement)().Select(Function(t) t.GetAttribute("value")).ToArray())
            Assert.Equal({"部品1改"}, Names(frm))

            frm.tsmiPasteFromFile.PerformClick()
            frm.tsbtnFileCopy.PerformClick()
            frm.tvFolder.SelectedNode = Node(frm, sB)
            frm.tsbtnFilePaste.PerformClick()
            Assert.True(File.Exists(sPart))
            Assert.Equal({"部品1改"}, Names(frm))

            frm.tvFolder.SelectedNode = Node(frm, sA)
            frm.tsbtnFileCut.PerformClick()
            frm.tvFolder.SelectedNode = Node(frm, sB)
            Dim lstAsked = AddinHost.Answering(Sub() frm.tsbtnFilePaste.PerformClick(), Function(f) DialogResult.Yes)
            Assert.Single(lstAsked)
            Assert.False(File.Exists(sPart))

            AddinHost.Answering(Sub() frm.tsbtnDeleteAutoShape.PerformClick(), Function(f) DialogResult.Yes)
            Assert.Empty(Directory.GetFiles(sB))
            Assert.Empty(Names(frm))

            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            Assert.Equal({"部品1改"}, Names(frm))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Tag search over the .ssx files under the selected folder (subfolders too): the hits are
    ''' checked all, none and inverted, the checked ones added to the whiteboard, and a hit pasted
    ''' to the sheet at the active cell.
    ''' </summary>
    <Fact>
    Public Sub TagSearch_ChecksAddsToWhiteboardAndPastes()
        Dim ws = SheetWithBlock()
        Dim sFolder = NewFolder("S")
        Directory.CreateDirectory(Path.Combine(sFolder, "sub"))
        WritePart(Path.Combine(sFolder, "a.ssx"), ws.Range("A1:B2"), "請求書", "請求", "月次")
        WritePart(Path.Combine(sFolder, "sub", "b.ssx"), ws.Range("A1:A1"), "請求一覧", "請求一覧")
        WritePart(Path.Combine(sFolder, "c.ssx"), ws.Range("B1:B1"), "納品書", "納品")
        ' a.ssx also holds 納品書, before 請求書: the hit pasted is the part that matched.
        Dim docA As New XmlDocument(), docC As New XmlDocument()
        docA.Load(Path.Combine(sFolder, "a.ssx"))
        docC.Load(Path.Combine(sFolder, "c.ssx"))
        docA.DocumentElement.PrependChild(docA.ImportNode(docC.DocumentElement.FirstChild, True))
        docA.Save(Path.Combine(sFolder, "a.ssx"))
        File.Delete(WhiteboardFile)
        Dim frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = Node(frm, sFolder)
            frm.tsbtnSearchOasx.PerformClick()
            Dim search = Application.OpenForms.OfType(Of CLEXfrmSearchFile)().Single()
            Try
                Assert.False(frm.Visible)
                Assert.Equal(sFolder, search.txbFolderName.Text)
                search.txbTagWord.Text = "請求"
                search.btnSearch.PerformClick()
                Dim rows = search.dgvSearchResult.Rows.Cast(Of DataGridViewRow)()
                Assert.Equal({"請求一覧", "請求書"}, rows.Select(Function(r) CStr(r.Cells(1).Value)).OrderBy(Function(s) s).ToArray())
                Dim checks = Function() rows.Select(Function(r) CBool(If(r.Cells(0).Value, False))).ToArray()
                RaiseOn(search.pbxCheckAll, "OnClick", EventArgs.Empty)
                Assert.Equal({True, True}, checks())
                RaiseOn(search.pbxUnCheckAll, "OnClick", EventArgs.Empty)
                Assert.Equal({False, False}, checks())
                search.dgvSearchResult.Rows(0).Cells(0).Value = True
                RaiseOn(search.pbxReverseAll, "OnClick", EventArgs.Empty)
                Assert.Equal({False, True}, checks())
                search.btnAdd.PerformClick()

                Dim ws2 = AddinHost.NewSheet()
                ws2.Range("C3").Select()
                Dim hit = rows.First(Function(r) CStr(r.Cells(1).Value) = "請求書")
                search.dgvSearchResult.CurrentCell = hit.Cells(1)
                search.btnToClipboard.PerformClick()
                Assert.Equal({"品名", "合計"}, {ws2.Range("C3").Value2, ws2.Range("C4").Value2})
                Assert.Equal(1200.0, ws2.Range("D3").Value2)
                Assert.Equal(20.0, CDbl(ws2.Columns(3).ColumnWidth))

                frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
                Assert.Equal({CStr(rows(1).Cells(1).Value)}, Names(frm))
            Finally
                search.Close()
            End Try
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Folders: the tree is rebuilt from disk; a new folder appears in it and is renamed by its label; My Folder is set and
    ''' shown; a folder made or removed on disk shows in the tree; a folder is deleted; the data folder
    ''' is changed through the settings button and the tree follows.
    ''' </summary>
    <Fact>
    Public Sub Folders_NewRenameMyFolderDeleteDataFolder_TreeFollowsDisk()
        Dim sParent = NewFolder("F")
        Dim frm = OpenClipExcel()
        Dim sRoot = CStr(frm.tvFolder.Nodes(1).Tag)
        Try
            ' With no node selected, folders made, renamed and deleted on disk show in the tree.
            FolderMadeRenamedDeleted(sParent, Function(s) Node(frm, s) IsNot Nothing)

            frm.tsbtnRenewFolder.PerformClick()
            frm.tvFolder.SelectedNode = Node(frm, sParent)
            frm.tsbtnFolderOperNew.PerformClick()
            Dim sNew = Path.Combine(sParent, "新しいフォルダー")
            WaitFor(Function() Node(frm, sNew) IsNot Nothing)
            Assert.True(Directory.Exists(sNew))
            Assert.Same(Node(frm, sNew), frm.tvFolder.SelectedNode)
            Assert.True(frm.tvFolder.SelectedNode.IsEditing)

            RaiseOn(frm.tvFolder, "OnAfterLabelEdit", New NodeLabelEditEventArgs(frm.tvFolder.SelectedNode, "帳票"))
            Dim sRenamed = Path.Combine(sParent, "帳票")
            WaitFor(Function() Node(frm, sRenamed) IsNot Nothing)
            Assert.True(Directory.Exists(sRenamed))
            Assert.NotNull(Node(frm, sRenamed))
            Assert.Null(Node(frm, sNew))

            frm.tvFolder.SelectedNode = Node(frm, sRenamed)
            frm.tsbtnFolderMyFolderSetting.PerformClick()
            Dim settings As New XmlDocument()
            settings.Load(SettingsFile)
            Assert.Equal(sRenamed, CType(settings.DocumentElement.SelectSingleNode("MyFolder"), XmlElement).GetAttribute("value"))
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            frm.tsbtnMyFolder.PerformClick()
            Assert.Equal(sRenamed, CStr(frm.tvFolder.SelectedNode.Tag))
            frm.tsbtnRenewFolder.PerformClick()
            frm.tsbtnMyFolder.PerformClick()
            Assert.Same(Node(frm, sRenamed), frm.tvFolder.SelectedNode)

            Dim sOutside = Directory.CreateDirectory(Path.Combine(sParent, "外部")).FullName
            WaitFor(Function() Node(frm, sOutside) IsNot Nothing)
            Assert.NotNull(Node(frm, sOutside))
            Directory.Delete(sOutside)
            WaitFor(Function() Node(frm, sOutside) Is Nothing)
            Assert.Null(Node(frm, sOutside))

            frm.tvFolder.SelectedNode = Node(frm, sRenamed)
            AddinHost.Answering(Sub() frm.tsbtnFolderOperDelete.PerformClick(), Function(f) DialogResult.Yes)
            WaitFor(Function() Node(frm, sRenamed) Is Nothing)
            Assert.False(Directory.Exists(sRenamed))
            Assert.Null(Node(frm, sRenamed))

            AddinHost.Answering(Sub() frm.tsbtnSettingsBaseFolder.PerformClick(),
                                Function(f) AddinHost.Choosing(f, sParent))
            Assert.Equal(sParent, CStr(frm.tvFolder.Nodes(1).Tag))
            settings.Load(SettingsFile)
            Assert.Equal(sParent, CType(settings.DocumentElement.SelectSingleNode("DataFolder"), XmlElement).GetAttribute("value"))
        Finally
            AddinHost.Answering(Sub() frm.tsbtnSettingsBaseFolder.PerformClick(),
                                Function(f) AddinHost.Choosing(f, sRoot))
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The player's limits: 20 parts on the whiteboard (from the clipboard or from a folder), no
    ''' registering into a folder, no saving as a part file. A row removed with the Del key leaves the
    ''' whiteboard in step with the grid, so one more part fits and the saved whiteboard holds 20.
    ''' </summary>
    <Fact>
    Public Sub Player_TwentyOnWhiteboard_NoFolderRegistering_NoPartFile()
        Dim ws = SheetWithBlock()
        Dim sFolder = NewFolder("P")
        WritePart(Path.Combine(sFolder, "p.ssx"), ws.Range("A1:B2"), "部品", "部品")
        Const LIMIT As String = "プレイヤーでのホワイトボードへの登録は20個までです。"
        Const PLAYER As String = "この機能はプレイヤーでは使用できません。"
        File.Delete(WhiteboardFile)
        Dim frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            For i As Integer = 1 To 20
                frm.tsbtnFromClipboard.PerformClick()
            Next
            Assert.Equal({LIMIT}, AddinHost.Answering(Sub() frm.tsbtnFromClipboard.PerformClick()).ToArray())
            Assert.Equal(20, frm.dgvParts.Rows.Count)

            DelKey(frm.dgvParts, frm.dgvParts.Rows(3))
            Assert.Equal(19, frm.dgvParts.Rows.Count)
            Assert.Empty(AddinHost.Answering(Sub() frm.tsbtnFromClipboard.PerformClick()))
            Assert.Equal(20, frm.dgvParts.Rows.Count)
            Assert.False(frm.tsbtnSave.Enabled)
            Assert.Equal({PLAYER}, AddinHost.Answering(Sub() frm.tsmiSaveParts.PerformClick()).ToArray())

            frm.tvFolder.SelectedNode = Node(frm, sFolder)
            Assert.Equal({LIMIT}, AddinHost.Answering(Sub() frm.tsmiPasteFromFile.PerformClick()).ToArray())
            Assert.False(frm.tsbtnFromClipboard.Enabled)
            Assert.Equal({PLAYER}, AddinHost.Answering(Sub() frm.tsmiFromClipboard2.PerformClick()).ToArray())
            Assert.Single(Directory.GetFiles(sFolder))
        Finally
            frm.Close()
        End Try
        frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            Assert.Equal(20, frm.dgvParts.Rows.Count)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A whiteboard file that does not decrypt opens as an empty whiteboard that works; a .ssx that is
    ''' not well formed is left out of the folder's list and of the tag search.
    ''' </summary>
    <Fact>
    Public Sub UnreadableWhiteboard_AndMalformedPartFile_AreLeftOut()
        Dim ws = SheetWithBlock()
        Dim sFolder = NewFolder("X")
        WritePart(Path.Combine(sFolder, "good.ssx"), ws.Range("A1:B2"), "良品", "検品")
        File.WriteAllText(Path.Combine(sFolder, "bad.ssx"), "<DOC><Spreadsheet name=""壊れ"" value=")
        File.WriteAllText(WhiteboardFile, "暗号ではない")
        Dim frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            Assert.Empty(Names(frm))
            frm.tsbtnFromClipboard.PerformClick()
            Assert.Equal(1, frm.dgvParts.Rows.Count)

            frm.tvFolder.SelectedNode = Node(frm, sFolder)
            Assert.Equal({"良品"}, Names(frm))
            frm.tsbtnSearchOasx.PerformClick()
            Dim search = Application.OpenForms.OfType(Of CLEXfrmSearchFile)().Single()
            search.txbTagWord.Text = "検"
            search.btnSearch.PerformClick()
            Assert.Equal({"良品"}, search.dgvSearchResult.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray())
            search.Close()
        Finally
            frm.Close()
        End Try
        frm = OpenClipExcel()
        Try
            frm.tvFolder.SelectedNode = frm.tvFolder.Nodes(0)
            Assert.Equal(1, frm.dgvParts.Rows.Count)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
