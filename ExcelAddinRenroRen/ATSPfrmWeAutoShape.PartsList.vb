' Maintains the parts-list side of the shape form: a folder tree whose first node is an in-memory
' whiteboard and whose second node is the data folder on disk, plus a five-column image grid
' showing the shapes of the selected node. Selecting a node drives RefreshPartsList, which builds
' the grid either from m_lstXmlDocMomentary (the whiteboard, restored from an encrypted file) or
' from the *.oasx files of the selected folder, then resets the toolbar through InitToolButtons.
' Grid cells carry their cAutoShapeInfo in Tag, and the copy, cut, paste, delete and replace
' commands all read the current cell's Tag. Whiteboard entries map to grid cells as row * 5 +
' column, so the list and the grid must keep the same order.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports evnobex
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

#Region "部品を登録する"

    ''' <summary>
    ''' システムの設定ファイルを作成する
    ''' </summary>
    ''' <remarks>
    ''' 初期設定は、暗号化。
    ''' DataFolder：マイドキュメントの下に作られる部品データを格納するデータフォルダパス。
    ''' </remarks>
    Private Sub InitSystemSettingsFile()
        ' Builds a fresh settings document holding Products, DataFolder and MyFolder entries, each
        ' created and then given its value attribute right after, and writes it to
        ' m_sSysSettingsFile.
        Dim xmlSysSettings As New fendaNix

        xmlSysSettings.CreateElement(xmlSysSettings.ElementRoot, "Products")
        xmlSysSettings.AddAttribute("value", SETTINGS_ENCRYPTED_PRODUCT_XML)

        xmlSysSettings.CreateElement(xmlSysSettings.ElementRoot, "DataFolder")

        ' The data folder is My Documents with SETTINGS_DATAFOLDER appended directly; no separator
        ' is inserted, so the constant has to carry its own leading separator.
        Dim sDataPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        sDataPath &= SETTINGS_DATAFOLDER
        ' The folder is created here so that a later read of DataFolder always points at an
        ' existing directory.
        If Not Directory.Exists(sDataPath) Then
            Directory.CreateDirectory(sDataPath)
        End If
        xmlSysSettings.AddAttribute("value", sDataPath)

        xmlSysSettings.CreateElement(xmlSysSettings.ElementRoot, "MyFolder")
        ' MyFolder starts empty; SetMyFolderFromSettings finds no node for it and falls back to
        ' the data folder node.
        xmlSysSettings.AddAttribute("value", "")

        xmlSysSettings.Save(Me.m_sSysSettingsFile)

    End Sub

    ''' <summary>
    ''' 図形をホワイトボードから復元する
    ''' </summary>
    ''' <remarks>
    ''' ホワイトボードとは、複数のワークシートやブックを跨いで図形の登録や貼付が可能です。
    ''' 復元できない場合は、５列４段のセルを作る。
    ''' </remarks>
    Private Sub RestoreWhiteBoard()
        ' Stays True unless the whiteboard file exists and decrypts with result code 0; in every
        ' other case the fallback below fills the whiteboard with empty slots.
        Dim bSecess As Boolean = True
        If IO.File.Exists(m_sWhiteboardFile) Then
            ' 暗号化されたデータを読みだす
            Dim sReadText As String
            ' The file is read as Shift_JIS text, which must match the encoding used when the
            ' whiteboard is written.
            Dim srd As New StreamReader(m_sWhiteboardFile, Encoding.GetEncoding("shift_jis"))
            sReadText = srd.ReadToEnd
            srd.Close()


            Dim icrypto As ICryptor = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            icrypto.Decrypt(sReadText)
            If icrypto.Result.Code = 0 Then
                ' 復号に成功したので平文を取得
                Dim sPlanText As String = icrypto.SourceTextPlane
                Dim xmlWhiteboard As New fendaNix

                ' 読み出したデータをＸＭＬに読み込む
                xmlWhiteboard.xmlDocument.LoadXml(sPlanText)

                ' Each matching element becomes one whiteboard slot, in document order, so slot
                ' positions match what was saved.
                For Each xmlElem As XmlElement In xmlWhiteboard.ElementRoot.SelectNodes(REGISTRY_ACTIVATE_VALUE)
                    ' The element is imported into its own new document so that each slot holds a
                    ' standalone XmlDocument independent of the loaded whiteboard.
                    Dim xmlAddDoc As New fendaNix
                    Dim xmlChild As XmlElement = xmlAddDoc.xmlDocument.ImportNode(xmlElem, True)
                    xmlAddDoc.ElementRoot.AppendChild(xmlChild)
                    Dim xmlParts As New cAutoShapeInfo
                    ' An element marked disable still takes a slot but gets no document, so it
                    ' shows as an empty cell while later shapes keep their positions.
                    If Not xmlElem.HasAttribute("disable") Then
                        xmlParts.xmlDocAutoShape = xmlAddDoc.xmlDocument
                    End If
                    m_lstXmlDocMomentary.Add(xmlParts)
                Next
                bSecess = False
            End If
        End If
        If bSecess Then
            ' Twenty empty slots give four full rows of five cells in BuildCellsFromMemory.
            For ii As Integer = 1 To 20
                m_lstXmlDocMomentary.Add(New cAutoShapeInfo)
            Next
        End If
    End Sub

    ''' <summary>
    ''' フォーム表示イベント
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub ATSPfrmWeAutoShape_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Assumes exactly one top-level node (the whiteboard) already exists, so the data folder
        ' tree added here becomes Nodes(1), which the rest of the code relies on.
        tsslMessage.Text = ""
        AddNode(tvFolder.Nodes, m_sRootFolder)
        tvFolder.Nodes(1).Expand()
        ' Without the product flag, saving and folder tag editing stay disabled from the first
        ' display.
        If Not m_bProduct Then
            tsbtnSave.Enabled = False
            tsbtnFolderTagEdit.Enabled = False
        End If
        ' Paste is enabled only if the clipboard still holds a file entry put there by ClipFile,
        ' possibly from an earlier session.
        If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
            tsbtnFilePaste.Enabled = False
        Else
            tsbtnFilePaste.Enabled = True
        End If

        ' お気に入りのフォルダからフォルダアイテムをセットする
        SetMyFolderFromSettings()

    End Sub

    ''' <summary>
    ''' お気に入りのフォルダ設定からフォルダアイテムをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMyFolderFromSettings()
        ' When the stored path matches no node under the data folder tree, including the empty
        ' value written by InitSystemSettingsFile, the data folder itself becomes the favourite.
        m_sMyFolder = p_SysSettings.GetValue("MyFolder")
        m_tvNodeMyFolder = SearchTvNode(tvFolder.Nodes(1), m_sMyFolder)
        If m_tvNodeMyFolder Is Nothing Then
            m_sMyFolder = m_sDataPath
            m_tvNodeMyFolder = tvFolder.Nodes(1)
        End If
    End Sub

    ''' <summary>
    ''' データグリッドの列を作る
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetColumns()
        ' Rebuilding the columns each time gives every refresh exactly five image columns, so the
        ' row * 5 + column mapping holds.
        dgvImage.Columns.Clear()
        For ii As Integer = 0 To 4
            Dim imgColumn As New DataGridViewImageColumn
            imgColumn.Name = "Image" & ii
            imgColumn.ValuesAreIcons = False
            ' A blank 100x100 bitmap is the column's image for cells without a value, so empty
            ' cells show blank instead of the grid's missing-image glyph.
            imgColumn.Image = New Bitmap(100, 100)
            imgColumn.ImageLayout = DataGridViewImageCellLayout.Normal
            imgColumn.Description = "イメージ"

            dgvImage.Columns.Add(imgColumn)

        Next

    End Sub

    ''' <summary>
    ''' フォルダツリーを作成する
    ''' </summary>
    ''' <param name="Nodes">追加先のフォルダノードコレクション</param>
    ''' <param name="sFolder">追加するフォルダ</param>
    ''' <remarks></remarks>
    Public Sub AddNode(ByVal Nodes As TreeNodeCollection, ByVal sFolder As String)
        ' For a drive root such as "C:\" GetFileName returns an empty string, so the full path is
        ' used as the node text.
        Dim dirName As String = IO.Path.GetFileName(sFolder)
        If dirName.Length = 0 Then
            dirName = sFolder
        End If
        Dim NewNode As TreeNode = Nodes.Add(dirName)
        NewNode.SelectedImageKey = "ordinary"
        NewNode.ImageKey = "ordinary"
        ' Tag holds the full folder path; LaunchFolder, BuildCellsFromFile and PasteClipFile read
        ' it back.
        NewNode.Tag = sFolder
        ' Recurses into every subfolder, so the whole directory tree is loaded up front.
        Try
            For Each folderName As String _
                    In My.Computer.FileSystem.GetDirectories(sFolder)
                AddNode(NewNode.Nodes, folderName)
            Next
        Catch ex As UnauthorizedAccessException
            ' A folder whose subfolders cannot be listed is dropped from the tree together with
            ' any children already added to it; other exceptions are not caught here.
            NewNode.Remove()
        End Try
    End Sub

    ''' <summary>
    ''' フォルダを右クリックしたときのポップアップメニュー表示
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks>
    ''' まず現在選択されているノードが右クリックされたターゲットノードであることを確認します。
    ''' ボタンが右ならばポップアップメニューを表示します。
    ''' </remarks>
    Private Sub tvFolder_MouseDown(sender As Object, e As MouseEventArgs) Handles tvFolder.MouseDown
        Dim targetNode As TreeNode = tvFolder.GetNodeAt(e.X, e.Y)

        ' The menu opens only when the clicked node is already the selected one, so a right-click
        ' on another node shows no menu.
        If e.Button = MouseButtons.Right AndAlso targetNode IsNot Nothing AndAlso targetNode Is tvFolder.SelectedNode Then
            Dim p As Point = Cursor.Position
            cmsFolderOper.Show(p)
        End If
    End Sub

    ''' <summary>
    ''' フォルダが選択されたときに部品一覧を再表示
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tvFolder_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFolder.AfterSelect
        RefreshPartsList()
    End Sub
    ''' <summary>
    ''' 外部からの同期呼び出し
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SyncRefreshPartsList()
        ' Only the whiteboard is reloaded from its file; when a folder is selected nothing
        ' happens.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' RestoreWhiteBoard appends to the list, so it must be cleared first or the slots
            ' would double.
            m_lstXmlDocMomentary.Clear()
            RestoreWhiteBoard()
            RefreshPartsList()
        End If
    End Sub

    ''' <summary>
    ''' 部品一覧を再表示する
    ''' </summary>
    ''' <remarks>
    ''' フォルダ「ホワイトボード」
    ''' 　ホワイトボードを表示
    ''' </remarks>
    Private Sub RefreshPartsList()

        Dim iAutoShapeCount As Integer

        ' Every selection-dependent button is disabled first; the branches below and
        ' InitToolButtons then enable what applies.
        tsslMessage.Text = ""
        tsbtnTagEdit.Enabled = False
        tsbtnSave.Enabled = False
        tsbtnReplaceImage.Enabled = False
        tsbtnDeleteAutoShape.Enabled = False
        tsbtnSaveAsImage.Enabled = False
        tsbtnSetClipboard.Enabled = False

        ' Nodes(0) is the whiteboard; any other node is treated as a folder whose Tag is a path.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' ホワイトボード
            tsbtnFolderTagEdit.Enabled = False
            If m_bProduct Then
                tsbtnSave.Enabled = True
            Else
                tsbtnSave.Enabled = False
            End If

            tsbtnBuildThumbnail.Enabled = False
            BuildCellsFromMemory()
        Else
            ' フォルダ
            tsbtnFolderTagEdit.Enabled = True
            tsbtnSave.Enabled = False
            tsbtnBuildThumbnail.Enabled = True

            iAutoShapeCount = BuildCellsFromFile()
            ' The count shown is the number of shapes that loaded and produced an image, not the
            ' number of .oasx files in the folder.
            tsslMessage.Text = iAutoShapeCount & "個の図形があります。"
        End If

        dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
        If dgvImage.CurrentCell IsNot Nothing Then
            Dim CurrentAutoshapeInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
        End If

        ' Runs after the grid is built because several button states depend on
        ' dgvImage.Rows.Count.
        InitToolButtons()

        ' On the whiteboard the preview is cleared when the current cell holds no shape; for a
        ' folder only when the grid has no rows.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' ホワイトボード
            If CType(dgvImage.CurrentCell.Tag, cAutoShapeInfo).xmlDocAutoShape Is Nothing Then
                pbxImage1.Image = Nothing
            End If
        Else
            If dgvImage.RowCount = 0 Then
                pbxImage1.Image = Nothing
            End If
        End If

        ' Focus goes back to the tree so keyboard navigation keeps changing folders after a
        ' refresh.
        tvFolder.Focus()
    End Sub

    ''' <summary>
    ''' ツールのボタンを初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitToolButtons()
        ' The table below sets each toolbar button from three conditions: product or player,
        ' whiteboard or folder, and whether the grid has rows. tsbtnReplaceImage,
        ' tsbtnFolderTagEdit and tsbtnBuildThumbnail are not set here.
        Select Case m_bProduct
            Case True
                ' 製品
                Select Case tvFolder.SelectedNode Is tvFolder.Nodes(0)
                    Case True
                        ' ホワイトボード
                        tsbtnFromClipboard.Enabled = True
                        tsbtnSetClipboard.Enabled = True
                        tsbtnTagEdit.Enabled = False
                        ' On the whiteboard, save is enabled only for the product; the player
                        ' branch below disables it.
                        tsbtnSave.Enabled = True
                        tsbtnSaveAsImage.Enabled = True
                        ' File copy, cut and paste act on .oasx files, so they stay off on the
                        ' whiteboard, which has no folder of its own.
                        tsbtnFileCopy.Enabled = False
                        tsbtnFileCut.Enabled = False
                        tsbtnFilePaste.Enabled = False
                        tsbtnDeleteAutoShape.Enabled = True
                        tsbtnFolderOperNew.Enabled = False
                        tsbtnFolderOperRename.Enabled = False
                        tsbtnFolderOperDelete.Enabled = False
                        tsbtnFolderMyFolderSetting.Enabled = False
                        tsbtnFolderOperLaunchExplorer.Enabled = False
                    Case Else
                        Select Case dgvImage.Rows.Count
                            ' With at least one row every shape command is enabled; paste still
                            ' follows the clipboard format.
                            Case Is > 0
                                ' フォルダ製品・オートシェイプ有
                                tsbtnFromClipboard.Enabled = True
                                tsbtnSetClipboard.Enabled = True
                                tsbtnTagEdit.Enabled = True
                                tsbtnSave.Enabled = True
                                tsbtnSaveAsImage.Enabled = True
                                tsbtnFileCopy.Enabled = True
                                tsbtnFileCut.Enabled = True
                                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                                    tsbtnFilePaste.Enabled = False
                                Else
                                    tsbtnFilePaste.Enabled = True
                                End If
                                tsbtnDeleteAutoShape.Enabled = True
                                tsbtnFolderOperNew.Enabled = True
                                tsbtnFolderOperRename.Enabled = True
                                tsbtnFolderOperDelete.Enabled = True
                                tsbtnFolderMyFolderSetting.Enabled = True
                                tsbtnFolderOperLaunchExplorer.Enabled = True
                            ' An empty folder can still receive a shape from the sheet or a pasted
                            ' file, but has nothing to copy, delete or save.
                            Case 0
                                ' フォルダ製品・オートシェイプ無
                                tsbtnFromClipboard.Enabled = True
                                tsbtnSetClipboard.Enabled = False
                                tsbtnTagEdit.Enabled = False
                                tsbtnSave.Enabled = False
                                tsbtnSaveAsImage.Enabled = False
                                tsbtnFileCopy.Enabled = False
                                tsbtnFileCut.Enabled = False
                                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                                    tsbtnFilePaste.Enabled = False
                                Else
                                    tsbtnFilePaste.Enabled = True
                                End If
                                tsbtnDeleteAutoShape.Enabled = False
                                tsbtnFolderOperNew.Enabled = True
                                tsbtnFolderOperRename.Enabled = True
                                tsbtnFolderOperDelete.Enabled = True
                                tsbtnFolderMyFolderSetting.Enabled = True
                                tsbtnFolderOperLaunchExplorer.Enabled = True
                        End Select
                End Select

            ' Player mode: same layout as the product, except that registering from the sheet into
            ' a folder and saving are never enabled for folders.
            Case Else
                ' プレイヤー
                Select Case tvFolder.SelectedNode Is tvFolder.Nodes(0)
                    Case True
                        ' ホワイトボード
                        tsbtnFromClipboard.Enabled = True
                        tsbtnSetClipboard.Enabled = True
                        tsbtnTagEdit.Enabled = False
                        tsbtnSave.Enabled = False
                        tsbtnSaveAsImage.Enabled = True
                        tsbtnFileCopy.Enabled = False
                        tsbtnFileCut.Enabled = False
                        tsbtnFilePaste.Enabled = False
                        tsbtnDeleteAutoShape.Enabled = True
                        tsbtnFolderOperNew.Enabled = False
                        tsbtnFolderOperRename.Enabled = False
                        tsbtnFolderOperDelete.Enabled = False
                        tsbtnFolderMyFolderSetting.Enabled = False
                        tsbtnFolderOperLaunchExplorer.Enabled = False
                    Case Else
                        Select Case dgvImage.Rows.Count
                            Case Is > 0
                                ' フォルダユーザー・オートシェイプ有
                                tsbtnFromClipboard.Enabled = False
                                tsbtnSetClipboard.Enabled = True
                                tsbtnTagEdit.Enabled = True
                                tsbtnSave.Enabled = False
                                tsbtnSaveAsImage.Enabled = True
                                tsbtnFileCopy.Enabled = True
                                tsbtnFileCut.Enabled = True
                                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                                    tsbtnFilePaste.Enabled = False
                                Else
                                    tsbtnFilePaste.Enabled = True
                                End If
                                tsbtnDeleteAutoShape.Enabled = True
                                tsbtnFolderOperNew.Enabled = True
                                tsbtnFolderOperRename.Enabled = True
                                tsbtnFolderOperDelete.Enabled = True
                                tsbtnFolderMyFolderSetting.Enabled = True
                                tsbtnFolderOperLaunchExplorer.Enabled = True
                            Case 0
                                ' フォルダユーザー・オートシェイプ無
                                tsbtnFromClipboard.Enabled = False
                                tsbtnSetClipboard.Enabled = False
                                tsbtnTagEdit.Enabled = False
                                tsbtnSave.Enabled = False
                                tsbtnSaveAsImage.Enabled = False
                                tsbtnFileCopy.Enabled = False
                                tsbtnFileCut.Enabled = False
                                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                                    tsbtnFilePaste.Enabled = False
                                Else
                                    tsbtnFilePaste.Enabled = True
                                End If
                                tsbtnDeleteAutoShape.Enabled = False
                                tsbtnFolderOperNew.Enabled = True
                                tsbtnFolderOperRename.Enabled = True
                                tsbtnFolderOperDelete.Enabled = True
                                tsbtnFolderMyFolderSetting.Enabled = True
                                tsbtnFolderOperLaunchExplorer.Enabled = True
                        End Select
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' ホワイトボードのセルを作成する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildCellsFromMemory()
        Dim iCol As Integer
        Dim iColCount As Integer
        Dim iRow As Integer
        Dim CurrentDataGridViewRow As DataGridViewRow
        Dim xmlDoc As XmlDocument
        Dim CurrentAutoShapeInfo As cAutoShapeInfo


        SetColumns()

        ' Each list entry becomes one cell, filled left to right; a new row starts every five
        ' entries. For example, 20 entries give 4 rows, and 7 entries give 2 rows with cells 2 to
        ' 4 of the second row left untagged.
        For Each CurrentAutoShapeInfo In m_lstXmlDocMomentary
            If iColCount = 0 Then
                CurrentDataGridViewRow = New DataGridViewRow()
                CurrentDataGridViewRow.Height = 64
                CurrentDataGridViewRow.CreateCells(dgvImage)

                For iCol = 0 To 4
                    ' New cells are cleared so slots without a shape show blank.
                    CurrentDataGridViewRow.Cells(iCol).Value = Nothing
                    dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
                Next
                ' Rows.Add returns the new row's index, which the following entries of the same
                ' row use.
                iRow = dgvImage.Rows.Add(CurrentDataGridViewRow)
            End If
            ' The Tag is set even for slots without a document, so RemoveAutoShape and
            ' RefreshPartsList can read xmlDocAutoShape from any filled slot.
            dgvImage.Rows.Item(iRow).Cells(iColCount).Tag = CurrentAutoShapeInfo
            xmlDoc = CurrentAutoShapeInfo.xmlDocAutoShape

            If xmlDoc IsNot Nothing Then
                ' Only slots holding a document are drawn; the cell position comes from iRow and
                ' iColCount.
                SetAutoShape("", xmlDoc, iRow, iColCount)
                dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If

            iColCount += 1
            If iColCount >= 5 Then
                dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
                iColCount = 0
            End If
        Next

    End Sub

    ''' <summary>
    ''' ファイルシステムからグリッドにイメージを表示する
    ''' </summary>
    ''' <returns>イメージ（オオートシェイプ）の数</returns>
    ''' <remarks></remarks>
    Private Function BuildCellsFromFile() As Integer
        Dim iCol As Integer
        Dim iColCount As Integer
        Dim iRow As Integer
        Dim CurrentAutoshapeInfo As cAutoShapeInfo
        Dim r As evnobexReturns
        Dim dgvCurrentRow As DataGridViewRow
        Dim CurrentAutoShapeDoc As XmlDocument
        Dim Img As Image
        ' Buffer of five slots holding the shapes of the row being built; a slot is set back to
        ' Nothing once its cell is written, so the final partial row can tell filled slots from
        ' empty ones.
        Dim CurrentAutoShapeInfoList As New List(Of cAutoShapeInfo)
        Dim slideIcon As Bitmap

        SetColumns()
        iColCount = 0

        For iCol = 0 To 4
            CurrentAutoShapeInfoList.Add(Nothing)
        Next

        Dim iAutoshapeCount As Integer = 0

        ' Only files with the .oasx extension in the selected folder itself are read; subfolders
        ' are not searched.
        For Each sFile As String In Directory.GetFiles(tvFolder.SelectedNode.Tag, "*.oasx")
            CurrentAutoShapeDoc = New XmlDocument
            ' With no resolver set, loading does not fetch external resources that the file refers
            ' to.
            CurrentAutoShapeDoc.XmlResolver = Nothing
            Try
                CurrentAutoShapeDoc.Load(sFile)
            Catch ex As Exception
                ' A file that fails to parse is skipped and does not count toward the result.
                Continue For
            End Try

            r = GetImageFromOasX(CurrentAutoShapeDoc)
            ' A document that yields no image is also skipped, so the buffer holds only shapes
            ' that can be drawn.
            If r.Code = 0 Then
                Img = r.Value
                CurrentAutoShapeInfoList(iColCount) = New cAutoShapeInfo(sFile, CurrentAutoShapeDoc, Img)
                iColCount += 1
                ' A grid row is written only when five shapes are buffered, and the count rises by
                ' 5 at that point.
                If iColCount >= 5 Then
                    dgvCurrentRow = New DataGridViewRow()
                    dgvCurrentRow.Height = 64
                    dgvCurrentRow.CreateCells(dgvImage)

                    For iCol = 0 To 4
                        ' The stored image is scaled to the width of the first column and the
                        ' 64-pixel row height to make the cell thumbnail.
                        r = ImageToCellImage(CurrentAutoShapeInfoList(iCol).img, dgvImage.Columns(0).Width, dgvCurrentRow.Height)
                        slideIcon = r.Value
                        ' Shapes whose element selected by REGISTRY_ACTIVATE_VALUE carries a
                        ' SlidesPackage attribute get a slide icon drawn on their thumbnail.
                        If CType(CurrentAutoShapeInfoList(iCol).xmlDocAutoShape.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE), XmlElement).HasAttribute("SlidesPackage") Then
                            SetSlideIcon(slideIcon)
                        End If
                        dgvCurrentRow.Cells(iCol).Value = slideIcon
                        dgvCurrentRow.Cells(iCol).Tag = CurrentAutoShapeInfoList(iCol)
                        CurrentAutoShapeInfoList(iCol) = Nothing
                    Next
                    dgvImage.Rows.Add(dgvCurrentRow)

                    iAutoshapeCount += 5
                    iColCount = 0
                End If
            End If
        Next

        ' Writes the last partial row. For example, 12 readable shapes give two full rows (count
        ' 10), then a row with two shapes and three empty cells, returning 12.
        If iColCount > 0 Then
            dgvCurrentRow = New DataGridViewRow()
            dgvCurrentRow.Height = 64
            dgvCurrentRow.CreateCells(dgvImage)
            For iCol = 0 To 4
                If CurrentAutoShapeInfoList(iCol) Is Nothing Then
                    dgvCurrentRow.Cells(iCol).Value = Nothing
                    ' Empty cells get a blank cAutoShapeInfo instead of Nothing, so code that
                    ' reads xmlDocAutoShape from the current cell's Tag finds an object.
                    dgvCurrentRow.Cells(iCol).Tag = New cAutoShapeInfo
                Else
                    r = ImageToCellImage(CurrentAutoShapeInfoList(iCol).img, dgvImage.Columns(0).Width, dgvCurrentRow.Height)
                    slideIcon = r.Value
                    If CType(CurrentAutoShapeInfoList(iCol).xmlDocAutoShape.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE), XmlElement).HasAttribute("SlidesPackage") Then
                        SetSlideIcon(slideIcon)
                    End If
                    dgvCurrentRow.Cells(iCol).Value = slideIcon
                    dgvCurrentRow.Cells(iCol).Tag = CurrentAutoShapeInfoList(iCol)
                    iAutoshapeCount += 1
                End If
            Next
            dgvImage.Rows.Add(dgvCurrentRow)
        End If

        dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
        Return iAutoshapeCount
    End Function

    ''' <summary>
    ''' セルにオートシェイプをコピーする
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbFromClipboard_Click(sender As Object, e As EventArgs) Handles tsbtnFromClipboard.Click
        FromClipboard()
    End Sub

    ''' <summary>
    ''' 選択されている図形をセルに追加する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FromClipboard()
        Dim r As evnobexReturns

        Try
            ' The current Excel selection is copied to the clipboard first; when the selection
            ' cannot be copied, for example when nothing suitable is selected, the call throws and
            ' the user is asked to select a shape.
            Globals.ThisAddIn.Application.Selection.copy()
        Catch ex As Exception
            MsgBox("登録する図形を選択して下さい。", MsgBoxStyle.Exclamation, "部品登録")
            Return
        End Try

        ' The whiteboard takes the shape into memory; a folder writes it as a file, which only the
        ' product may do.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            r = AddFromClipboardToMomentary()
        Else
            If Not m_bProduct AndAlso Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                MsgBox("この機能はプレイヤーでは使用できません。", MsgBoxStyle.Critical, "フォルダへの部品登録")
                Return
            End If

            r = AddFromClipboard()
        End If

        ' On failure only the first error message is shown, and the toolbar and preview are left
        ' as they were.
        If r.Code <> 0 Then
            If r.ErrorMessages.Count > 0 Then
                MsgBox(r.ErrorMessages(0), MsgBoxStyle.Exclamation, "部品登録")
            End If
            Return
        End If

        ' Buttons are reset before the preview is drawn, since the new shape can change whether
        ' the grid has rows.
        InitToolButtons()
        SetImage()
    End Sub

    ''' <summary>
    ''' イメージボタンクリック
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks>
    ''' セットされた部品からExcelにオートシェイプを貼り付ける
    ''' </remarks>
    Private Sub tsbSetClipboard_Click(sender As Object, e As EventArgs) Handles tsbtnSetClipboard.Click
        ' The toolbar button, a double-click on a grid cell and a double-click on the preview all
        ' paste the selected part into the sheet.
        PastePartsToSheet()
    End Sub

    ''' <summary>
    ''' 部品をシートに貼り付ける
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dgvImage_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvImage.CellMouseDoubleClick
        PastePartsToSheet()
    End Sub

    Private Sub pbxImage1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles pbxImage1.MouseDoubleClick
        PastePartsToSheet()
    End Sub

    ''' <summary>
    ''' ホワイトボードをアクティブにする
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnShowWhiteBoard_Click(sender As Object, e As EventArgs) Handles tsbtnShowWhiteBoard.Click
        ' Changing the selected node raises AfterSelect, which rebuilds the grid through
        ' RefreshPartsList.
        tvFolder.SelectedNode = tvFolder.Nodes(0)
    End Sub

    ''' <summary>
    ''' お気に入りフォルダをアクティブにする
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnFavorit_Click(sender As Object, e As EventArgs) Handles tsbtnMyFolder.Click
        ' Selects the node found at form display by SetMyFolderFromSettings.
        tvFolder.SelectedNode = Me.m_tvNodeMyFolder
    End Sub

    ''' <summary>
    ''' データフォルダを開く
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnExecDataFolder_Click(sender As Object, e As EventArgs)
        LaunchFolder()
    End Sub

    ''' <summary>
    ''' 新規フォルダクリック
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tstsmiFolderNew_Click(sender As Object, e As EventArgs) Handles tsbtnFolderOperNew.Click
        CreateFolder()
    End Sub

    ''' <summary>
    ''' フォルダ名称変更
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tstsmiFolderRename_Click(sender As Object, e As EventArgs) Handles tsbtnFolderOperRename.Click
        RenameFolder()
    End Sub

    ''' <summary>
    ''' フォルダ削除
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tstsmiFolderDelete_Click(sender As Object, e As EventArgs) Handles tsbtnFolderOperDelete.Click
        DeleteFolder()
    End Sub

    ''' <summary>
    ''' お気に入りのフォルダをセット
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnMyFolderSetting_Click(sender As Object, e As EventArgs) Handles tsbtnFolderMyFolderSetting.Click
        SetMyFolder()
    End Sub

    ''' <summary>
    ''' フォルダを開く
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tstsmiFolderLaunch_Click(sender As Object, e As EventArgs) Handles tsbtnFolderOperLaunchExplorer.Click
        LaunchFolder()
    End Sub

    ''' <summary>
    ''' フォルダを開く
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LaunchFolder()
        ' The whiteboard and untagged nodes have no folder on disk, so there is nothing to open.
        If tvFolder.SelectedNode Is Nothing Then
            Return
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Return
        End If

        Dim sFolder As String

        If tvFolder.SelectedNode.Tag Is Nothing Then
            Return
        Else
            sFolder = tvFolder.SelectedNode.Tag
        End If

        Try
            ' Process.Start on a directory path opens it with the shell's default folder handler;
            ' errors such as a deleted folder are shown to the user.
            Process.Start(sFolder)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "フォルダ起動")
        End Try
    End Sub

    ''' <summary>
    ''' ファイルコピーのクリックイベント
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnFileCopy_Click(sender As Object, e As EventArgs) Handles tsbtnFileCopy.Click
        ClipFile(CLIP_FILE_OPER_COPY)
    End Sub

    ''' <summary>
    ''' ファイルカットのクリックイベント
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnFileCut_Click(sender As Object, e As EventArgs) Handles tsbtnFileCut.Click
        ClipFile(CLIP_FILE_OPER_CUT)
    End Sub

    ''' <summary>
    ''' oasxテータをクリップボードにコピーする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClipFile(sOper As String)
        ' The current cell's Tag must hold a cAutoShapeInfo; its sFile is the path placed on the
        ' clipboard.
        If dgvImage.CurrentCell Is Nothing Then
            Return
        End If

        ' カレントセルからファイルを取得
        Dim AutoShapeInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag

        ' クリップボードオブジェクトを作成
        Dim xmlDoc As New fendaNix
        ' The clipboard payload is an XML string whose DATA element records the source file path
        ' and whether the operation is copy or cut.
        xmlDoc.CreateElement(xmlDoc.ElementRoot, "DATA")
        xmlDoc.AddAttribute("file", AutoShapeInfo.sFile)
        xmlDoc.AddAttribute("oper", sOper)
        Dim sImage As String = xmlDoc.xmlDocument.OuterXml

        Dim dao As New DataObject
        ' The data is stored under the custom CLIPBOARD_ITEM_NAME format, which is what the paste
        ' checks look for.
        dao.SetData(CLIPBOARD_ITEM_NAME, sImage)

        ' クリップボードにコピー
        Clipboard.SetDataObject(dao, True)

        ' Paste becomes available at once, without waiting for a toolbar refresh.
        tsbtnFilePaste.Enabled = True

    End Sub

    ''' <summary>
    ''' ファイルの貼り付けボタンクリック
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnFilePaste_Click(sender As Object, e As EventArgs) Handles tsbtnFilePaste.Click
        PasteClipFile()
    End Sub

    ''' <summary>
    ''' ファイルをペーストする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PasteClipFile()
        Dim xmlDoc As XmlDocument
        Dim xmlElem As XmlElement
        Dim sOper As String
        Dim sFileSrc As String
        Dim sFileDst As String
        Dim sXml As String

        tsslMessage.Text = ""

        If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
            tsslMessage.Text = "クリップボードにデータがありません。"
            Return
        End If

        If tvFolder.SelectedNode Is Nothing Then
            tsslMessage.Text = "フォルダが選択されていません。"
            Return
        End If

        sXml = Clipboard.GetData(CLIPBOARD_ITEM_NAME)

        xmlDoc = New XmlDocument
        xmlDoc.XmlResolver = Nothing
        ' Loaded with no resolver, as the .oasx files are.
        xmlDoc.LoadXml(sXml)

        ' クリップボードをクリア
        Clipboard.Clear()

        xmlElem = xmlDoc.DocumentElement.SelectSingleNode("DATA")

        sOper = xmlElem.GetAttribute("oper")
        sFileSrc = xmlElem.GetAttribute("file")

        ' The target keeps the source file name inside the selected folder. For example,
        ' "D:\A\x.oasx" pasted into "D:\B" becomes "D:\B\x.oasx".
        sFileDst = tvFolder.SelectedNode.Tag & Path.DirectorySeparatorChar & Path.GetFileName(sFileSrc)

        '同じフォルダ貼り付けは出来ない
        If sFileSrc = sFileDst Then
            tsslMessage.Text = "同じフォルダにはコピーできません。"
            Return
        End If

        ' 上書きの確認
        If File.Exists(sFileDst) Then
            ' When a file of that name already exists, the overlap dialog decides; anything but OK
            ' cancels the paste.
            Dim dlg As New ATSPfrmFileOverlap()
            dlg._sFileSrc = sFileSrc
            dlg._sFileDst = sFileDst
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Return
            End If
        End If

        Try
            ' The copy overwrites the target, since the user has already agreed to replace any
            ' existing file.
            File.Copy(sFileSrc, sFileDst, True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "エラー")
            Return
        End Try

        ' Cut is a copy followed by deleting the source, and the delete happens only after the
        ' copy has succeeded.
        If sOper = CLIP_FILE_OPER_CUT Then
            ' ファイルを削除
            File.Delete(sFileSrc)
        End If

        ' イメージを再表示する
        tsbtnFilePaste.Enabled = False
        ' The grid is rebuilt from disk so the pasted file appears, and the count is shown in the
        ' status bar.
        tsslMessage.Text = BuildCellsFromFile() & "個の図形があります。"
        InitToolButtons()

    End Sub

    ''' <summary>
    ''' オートシェイプを削除する
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks>
    ''' フォルダホワイトボード以外なら、ファイルも削除する
    ''' </remarks>
    Private Sub tsbtnDeleteAutoShape_Click(sender As Object, e As EventArgs) Handles tsbtnDeleteAutoShape.Click
        RemoveAutoShape()
    End Sub

    ''' <summary>
    ''' オートシェイプを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveAutoShape()

        If tvFolder.SelectedNode Is Nothing Then
            Return
        End If

        If dgvImage.CurrentCell Is Nothing Then
            Return
        End If

        Dim CurrentAutoshapeInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
        ' Empty cells hold a blank cAutoShapeInfo, so there is nothing to delete.
        If CurrentAutoshapeInfo.xmlDocAutoShape Is Nothing Then
            Return
        End If

        ' On the whiteboard only the memory slot is cleared; in a folder the .oasx file is deleted
        ' after the user confirms.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            RemoveCurrntCell()
        Else
            If MsgBox("oasxファイルを削除します。" & vbCrLf & "よろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "oasx削除") = MsgBoxResult.No Then
                Return
            End If

            RemoveCurrentCellFile()
        End If
        ' ピクチャーボックス・クリア
        pbxImage1.Image = Nothing

        ' コマンドボタンの初期化
        InitToolButtons()
        ' The whiteboard is saved after either kind of delete, so a cleared slot is also stored in
        ' the file.
        SaveWhiteBoard()
    End Sub

    ''' <summary>
    ''' 図形差し替えボタンクリック
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnReplaceImage_Click(sender As Object, e As EventArgs) Handles tsbtnReplaceImage.Click
        ReplaceImage()
    End Sub

    ''' <summary>
    ''' 図形差し替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReplaceImage()
        If tvFolder.SelectedNode Is Nothing Then
            Return
        End If

        ' Replacement rewrites an .oasx file, so the whiteboard, which has no file per shape, is
        ' excluded.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Return
        End If

        If dgvImage.CurrentCell Is Nothing Then
            Return
        End If

        Dim dlg As New ATSPfrmReplaceImage
        Dim CurrentAutoshapeInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
        Dim xmlDocSrc As XmlDocument = CurrentAutoshapeInfo.xmlDocAutoShape
        If xmlDocSrc Is Nothing Then
            Return
        End If

        ' 画像変換ダイアログに元の情報を教える
        dlg.AutoShapeInfoSrc = CurrentAutoshapeInfo

        If dlg.ShowDialog(Me) <> DialogResult.OK Then
            Return
        End If

        ' The new image is stored as Base64 text in the image attribute of the first AutoShape
        ' element, and the file is saved in place.
        Dim sImage As String = ImageToBase64(dlg.pbxOasxImageNew.Image)
        Dim inode As XmlElement = xmlDocSrc.DocumentElement.SelectSingleNode("AutoShape[1]")
        inode.SetAttribute("image", sImage)

        CurrentAutoshapeInfo.img = dlg.pbxOasxImageNew.Image

        Try
            xmlDocSrc.Save(CurrentAutoshapeInfo.sFile)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "oasxファイル保存")
            Return
        End Try

        ' The cell thumbnail is rebuilt at the current column and row size, with the slide icon
        ' added again when the shape has a SlidesPackage attribute.
        Dim img As Image = ImageToCellImage(CurrentAutoshapeInfo.img, dgvImage.Columns(0).Width, dgvImage.CurrentRow.Height).Value
        If CType(xmlDocSrc.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE), XmlElement).HasAttribute("SlidesPackage") Then
            SetSlideIcon(img)
        End If

        ' データグリッドに反映
        dgvImage.CurrentCell.Value = img

        ' キャンパスにコピー
        SetImage()

        Return

    End Sub

    ''' <summary>
    ''' カレントセルの図形を削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveCurrntCell()
        ' Whiteboard slots map to grid cells as row * 5 + column. For example, row 1, column 3 is
        ' list entry 8.
        Dim iPos As Integer = dgvImage.CurrentRow.Index * 5 + dgvImage.CurrentCell.ColumnIndex
        ' The slot stays in the list but is emptied, so later shapes keep their positions.
        m_lstXmlDocMomentary.Item(iPos).sFile = ""
        m_lstXmlDocMomentary.Item(iPos).xmlDocAutoShape = Nothing
        ' The thumbnail is disposed before the cell value is cleared, releasing the image
        ' resources the cell held.
        CType(dgvImage.CurrentCell.Value, Image).Dispose()
        dgvImage.CurrentCell.Value = Nothing

    End Sub
    ''' <summary>
    ''' カレントセルの図形とOASXファイルを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveCurrentCellFile()
        Dim sFile As String = CType(dgvImage.CurrentCell.Tag, cAutoShapeInfo).sFile

        ' ファイル削除
        Try
            ' The file goes to the Recycle Bin. If the delete fails or is cancelled, the grid is
            ' left as it was. FileIO.FileSystem is called itself: Mono's My.Computer.FileSystem
            ' passes DeleteFile on to DeleteDirectory, which fails on a file.
            FileIO.FileSystem.DeleteFile(sFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        Catch ex As Exception
            Return
        End Try

        ' セルを再構築する
        BuildCellsFromFile()

    End Sub

    ''' <summary>
    ''' タグ編集ボタンクリック
    ''' </summary>
    ''' <param name="sender">イベントの発生したオブジェクト</param>
    ''' <param name="e">イベントが持ついろいろな引数</param>
    ''' <remarks></remarks>
    Private Sub tsbtnTagEdit_Click(sender As Object, e As EventArgs) Handles tsbtnTagEdit.Click
        TagEdit()
    End Sub


#End Region

End Class
