Imports System.IO
Imports Microsoft.Win32
Imports evnobex

Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    ''' <summary>製品アクティベーションレジストリキー</summary>
    Private Const REGISTRY_ACTIVATE_KEY As String = "SOFTWARE\WeOffice\Excel"
    ''' <summary>製品アクティベーションレジストリ値</summary>
    Private Const REGISTRY_ACTIVATE_VALUE As String = "AutoShape"

#Region "メンバー定義"

#End Region

    ''' <summary>
    ''' Opens the save dialog in "Edit" mode for a shape loaded from a folder. It returns without
    ''' action when the whiteboard node or an empty cell is selected, and when the preview cannot be
    ''' rendered. The dialog gets the shape's file path, its XML, the data root and the rendered
    ''' preview.
    ''' </summary>
    Private Sub TagEdit()
        If tvFolder.SelectedNode Is Nothing Then Return
        If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) Then Return
        If dgvImage.CurrentCell Is Nothing Then Return
        If dgvImage.CurrentCell.Tag Is Nothing Then Return
        Dim ainf As cAutoShapeInfo = dgvImage.CurrentCell.Tag
        Dim xmlDocAutoShape As Xml.XmlDocument = ainf.xmlDocAutoShape
        If xmlDocAutoShape Is Nothing Then Return

        Dim ret As evnobexReturns
        Dim imgOasxe As Image = Nothing
        ret = GetImageFromOasX(xmlDocAutoShape)
        If ret.Code <> evnobexReturns.CODE_SUCCESS Then
            MsgBox("イメージの作成に失敗しました。", vbCritical, "oasx保存")
            Return
        End If
        imgOasxe = ret.Value
        Dim AutoShapefrm As New ATSPfrmSaveAsOasx
        AutoShapefrm.sMode = "Edit"
        AutoShapefrm.sFile = ainf.sFile
        AutoShapefrm.xmlDocAutoShape = xmlDocAutoShape
        AutoShapefrm.RootFolder = m_sRootFolder
        AutoShapefrm.imgOasxe = imgOasxe
        AutoShapefrm.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Hides the owning control panel first, then opens the search window modelessly. Its folder is
    ''' the selected node's path, or the data root when nothing or the whiteboard is selected.
    ''' Because Show returns at once, SetImage runs while the search window is still open.
    ''' </summary>
    Private Sub tsbtnSearchOasx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnSearchOasx.Click
        CType(Me.Owner, frmWeControl).Execute("WeAutoShape", "Hide")
        Dim SearchOasx As New ATSPfrmSearchOasX
        SearchOasx.sDataFolder = m_sRootFolder
        If tvFolder.SelectedNode Is Nothing = False Then
            If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) = False Then
                SearchOasx.sDataFolder = tvFolder.SelectedNode.Tag
            End If
        End If
        SearchOasx.Show(Me)
        SetImage()
    End Sub
    Private Sub tsbtnRenewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnRenewFolder.Click
        RebuildFolderTree()
    End Sub
    ''' <summary>
    ''' Draws every .oasx file of the selected folder into one white sheet, five 64-pixel slots per
    ''' row. The sheet goes to the clipboard, to a PNG file, or both, as chosen in the dialog. The
    ''' early check counts grid rows, while the sheet itself is sized from the files on disk.
    ''' </summary>
    Private Sub tsbtnBuildThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnBuildThumbnail.Click
        Dim ret As evnobexReturns
        tsslMessage.Text = ""
        If Me.dgvImage.Rows.Count < 1 Then
            tsslMessage.Text = "図形がありません。"
            Return
        End If
        Dim SaveSetting As New ATSPfrmBuildThumbnail
        SaveSetting.SourceFolderName = Me.tvFolder.SelectedNode.Text
        If SaveSetting.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            SaveSetting.Dispose()
            Return
        End If
        Dim bClipboard As Boolean = SaveSetting.ckbxClipboard.Checked
        Dim bSave As Boolean = SaveSetting.ckbxFile.Checked
        Dim sFileName As String = SaveSetting.txbFileName.Text
        SaveSetting.Dispose()

        Const THUMBNAIL_WIDTH As Integer = 64
        Const THUMBNAIL_GAP As Integer = 4
        Const THUMBNAIL_COLS As Integer = 5
        ' With 5 columns and 4-pixel gaps on both sides: 64*5 + 4*6 = 344 pixels.
        Dim nWidth As Integer = THUMBNAIL_WIDTH * THUMBNAIL_COLS + THUMBNAIL_GAP * (THUMBNAIL_COLS + 1)

        Dim aryFiles As String() = Directory.GetFiles(tvFolder.SelectedNode.Tag, "*.oasx")
        ' Rounds rows up: 12 files give Floor(2.4) = 2 plus 1 for the remainder, so 3 rows and a
        ' height of 64*3 + 4*4 = 208. With no files, the rows are 0 and the height is just one
        ' gap, 4.
        Dim THUMBNAIL_ROWS As Integer = Math.Floor(aryFiles.Count / THUMBNAIL_COLS) + IIf(aryFiles.Count Mod THUMBNAIL_COLS > 0, 1, 0)
        Dim nHight As Integer = THUMBNAIL_WIDTH * THUMBNAIL_ROWS + THUMBNAIL_GAP * (THUMBNAIL_ROWS + 1)
        Dim ThumbnailImg As New Bitmap(nWidth, nHight)
        Dim g As Graphics = Graphics.FromImage(ThumbnailImg)
        g.FillRectangle(Brushes.White, 0, 0, ThumbnailImg.Width, ThumbnailImg.Height)
        ' Counts only the images actually drawn, so a file that fails to load or render leaves no
        ' hole. The rows are sized from the file count, so trailing slots then stay white.
        Dim nCount As Integer = 0
        For Each sFile As String In aryFiles
            Dim xmlDocAutoShape As New Xml.XmlDocument
            Try
                xmlDocAutoShape.Load(sFile)
            Catch ex As Exception
                Continue For
            End Try
            ret = GetImageFromOasX(xmlDocAutoShape)
            If ret.Code <> evnobexReturns.CODE_SUCCESS Then
                Continue For
            End If
            Dim imgBase As Image = ret.Value
            ' Slot position from the drawn count: the 8th image (nCount 7) lands in row 1, column
            ' 2, at x = 4 + 2*68 = 140 and y = 4 + 68 = 72.
            Dim nRow As Integer = Math.Floor(nCount / THUMBNAIL_COLS)
            Dim nCell As Integer = nCount Mod THUMBNAIL_COLS
            Dim nX As Integer = THUMBNAIL_GAP + nCell * (THUMBNAIL_GAP + THUMBNAIL_WIDTH)
            Dim nY As Integer = THUMBNAIL_GAP + nRow * (THUMBNAIL_GAP + THUMBNAIL_WIDTH)
            Dim nDestWidth As Integer = imgBase.Width
            Dim nDestHeight As Integer = imgBase.Height
            ' Fits width first, then height, keeping the aspect ratio, and never enlarges. For
            ' 200x100 the result is 64x32. For 50x120 the width is kept, then the height check
            ' gives width CInt(50*64/120) = 27 and height 64.
            If imgBase.Width > THUMBNAIL_WIDTH Then
                nDestHeight = CInt(imgBase.Height * THUMBNAIL_WIDTH / imgBase.Width)
                nDestWidth = THUMBNAIL_WIDTH
            End If
            If nDestHeight > THUMBNAIL_WIDTH Then
                nDestWidth = CInt(nDestWidth * THUMBNAIL_WIDTH / nDestHeight)
                nDestHeight = THUMBNAIL_WIDTH
            End If
            ' Centres the image inside its 64x64 slot. The division is floating-point and rounds
            ' to even when assigned, so (64-27)/2 = 18.5 becomes 18.
            nX = nX + (THUMBNAIL_WIDTH - nDestWidth) / 2
            nY = nY + (THUMBNAIL_WIDTH - nDestHeight) / 2
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            g.DrawImage(imgBase, nX, nY, nDestWidth, nDestHeight)
            imgBase.Dispose()
            nCount += 1
        Next
        g.Dispose()
        ' The clipboard copy is made before the file save, so it remains even if saving fails. The
        ' bitmap is disposed on both the error path and the normal path.
        If bClipboard Then cAddinUtility.SetClipboardImage(ThumbnailImg)
        If bSave Then
            Try
                ThumbnailImg.Save(sFileName, Imaging.ImageFormat.Png)
            Catch ex As Exception
                MsgBox(ex.Message, vbOKOnly Or vbCritical, "サムネイルファイル保存エラー")
                ThumbnailImg.Dispose()
                Return
            End Try
        End If
        ThumbnailImg.Dispose()
        tsslMessage.Text = "サムネイルを作成しました。"
    End Sub
    ''' <summary>
    ''' Edits the tags of the selected folder, or of the data root when nothing or the whiteboard is
    ''' selected. It then rebuilds the grid from memory or from files so that changed tags show.
    ''' </summary>
    Private Sub tsbtnFolderTagEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderTagEdit.Click
        Dim TagEdit As New ATSPfrmTagEditFolder
        Dim sDataFolder As String = m_sRootFolder
        If tvFolder.SelectedNode Is Nothing = False Then
            If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) = False Then
                sDataFolder = CType(tvFolder.SelectedNode.Tag, String)
            End If
        End If
        TagEdit.sDataFolder = sDataFolder
        TagEdit.ShowDialog(Me)
        TagEdit.Dispose()
        ' -1 marks "no current cell". After the rebuild, the same row and column index is
        ' reselected; that position may now hold a different shape.
        Dim nCurrentRow As Integer = -1
        Dim nCurrentCell As Integer = -1
        If dgvImage.CurrentCell Is Nothing = False Then
            nCurrentRow = dgvImage.CurrentCell.RowIndex
            nCurrentCell = dgvImage.CurrentCell.ColumnIndex
        End If
        ' A null selection is not node 0, so in that case the grid is rebuilt from files.
        If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) Then
            BuildCellsFromMemory()
        Else
            BuildCellsFromFile()
        End If
        If nCurrentRow > -1 AndAlso nCurrentCell > -1 Then
            dgvImage.CurrentCell = dgvImage.Item(nCurrentCell, nCurrentRow)
        End If
    End Sub
    ''' <summary>
    ''' Scans whiteboard slots in order for the first one without a shape. Slots run five per row,
    ''' so slot index 7 maps to row 1, cell 2. On success Values(0) is the row and Values(1) the
    ''' cell. When every slot is filled, or the list is empty, it returns code 100 with a message
    ''' and both values stay -1.
    ''' </summary>
    Public Function SearchBlankCell() As evnobexReturns
        Dim ret As New evnobexReturns
        ret.AddValue(-1)
        ret.AddValue(-1)
        Dim nRow As Integer = -1
        Dim nCell As Integer = -1
        For nCount As Integer = 0 To m_lstXmlDocMomentary.Count - 1
            If m_lstXmlDocMomentary.Item(nCount).xmlDocAutoShape Is Nothing Then
                nRow = Math.Floor(nCount / 5)
                nCell = nCount Mod 5
                Exit For
            End If
        Next
        If nRow = -1 Then
            ret.Code = 100
            ret.AddErrorMessage("ホワイトボードの空きがありません。")
            Return ret
        End If
        ret.Values.Item(0) = nRow
        ret.Values.Item(1) = nCell
        Return ret
    End Function
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        SaveAsAutoShapeFile()
    End Sub
    ''' <summary>
    ''' Saves the current whiteboard shape as a file; it acts only while node 0 is selected. After a
    ''' save, it finds the tree node whose path matches the folder of the returned file name,
    ''' searching from node 1, and selects it. A cancelled or failed save returns before the
    ''' message.
    ''' </summary>
    Private Sub SaveAsAutoShapeFile()
        If tvFolder.SelectedNode Is Nothing Then Return
        If tvFolder.SelectedNode IsNot tvFolder.Nodes.Item(0) Then Return
        If dgvImage.CurrentCell Is Nothing Then Return
        If dgvImage.CurrentCell.Tag Is Nothing Then Return
        Dim xmlDocAutoShape As Xml.XmlDocument = CType(dgvImage.CurrentCell.Tag, cAutoShapeInfo).xmlDocAutoShape
        If xmlDocAutoShape Is Nothing Then Return
        Dim ret As evnobexReturns
        ret = AddPartsToFolder(xmlDocAutoShape)
        If ret.Code <> evnobexReturns.CODE_SUCCESS Then Return
        tsslMessage.Text = "ファイルとして保存しました。"
        Dim sParent As String = IO.Path.GetDirectoryName(CType(ret.Value, String))
        Dim tvNodeParent As TreeNode = SearchTvNode(Me.tvFolder.Nodes.Item(1), sParent)
        If tvNodeParent Is Nothing Then Return
        tvFolder.SelectedNode = tvNodeParent
    End Sub
    ''' <summary>
    ''' Shows the save dialog in "Save" mode with the rendered preview. The base folder is the data
    ''' root for the whiteboard, or the selected node's path otherwise. On success, Value is the
    ''' dialog's file-name text. On cancel, the code is -1 and the whiteboard is untouched. When
    ''' rendering fails, the code is 100.
    ''' </summary>
    Private Function AddPartsToFolder(ByVal xmlDoc As Xml.XmlDocument) As evnobexReturns
        Dim retData As New evnobexReturns
        retData.Value = Nothing
        Dim ret As evnobexReturns

        Dim imgBase As Image = Nothing
        ret = GetImageFromOasX(xmlDoc)
        If ret.Code <> evnobexReturns.CODE_SUCCESS Then
            MsgBox("イメージの作成に失敗しました。", vbCritical, "oasx保存")
            retData.Code = 100
            Return retData
        End If
        imgBase = ret.Value
        Dim AutoShapefrm As New ATSPfrmSaveAsOasx
        AutoShapefrm.sMode = "Save"
        AutoShapefrm.sFile = ""
        AutoShapefrm.xmlDocAutoShape = xmlDoc
        If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) Then
            AutoShapefrm.RootFolder = m_sRootFolder
        Else
            AutoShapefrm.RootFolder = tvFolder.SelectedNode.Tag
        End If
        AutoShapefrm.imgOasxe = imgBase
        ' Any dialog result other than Cancel is treated as a completed save.
        If AutoShapefrm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            retData.Code = -1
            AutoShapefrm.Dispose()
            imgBase.Dispose()
            Return retData
        End If
        retData.Value = AutoShapefrm.txbFileName.Text
        AutoShapefrm.Dispose()
        imgBase.Dispose()
        ' Saving from the whiteboard moves the shape: the saved cell is cleared before SetImage
        ' refreshes the view.
        If Me.tvFolder.SelectedNode Is Me.tvFolder.Nodes.Item(0) Then
            RemoveCurrntCell()
        End If
        SetImage()
        Return retData
    End Function

    Private Sub tsbtnSaveAsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSaveAsImage.Click
        SaveAsImage()
    End Sub
    ''' <summary>
    ''' Writes the stored preview of the current shape as PNG, GIF, JPEG or BMP, picked by the
    ''' extension the user chose. An extension outside these four matches no case and writes
    ''' nothing.
    ''' </summary>
    Private Sub SaveAsImage()
        tsslMessage.Text = ""
        If Me.dgvImage.CurrentCell Is Nothing Then Return
        Dim ainf As cAutoShapeInfo = Me.dgvImage.CurrentCell.Tag
        If ainf.xmlDocAutoShape Is Nothing Then Return
        Dim sfd As New SaveFileDialog
        sfd.InitialDirectory = Me.tvFolder.Nodes.Item(1).Tag
        sfd.Filter = "PNG(*.png)|*.png|GIF(*.gif)|*.gif|JPEG(*.jpg)|*.jpg|ビットマップ(*.bmp)|*.bmp"
        sfd.Title = "画像ファイルとして保存"
        sfd.RestoreDirectory = True
        If sfd.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
        ' The preview is the base64 PNG that ImageToBase64 stored in the "image" attribute of the
        ' root's first child element.
        Dim img As Byte() = Convert.FromBase64String(CType(ainf.xmlDocAutoShape.DocumentElement.ChildNodes.Item(0), Xml.XmlElement).GetAttribute("image"))
        Dim msSave As New IO.MemoryStream(img)
        Dim imgSave As Image = Image.FromStream(msSave, True)
        Try
            Select Case Path.GetExtension(sfd.FileName).ToLower
                Case ".png"
                    imgSave.Save(sfd.FileName, Imaging.ImageFormat.Png)
                Case ".gif"
                    imgSave.Save(sfd.FileName, Imaging.ImageFormat.Gif)
                Case ".jpg"
                    imgSave.Save(sfd.FileName, Imaging.ImageFormat.Jpeg)
                Case ".bmp"
                    imgSave.Save(sfd.FileName, Imaging.ImageFormat.Bmp)

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly Or vbCritical, "イメージ保存")
            Return
        Finally
            imgSave.Dispose()
            msSave.Dispose()
        End Try
        tsslMessage.Text = "画像として保存しました。"
    End Sub
    Private Sub tsbtnCopyFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnCopyFont.Click
        Me.tsslMessage.Text = ""
        ' A blank or whitespace-only font name is ignored.
        If Me.tscbxFont.Text.Trim.Length = 0 Then Return
        Clipboard.SetText(Me.tscbxFont.Text)
        Me.tsslMessage.Text = "フォント名をコピーしました。"
    End Sub
    ''' <summary>
    ''' Adds the typed font name to the list and saves it to the font XML only when no matching
    ''' entry exists. The success message is shown in either case.
    ''' </summary>
    Private Sub tsbtnAddFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnAddFont.Click
        Me.tsslMessage.Text = ""
        If Me.tscbxFont.Text.Trim.Length = 0 Then Return
        If Me.tscbxFont.FindStringExact(Me.tscbxFont.Text) = -1 Then
            Me.tscbxFont.Items.Add(Me.tscbxFont.Text)
            p_fendaNixFont.CreateElement(p_fendaNixFont.ElementRoot, "Font")
            p_fendaNixFont.AddAttribute("name", Me.tscbxFont.Text)
            p_fendaNixFont.Save()
        End If
        Me.tsslMessage.Text = "フォント名を追加しました。"
    End Sub
#Region "設定メニュー"
    ''' <summary>
    ''' Sets the data root folder, saves it as "DataFolder" and rebuilds the tree. The file watcher
    ''' is pointed at the root's parent.
    ''' </summary>
    Private Sub tsmiBaseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSettingsBaseFolder.Click
        Dim fb As New FolderBrowserDialog
        fb.Description = "フォルダを指定してください。"
        fb.RootFolder = Environment.SpecialFolder.Desktop
        fb.SelectedPath = m_sRootFolder
        fb.ShowNewFolderButton = True
        If fb.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Rejects drive roots: a path such as "D:\" has length 3 with a colon at index 1.
            If fb.SelectedPath.Length = 3 AndAlso fb.SelectedPath.Substring(1, 1) = ":" Then
                MsgBox("ドライブルートは指定できません。", vbExclamation, "データルートフォルダ指定")
                Return
            End If
            m_sRootFolder = fb.SelectedPath
            Me.p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            Me.p_SysSettings.Save()
            RebuildFolderTree()

            ' The watch folder is the parent of the root: "D:\Data\Shapes" gives "D:\Data", while
            ' "D:\Data" gives "D:", which becomes "D:\" so that it is a valid path.
            Dim nParent As Integer = m_sRootFolder.LastIndexOfAny("\/".ToCharArray())
            m_sWatchFolder = m_sRootFolder.Substring(0, nParent)
            If m_sWatchFolder.Substring(m_sWatchFolder.Length - 1, 1) = ":" Then
                m_sWatchFolder &= "\"
            End If
            FileSystemWatcher1.Path = m_sWatchFolder
        End If
    End Sub
    ''' <summary>
    ''' Remembers the selected folder node and path as the "MyFolder" setting. The whiteboard node
    ''' and nodes without a path are ignored.
    ''' </summary>
    Private Sub SetMyFolder()
        Me.tsslMessage.Text = ""
        If Me.tvFolder.SelectedNode Is Nothing Then Return
        If Me.tvFolder.SelectedNode Is Me.tvFolder.Nodes.Item(0) Then Return
        If Me.tvFolder.SelectedNode.Tag Is Nothing Then Return
        m_tvNodeMyFolder = Me.tvFolder.SelectedNode
        m_sMyFolder = m_tvNodeMyFolder.Tag
        Me.p_SysSettings.SetValue("MyFolder", m_sMyFolder)
        Me.p_SysSettings.Save()
        Me.tsslMessage.Text = "マイフォルダーを設定しました。"
    End Sub
    ''' <summary>
    ''' On OK, replaces the whole font list, both the combo items and the saved XML, with the
    ''' dialog's list in its order. Cancel changes nothing.
    ''' </summary>
    Private Sub tsmiFontAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSettingsFontAdmin.Click
        Dim fntfrm As New ATSPfrmFont
        fntfrm.fendaNixFont = p_fendaNixFont
        If fntfrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            p_fendaNixFont.ElementRoot.RemoveAll()
            Me.tscbxFont.Items.Clear()
            Dim FontFamily As String
            For Each FontFamily In fntfrm.lbxFontUse.Items
                tscbxFont.Items.Add(FontFamily)
                p_fendaNixFont.CreateElement(p_fendaNixFont.ElementRoot, "Font")
                p_fendaNixFont.AddAttribute("name", FontFamily)
            Next
            p_fendaNixFont.Save()
        End If
        fntfrm.Dispose()
    End Sub

#Region "製品アクティベーション"
    Private Sub tsmiActivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSettingsActivation.Click
        Activation(False)
    End Sub
    Private Sub tsmiSettingsTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSettingsTrial.Click
        Activation(True)
    End Sub
    ''' <summary>
    ''' Runs the activation dialog in trial mode (only the trial button enabled) or in product-key
    ''' mode. The dialog receives the registry location, encryption settings and the current licence
    ''' state. After a successful activation it stores the new expiry date, reads the activation
    ''' value, and re-enables features through ActivateItems.
    ''' </summary>
    Private Sub Activation(ByVal bTrial As Boolean)
        Dim frmActivation As New ATSPfrmActivationProductKey
        frmActivation.sTrialProductKey = SETTINGS_TRIAL_PRODUCT_KEY
        frmActivation.sRegistryKey = REGISTRY_ACTIVATE_KEY
        frmActivation.sRegistryValue = REGISTRY_ACTIVATE_VALUE
        frmActivation.sAuthURL = "http://activation.example/activation/productactivation.aspx"
        frmActivation.sServerEncryptKey = m_sServerPassword
        frmActivation.sServerEncryptSalt = m_sServerSalt
        frmActivation.sSettingsEncryptKey = m_sPassword
        frmActivation.sSettingsEncryptSalt = m_sSalt
        frmActivation.SysSettings = p_SysSettings
        frmActivation.sUserCode = "YOUR_USER_CODE"
        frmActivation.sApplicationCode = m_sProductKeyCode
        frmActivation.bProduct = m_bProduct
        frmActivation.dSettingExpiredDate = m_dExpiredDate
        If bTrial Then
            frmActivation.Text = "試用"
            frmActivation.txbProductKey.Enabled = False
            frmActivation.btnOK.Enabled = False
            frmActivation.btnTrial.Enabled = True
        Else
            frmActivation.Text = "アクティブ化"
            frmActivation.txbProductKey.Enabled = True
            frmActivation.btnOK.Enabled = True
            frmActivation.btnTrial.Enabled = False
        End If
        frmActivation.ShowDialog()
        If frmActivation.bActivation Then
            m_bProduct = True
            m_dExpiredDate = frmActivation.dServerExpiredDate
            Dim nActivate As Integer = -1
            Try
                ' Reads the 64-bit registry view of the current user whatever the process bitness.
                ' If the key or value is missing, the exception is swallowed or the default
                ' applies, leaving nActivate at -1.
                Dim regBase As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
                Dim regKey As RegistryKey = regBase.OpenSubKey(REGISTRY_ACTIVATE_KEY)
                nActivate = CInt(regKey.GetValue(REGISTRY_ACTIVATE_VALUE, -1))
                regKey.Close()
                regBase.Close()
            Catch ex As Exception
            End Try
            ActivateItems(m_bProduct, nActivate, m_dExpiredDate)
        End If
        frmActivation.Dispose()
    End Sub
#End Region
#Region "バージョン情報"
    Private Sub tsmiAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSettingsAbout.Click
        Dim dlg As New ATSPfrmAbout()
        dlg.ShowDialog(Me)
        dlg.Dispose()
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Captures the clipboard shape into the current whiteboard cell and then persists the
    ''' whiteboard with SaveWhiteBoard. It needs a current cell and a selected node. An error from
    ''' CreatePartsXML is returned unchanged, and declining the replace prompt returns code -1.
    ''' </summary>
    Private Function AddFromClipboardToMomentary() As evnobexReturns
        Dim retData As New evnobexReturns

        If Me.dgvImage.CurrentCell Is Nothing Then
            retData.Code = -1
            Return retData
        End If
        If tvFolder.SelectedNode Is Nothing Then
            retData.Code = -1
            Return retData
        End If
        Dim ret As evnobexReturns
        ret = CreatePartsXML()
        If ret.Code <> evnobexReturns.CODE_SUCCESS Then
            Return ret
        End If
        ' The cast assumes every grid cell carries a cAutoShapeInfo tag.
        If CType(dgvImage.CurrentCell.Tag, cAutoShapeInfo).xmlDocAutoShape IsNot Nothing Then
            If MsgBox("置き換えますか？", vbYesNo Or vbQuestion, "データ置換え") <> vbYes Then
                retData.Code = -1
                Return retData
            End If
            ' The existing shape is removed only after the clipboard has been read, so a failed
            ' capture leaves it in place.
            RemoveCurrntCell()
        End If

        Dim xml As fendaNix = ret.Value
        ' The shape is stored with an empty file name, which marks it as a whiteboard entry rather
        ' than a file.
        Dim nRow As Integer = Me.dgvImage.CurrentCell.RowIndex
        Dim nColumn As Integer = Me.dgvImage.CurrentCell.ColumnIndex
        SetAutoShape("", xml.xmlDocument, nRow, nColumn)
        Me.dgvImage.CurrentCell = Me.dgvImage.Rows.Item(nRow).Cells(nColumn)
        SaveWhiteBoard()
        Return retData
    End Function

    ''' <summary>
    ''' Builds the shape XML from the clipboard. It needs a bitmap, taken from the standard image or
    ''' else from cAddinUtility.ClipboardPng. It also needs at least one of the shape format or the
    ''' slides-package format. The theme is optional, but any format that is present and yields
    ''' empty data makes the whole capture fail with code -1. On success, Value is the fendaNix
    ''' document.
    ''' </summary>
    Private Function CreatePartsXML() As evnobexReturns
        Dim retData As New evnobexReturns
        retData.Value = Nothing

        Dim dobj As IDataObject = Clipboard.GetDataObject
        Dim img As Bitmap = Clipboard.GetImage
        If img Is Nothing Then img = cAddinUtility.ClipboardPng()
        If img Is Nothing Then
            retData.Code = -1
            Return retData
        End If
        Dim sData As String
        ' Only this check adds an error message; the other failures return a bare -1.
        If dobj.GetDataPresent("Art::GVML ClipFormat") = False AndAlso dobj.GetDataPresent("PowerPoint 14.0 Slides Package") = False Then
            retData.AddErrorMessage("図形を選択して下さい。")
            retData.Code = -1
            Return retData
        End If

        Dim xml As New fendaNix
        xml.CreateElement(xml.ElementRoot, REGISTRY_ACTIVATE_VALUE)
        If dobj.GetDataPresent("Art::GVML ClipFormat") Then
            sData = ClipDataToBase64("Art::GVML ClipFormat")
            If sData.Length = 0 Then
                retData.Code = -1
                Return retData
            End If
            xml.AddAttribute("value", sData)
        End If
        If dobj.GetDataPresent("PowerPoint 14.0 Slides Package") Then
            sData = ClipDataToBase64("PowerPoint 14.0 Slides Package")
            If sData.Length = 0 Then
                retData.Code = -1
                Return retData
            End If
            xml.AddAttribute("SlidesPackage", sData)
        End If
        If dobj.GetDataPresent("PowerPoint 12.0 Internal Theme") Then
            sData = ClipDataToBase64("PowerPoint 12.0 Internal Theme")
            If sData.Length = 0 Then
                retData.Code = -1
                Return retData
            End If
            xml.AddAttribute("Theme", sData)
        End If
        ' The preview is always stored as PNG, whatever the clipboard bitmap's origin.
        sData = ImageToBase64(img)
        xml.AddAttribute("image", sData)

        retData.Value = xml
        Return retData
    End Function
    ''' <summary>
    ''' Captures the clipboard shape straight into the selected folder through the save dialog. The
    ''' whiteboard node and an empty selection return with Value -1. The save result is not checked:
    ''' the grid is reloaded from files and the shape count is shown even after a cancel.
    ''' </summary>
    Private Function AddFromClipboard() As evnobexReturns
        Dim retData As New evnobexReturns
        retData.Value = -1

        If Me.tvFolder.SelectedNode Is Nothing Then
            Return retData
        End If
        If Me.tvFolder.SelectedNode Is Me.tvFolder.Nodes.Item(0) Then
            Return retData
        End If

        Dim ret As evnobexReturns
        ret = CreatePartsXML()
        If ret.Code <> evnobexReturns.CODE_SUCCESS Then
            Return ret
        End If
        Dim xml As fendaNix = ret.Value
        AddPartsToFolder(xml.xmlDocument)

        Dim nCount As Integer
        nCount = BuildCellsFromFile()
        tsslMessage.Text = nCount & "個の図形があります。"
        Return retData
    End Function
    ''' <summary>
    ''' Returns an empty string when the format's data is absent; callers treat a length of 0 as
    ''' failure.
    ''' </summary>
    Private Function ClipDataToBase64(ByVal sFormat As String) As String
        Dim mstream As IO.MemoryStream = Clipboard.GetDataObject.GetData(sFormat)
        If mstream Is Nothing Then
            Return ""
        End If
        Return Convert.ToBase64String(mstream.ToArray)
    End Function
    Public Function ImageToBase64(ByVal bmp As Bitmap) As String
        Dim ms As New IO.MemoryStream
        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    ''' <summary>
    ''' Opens the paste window for the current shape, passing the root's first child element. While
    ''' m_ATSPfrmPasteToSheet is set, further calls return, so only one paste window exists. The
    ''' owning panel is hidden before the modeless window is shown.
    ''' </summary>
    Private Sub PastePartsToSheet()
        tsslMessage.Text = ""
        If Me.dgvImage.CurrentCell Is Nothing Then Return
        If Me.dgvImage.CurrentCell.Tag Is Nothing Then Return
        Dim ainf As cAutoShapeInfo = Me.dgvImage.CurrentCell.Tag
        If ainf.xmlDocAutoShape Is Nothing Then Return
        If m_ATSPfrmPasteToSheet IsNot Nothing Then Return

        CType(Me.Owner, frmWeControl).Execute("WeAutoShape", "Hide")

        Dim xmlElm As Xml.XmlElement = ainf.xmlDocAutoShape.DocumentElement.ChildNodes.Item(0)
        m_ATSPfrmPasteToSheet = New ATSPfrmPasteToSheet
        m_ATSPfrmPasteToSheet.xmlElmParts = xmlElm
        m_ATSPfrmPasteToSheet.Show(Me)
    End Sub

    ''' <summary>
    ''' Reverses CreatePartsXML. Each attribute present is decoded back into its clipboard format,
    ''' and the PNG preview is offered as a bitmap. Passing True to SetDataObject keeps the data on
    ''' the clipboard after the application exits. The returned object is never changed here.
    ''' </summary>
    Public Function SetClipboard(ByVal xmlElmAutoShape As Xml.XmlElement) As evnobexReturns
        Dim ret As New evnobexReturns

        Dim dobj As New DataObject
        If xmlElmAutoShape.HasAttribute("value") Then
            Dim mstream As IO.MemoryStream = xmlElmToMemoryStream(xmlElmAutoShape, "value")
            dobj.SetData("Art::GVML ClipFormat", mstream)
        End If
        If xmlElmAutoShape.HasAttribute("Theme") Then
            Dim mstream As IO.MemoryStream = xmlElmToMemoryStream(xmlElmAutoShape, "Theme")
            dobj.SetData("PowerPoint 12.0 Internal Theme", mstream)
        End If
        If xmlElmAutoShape.HasAttribute("SlidesPackage") Then
            Dim mstream As IO.MemoryStream = xmlElmToMemoryStream(xmlElmAutoShape, "SlidesPackage")
            dobj.SetData("PowerPoint 14.0 Slides Package", mstream)
        End If
        If xmlElmAutoShape.HasAttribute("image") Then
            Dim imgTmp As Image = Image.FromStream(xmlElmToMemoryStream(xmlElmAutoShape, "image"), True)
            dobj.SetData(DataFormats.Bitmap, imgTmp)
        End If
        Clipboard.SetDataObject(dobj, True)
        Return ret
    End Function
    ''' <summary>
    ''' Decodes one base64 attribute into a new stream positioned at its start.
    ''' </summary>
    Private Function xmlElmToMemoryStream(ByVal xmlElmAutoShape As Xml.XmlElement, ByVal sAttribute As String) As IO.MemoryStream
        Dim bData As Byte() = Convert.FromBase64String(xmlElmAutoShape.GetAttribute(sAttribute))
        Return New IO.MemoryStream(bData)
    End Function
    ''' <summary>
    ''' Renders the shape, scales it to the cell with ImageToCellImage, and marks slide packages
    ''' with an icon. It then stores the image in the cell and updates the cell's existing
    ''' cAutoShapeInfo in place. The scaling width comes from the current cell's column, not from
    ''' nCell; the height comes from row nRow. A render failure is copied into the result and leaves
    ''' the cell unchanged.
    ''' </summary>
    Public Function SetAutoShape(ByVal sFile As String, ByVal xmlDocAutoShape As Xml.XmlDocument, ByVal nRow As Integer, ByVal nCell As Integer) As evnobexReturns
        Dim ret As New evnobexReturns
        Dim retWk As evnobexReturns
        retWk = GetImageFromOasX(xmlDocAutoShape)
        If retWk.Code <> evnobexReturns.CODE_SUCCESS Then
            ret.CopyFrom(retWk)
            Return ret
        End If
        Dim imgBase As Image = retWk.Value
        retWk = ImageToCellImage(imgBase, Me.dgvImage.Columns.Item(Me.dgvImage.CurrentCell.ColumnIndex).Width, Me.dgvImage.Rows.Item(nRow).Height)
        Dim imgDisp As Bitmap = retWk.Value
        ' Looks up the shape element by the same name CreatePartsXML gave it, directly under the
        ' root.
        If CType(xmlDocAutoShape.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE), Xml.XmlElement).HasAttribute("SlidesPackage") Then
            SetSlideIcon(imgDisp)
        End If
        imgBase.Dispose()
        Me.dgvImage.Rows.Item(nRow).Cells.Item(nCell).Value = imgDisp

        ' The tag must already exist; it is updated, not replaced, so other code holding that
        ' object sees the new file and XML.
        Dim ainf As cAutoShapeInfo = Me.dgvImage.Rows.Item(nRow).Cells.Item(nCell).Tag
        ainf.sFile = sFile
        ainf.xmlDocAutoShape = xmlDocAutoShape
        Return ret
    End Function
    ''' <summary>
    ''' Draws the "slide" icon from ImageList1 into the bottom-right corner of the given bitmap,
    ''' changing it in place.
    ''' </summary>
    Public Sub SetSlideIcon(ByVal imgDisp As Bitmap)
        Dim imgSlide As Image = Me.ImageList1.Images.Item("slide")
        Dim g As Graphics = Graphics.FromImage(imgDisp)
        g.DrawImage(imgSlide, imgDisp.Width - imgSlide.Width, imgDisp.Height - imgSlide.Height)
        g.Dispose()

    End Sub

End Class
