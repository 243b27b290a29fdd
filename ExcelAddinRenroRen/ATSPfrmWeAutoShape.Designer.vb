Partial Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ATSPfrmWeAutoShape))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvFolder = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.dgvImage = New System.Windows.Forms.DataGridView()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.pbxImage1 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnFromClipboard = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSetClipboard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnShowWhiteBoard = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnMyFolder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnTagEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnReplaceImage = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSaveAsImage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFileCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFileCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFilePaste = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnDeleteAutoShape = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFolderTagEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSearchOasx = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnRenewFolder = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnBuildThumbnail = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFolderOper = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtnFolderOperNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFolderMyFolderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperLaunchExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tscbxFont = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbtnCopyFont = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnAddFont = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnSettings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtnSettingsBaseFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnSettingsFontAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettingsActivation = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettingsTrial = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnSettingsAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.cmsImageOper = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiPasteFromClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCopyImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTagEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPasteFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFileCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFileCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFilePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSaveAutoShape = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiReplaceImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFolderOper = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiFolderNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMyFolderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderLaunch = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPasteFromClipboard2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFilePaste2 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImage.SuspendLayout()
        CType(Me.pbxImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsImageOper.SuspendLayout()
        Me.cmsFolderOper.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 23)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvFolder)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(744, 466)
        Me.SplitContainer1.SplitterDistance = 219
        Me.SplitContainer1.TabIndex = 0
        '
        'tvFolder
        '
        Me.tvFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFolder.ImageIndex = 0
        Me.tvFolder.ImageList = Me.ImageList1
        Me.tvFolder.LabelEdit = True
        Me.tvFolder.Location = New System.Drawing.Point(0, 0)
        Me.tvFolder.Name = "tvFolder"
        Me.tvFolder.SelectedImageIndex = 0
        Me.tvFolder.Size = New System.Drawing.Size(219, 466)
        Me.tvFolder.TabIndex = 173
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "whiteboard")
        Me.ImageList1.Images.SetKeyName(1, "momentary")
        Me.ImageList1.Images.SetKeyName(2, "ordinary")
        Me.ImageList1.Images.SetKeyName(3, "monitorOFF")
        Me.ImageList1.Images.SetKeyName(4, "monitorON")
        Me.ImageList1.Images.SetKeyName(5, "slide")
        Me.ImageList1.Images.SetKeyName(6, "slide0")
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvImage)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlImage)
        Me.SplitContainer2.Size = New System.Drawing.Size(521, 466)
        Me.SplitContainer2.SplitterDistance = 259
        Me.SplitContainer2.TabIndex = 0
        '
        'dgvImage
        '
        Me.dgvImage.AllowUserToAddRows = False
        Me.dgvImage.BackgroundColor = System.Drawing.Color.White
        Me.dgvImage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvImage.Location = New System.Drawing.Point(0, 0)
        Me.dgvImage.MultiSelect = False
        Me.dgvImage.Name = "dgvImage"
        Me.dgvImage.ReadOnly = True
        Me.dgvImage.RowTemplate.Height = 21
        Me.dgvImage.Size = New System.Drawing.Size(521, 259)
        Me.dgvImage.TabIndex = 1
        '
        'pnlImage
        '
        Me.pnlImage.AutoScroll = True
        Me.pnlImage.BackColor = System.Drawing.Color.White
        Me.pnlImage.Controls.Add(Me.pbxImage1)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(521, 203)
        Me.pnlImage.TabIndex = 1
        '
        'pbxImage1
        '
        Me.pbxImage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbxImage1.Location = New System.Drawing.Point(0, 0)
        Me.pbxImage1.Name = "pbxImage1"
        Me.pbxImage1.Size = New System.Drawing.Size(100, 50)
        Me.pbxImage1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxImage1.TabIndex = 0
        Me.pbxImage1.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 489)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(744, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(119, 17)
        Me.tsslMessage.Text = "ToolStripStatusLabel1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnFromClipboard, Me.tsbtnSetClipboard, Me.ToolStripSeparator13, Me.tsbtnShowWhiteBoard, Me.tsbtnMyFolder, Me.ToolStripSeparator2, Me.tsbtnTagEdit, Me.tsbtnReplaceImage, Me.tsbtnSave, Me.tsbtnSaveAsImage, Me.ToolStripSeparator11, Me.tsbtnFileCopy, Me.tsbtnFileCut, Me.tsbtnFilePaste, Me.tsbtnDeleteAutoShape, Me.ToolStripSeparator3, Me.tsbtnFolderTagEdit, Me.tsbtnSearchOasx, Me.tsbtnRenewFolder, Me.tsbtnBuildThumbnail, Me.tsbtnFolderOper, Me.ToolStripSeparator4, Me.tscbxFont, Me.tsbtnCopyFont, Me.tsbtnAddFont, Me.ToolStripSeparator9, Me.tsbtnSettings})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 23)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnFromClipboard
        '
        Me.tsbtnFromClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFromClipboard.Image = CType(resources.GetObject("tsbtnFromClipboard.Image"), System.Drawing.Image)
        Me.tsbtnFromClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFromClipboard.Name = "tsbtnFromClipboard"
        Me.tsbtnFromClipboard.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnFromClipboard.Text = "ToolStripButton1"
        Me.tsbtnFromClipboard.ToolTipText = "部品登録"
        '
        'tsbtnSetClipboard
        '
        Me.tsbtnSetClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSetClipboard.Image = CType(resources.GetObject("tsbtnSetClipboard.Image"), System.Drawing.Image)
        Me.tsbtnSetClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSetClipboard.Name = "tsbtnSetClipboard"
        Me.tsbtnSetClipboard.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnSetClipboard.Text = "シートに貼り付け"
        Me.tsbtnSetClipboard.ToolTipText = "シートに貼り付け"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 23)
        '
        'tsbtnShowWhiteBoard
        '
        Me.tsbtnShowWhiteBoard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnShowWhiteBoard.Image = CType(resources.GetObject("tsbtnShowWhiteBoard.Image"), System.Drawing.Image)
        Me.tsbtnShowWhiteBoard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnShowWhiteBoard.Name = "tsbtnShowWhiteBoard"
        Me.tsbtnShowWhiteBoard.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnShowWhiteBoard.Text = "ホワイトボードを表示"
        '
        'tsbtnMyFolder
        '
        Me.tsbtnMyFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnMyFolder.Image = CType(resources.GetObject("tsbtnMyFolder.Image"), System.Drawing.Image)
        Me.tsbtnMyFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnMyFolder.Name = "tsbtnMyFolder"
        Me.tsbtnMyFolder.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnMyFolder.Text = "マイフォルダー"
        Me.tsbtnMyFolder.ToolTipText = "マイフォルダーを表示"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'tsbtnTagEdit
        '
        Me.tsbtnTagEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnTagEdit.Image = CType(resources.GetObject("tsbtnTagEdit.Image"), System.Drawing.Image)
        Me.tsbtnTagEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnTagEdit.Name = "tsbtnTagEdit"
        Me.tsbtnTagEdit.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnTagEdit.Text = "プロパティ"
        Me.tsbtnTagEdit.ToolTipText = "プロパティ"
        '
        'tsbtnReplaceImage
        '
        Me.tsbtnReplaceImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnReplaceImage.Image = CType(resources.GetObject("tsbtnReplaceImage.Image"), System.Drawing.Image)
        Me.tsbtnReplaceImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnReplaceImage.Name = "tsbtnReplaceImage"
        Me.tsbtnReplaceImage.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnReplaceImage.Text = "サムネイル変更"
        Me.tsbtnReplaceImage.ToolTipText = "サムネイル画像変更"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnSave.Text = "部品として保存"
        '
        'tsbtnSaveAsImage
        '
        Me.tsbtnSaveAsImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSaveAsImage.Image = CType(resources.GetObject("tsbtnSaveAsImage.Image"), System.Drawing.Image)
        Me.tsbtnSaveAsImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSaveAsImage.Name = "tsbtnSaveAsImage"
        Me.tsbtnSaveAsImage.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnSaveAsImage.Text = "画像ファイルとして保存"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 23)
        '
        'tsbtnFileCopy
        '
        Me.tsbtnFileCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFileCopy.Image = CType(resources.GetObject("tsbtnFileCopy.Image"), System.Drawing.Image)
        Me.tsbtnFileCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFileCopy.Name = "tsbtnFileCopy"
        Me.tsbtnFileCopy.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnFileCopy.Text = "ファイルコピー"
        '
        'tsbtnFileCut
        '
        Me.tsbtnFileCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFileCut.Image = CType(resources.GetObject("tsbtnFileCut.Image"), System.Drawing.Image)
        Me.tsbtnFileCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFileCut.Name = "tsbtnFileCut"
        Me.tsbtnFileCut.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnFileCut.Text = "ファイル切り取り"
        '
        'tsbtnFilePaste
        '
        Me.tsbtnFilePaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFilePaste.Image = CType(resources.GetObject("tsbtnFilePaste.Image"), System.Drawing.Image)
        Me.tsbtnFilePaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFilePaste.Name = "tsbtnFilePaste"
        Me.tsbtnFilePaste.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnFilePaste.Text = "ファイル貼り付け"
        '
        'tsbtnDeleteAutoShape
        '
        Me.tsbtnDeleteAutoShape.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnDeleteAutoShape.Image = CType(resources.GetObject("tsbtnDeleteAutoShape.Image"), System.Drawing.Image)
        Me.tsbtnDeleteAutoShape.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDeleteAutoShape.Name = "tsbtnDeleteAutoShape"
        Me.tsbtnDeleteAutoShape.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnDeleteAutoShape.Text = "削除"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'tsbtnFolderTagEdit
        '
        Me.tsbtnFolderTagEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFolderTagEdit.Image = CType(resources.GetObject("tsbtnFolderTagEdit.Image"), System.Drawing.Image)
        Me.tsbtnFolderTagEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFolderTagEdit.Name = "tsbtnFolderTagEdit"
        Me.tsbtnFolderTagEdit.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnFolderTagEdit.Text = "フォルダ内全部品へ同一タグ設定"
        '
        'tsbtnSearchOasx
        '
        Me.tsbtnSearchOasx.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSearchOasx.Image = CType(resources.GetObject("tsbtnSearchOasx.Image"), System.Drawing.Image)
        Me.tsbtnSearchOasx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSearchOasx.Name = "tsbtnSearchOasx"
        Me.tsbtnSearchOasx.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnSearchOasx.Text = "タグ検索"
        Me.tsbtnSearchOasx.ToolTipText = "タグ検索"
        '
        'tsbtnRenewFolder
        '
        Me.tsbtnRenewFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnRenewFolder.Image = CType(resources.GetObject("tsbtnRenewFolder.Image"), System.Drawing.Image)
        Me.tsbtnRenewFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnRenewFolder.Name = "tsbtnRenewFolder"
        Me.tsbtnRenewFolder.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnRenewFolder.Text = "フォルダ再表示"
        '
        'tsbtnBuildThumbnail
        '
        Me.tsbtnBuildThumbnail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnBuildThumbnail.Image = CType(resources.GetObject("tsbtnBuildThumbnail.Image"), System.Drawing.Image)
        Me.tsbtnBuildThumbnail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnBuildThumbnail.Name = "tsbtnBuildThumbnail"
        Me.tsbtnBuildThumbnail.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnBuildThumbnail.Text = "フォルダ内全部品のリスト画像作成"
        Me.tsbtnBuildThumbnail.ToolTipText = "フォルダ内全部品のリスト画像作成"
        '
        'tsbtnFolderOper
        '
        Me.tsbtnFolderOper.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFolderOper.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnFolderOperNew, Me.tsbtnFolderOperRename, Me.tsbtnFolderOperDelete, Me.ToolStripSeparator12, Me.tsbtnFolderMyFolderSetting, Me.tsbtnFolderOperLaunchExplorer})
        Me.tsbtnFolderOper.Image = CType(resources.GetObject("tsbtnFolderOper.Image"), System.Drawing.Image)
        Me.tsbtnFolderOper.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFolderOper.Name = "tsbtnFolderOper"
        Me.tsbtnFolderOper.Size = New System.Drawing.Size(29, 20)
        Me.tsbtnFolderOper.Text = "フォルダー操作"
        '
        'tsbtnFolderOperNew
        '
        Me.tsbtnFolderOperNew.Image = CType(resources.GetObject("tsbtnFolderOperNew.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperNew.Name = "tsbtnFolderOperNew"
        Me.tsbtnFolderOperNew.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperNew.Text = "サブフォルダー作成"
        Me.tsbtnFolderOperNew.ToolTipText = "サブフォルダー作成"
        '
        'tsbtnFolderOperRename
        '
        Me.tsbtnFolderOperRename.Image = CType(resources.GetObject("tsbtnFolderOperRename.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperRename.Name = "tsbtnFolderOperRename"
        Me.tsbtnFolderOperRename.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperRename.Text = "フォルダー名変更"
        Me.tsbtnFolderOperRename.ToolTipText = "フォルダー名変更"
        '
        'tsbtnFolderOperDelete
        '
        Me.tsbtnFolderOperDelete.Image = CType(resources.GetObject("tsbtnFolderOperDelete.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperDelete.Name = "tsbtnFolderOperDelete"
        Me.tsbtnFolderOperDelete.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperDelete.Text = "フォルダー削除"
        Me.tsbtnFolderOperDelete.ToolTipText = "フォルダー削除"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(226, 6)
        '
        'tsbtnFolderMyFolderSetting
        '
        Me.tsbtnFolderMyFolderSetting.Image = CType(resources.GetObject("tsbtnFolderMyFolderSetting.Image"), System.Drawing.Image)
        Me.tsbtnFolderMyFolderSetting.Name = "tsbtnFolderMyFolderSetting"
        Me.tsbtnFolderMyFolderSetting.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderMyFolderSetting.Text = "フォルダーをマイフォルダーに設定"
        '
        'tsbtnFolderOperLaunchExplorer
        '
        Me.tsbtnFolderOperLaunchExplorer.Image = CType(resources.GetObject("tsbtnFolderOperLaunchExplorer.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperLaunchExplorer.Name = "tsbtnFolderOperLaunchExplorer"
        Me.tsbtnFolderOperLaunchExplorer.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperLaunchExplorer.Text = "フォルダーをエクスプローラーで表示"
        Me.tsbtnFolderOperLaunchExplorer.ToolTipText = "フォルダーをエクスプローラーで表示"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'tscbxFont
        '
        Me.tscbxFont.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.tscbxFont.Name = "tscbxFont"
        Me.tscbxFont.Size = New System.Drawing.Size(121, 23)
        '
        'tsbtnCopyFont
        '
        Me.tsbtnCopyFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnCopyFont.Image = CType(resources.GetObject("tsbtnCopyFont.Image"), System.Drawing.Image)
        Me.tsbtnCopyFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCopyFont.Name = "tsbtnCopyFont"
        Me.tsbtnCopyFont.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnCopyFont.Text = "フォント名をコピー"
        Me.tsbtnCopyFont.ToolTipText = "フォント名コピー"
        '
        'tsbtnAddFont
        '
        Me.tsbtnAddFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnAddFont.Image = CType(resources.GetObject("tsbtnAddFont.Image"), System.Drawing.Image)
        Me.tsbtnAddFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAddFont.Name = "tsbtnAddFont"
        Me.tsbtnAddFont.Size = New System.Drawing.Size(23, 20)
        Me.tsbtnAddFont.Text = "フォント名を追加"
        Me.tsbtnAddFont.ToolTipText = "フォント名追加"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 23)
        '
        'tsbtnSettings
        '
        Me.tsbtnSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSettingsBaseFolder, Me.tsbtnSettingsFontAdmin, Me.tsmiSettingsActivation, Me.tsmiSettingsTrial, Me.tsbtnSettingsAbout})
        Me.tsbtnSettings.Image = CType(resources.GetObject("tsbtnSettings.Image"), System.Drawing.Image)
        Me.tsbtnSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSettings.Name = "tsbtnSettings"
        Me.tsbtnSettings.Size = New System.Drawing.Size(29, 20)
        Me.tsbtnSettings.Text = "設定"
        '
        'tsbtnSettingsBaseFolder
        '
        Me.tsbtnSettingsBaseFolder.Image = CType(resources.GetObject("tsbtnSettingsBaseFolder.Image"), System.Drawing.Image)
        Me.tsbtnSettingsBaseFolder.Name = "tsbtnSettingsBaseFolder"
        Me.tsbtnSettingsBaseFolder.Size = New System.Drawing.Size(173, 22)
        Me.tsbtnSettingsBaseFolder.Text = "データフォルダ設定"
        Me.tsbtnSettingsBaseFolder.ToolTipText = "データフォルダ設定"
        '
        'tsbtnSettingsFontAdmin
        '
        Me.tsbtnSettingsFontAdmin.Image = CType(resources.GetObject("tsbtnSettingsFontAdmin.Image"), System.Drawing.Image)
        Me.tsbtnSettingsFontAdmin.Name = "tsbtnSettingsFontAdmin"
        Me.tsbtnSettingsFontAdmin.Size = New System.Drawing.Size(173, 22)
        Me.tsbtnSettingsFontAdmin.Text = "フォント名管理"
        Me.tsbtnSettingsFontAdmin.ToolTipText = "フォント名管理"
        '
        'tsmiSettingsActivation
        '
        Me.tsmiSettingsActivation.Image = CType(resources.GetObject("tsmiSettingsActivation.Image"), System.Drawing.Image)
        Me.tsmiSettingsActivation.Name = "tsmiSettingsActivation"
        Me.tsmiSettingsActivation.Size = New System.Drawing.Size(173, 22)
        Me.tsmiSettingsActivation.Text = "アクティブ化"
        Me.tsmiSettingsActivation.ToolTipText = "アクティブ化"
        '
        'tsmiSettingsTrial
        '
        Me.tsmiSettingsTrial.Image = CType(resources.GetObject("tsmiSettingsTrial.Image"), System.Drawing.Image)
        Me.tsmiSettingsTrial.Name = "tsmiSettingsTrial"
        Me.tsmiSettingsTrial.Size = New System.Drawing.Size(173, 22)
        Me.tsmiSettingsTrial.Text = "試用"
        Me.tsmiSettingsTrial.ToolTipText = "試用"
        '
        'tsbtnSettingsAbout
        '
        Me.tsbtnSettingsAbout.Image = CType(resources.GetObject("tsbtnSettingsAbout.Image"), System.Drawing.Image)
        Me.tsbtnSettingsAbout.Name = "tsbtnSettingsAbout"
        Me.tsbtnSettingsAbout.Size = New System.Drawing.Size(173, 22)
        Me.tsbtnSettingsAbout.Text = "このプログラムについて"
        Me.tsbtnSettingsAbout.ToolTipText = "このプログラムについて"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'cmsImageOper
        '
        Me.cmsImageOper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPasteFromClipboard, Me.tsmiCopyImage, Me.tsmiTagEdit, Me.tsmiPasteFromFile, Me.ToolStripSeparator6, Me.tsmiFileCopy, Me.tsmiFileCut, Me.tsmiFilePaste, Me.tsmiRemove, Me.ToolStripSeparator10, Me.tsmiSaveAutoShape, Me.tsmiSaveImage, Me.ToolStripSeparator7, Me.tsmiReplaceImage})
        Me.cmsImageOper.Name = "cmsImageOper"
        Me.cmsImageOper.Size = New System.Drawing.Size(187, 286)
        '
        'tsmiPasteFromClipboard
        '
        Me.tsmiPasteFromClipboard.Image = CType(resources.GetObject("tsmiPasteFromClipboard.Image"), System.Drawing.Image)
        Me.tsmiPasteFromClipboard.Name = "tsmiPasteFromClipboard"
        Me.tsmiPasteFromClipboard.Size = New System.Drawing.Size(186, 22)
        Me.tsmiPasteFromClipboard.Text = "部品登録"
        '
        'tsmiCopyImage
        '
        Me.tsmiCopyImage.Image = CType(resources.GetObject("tsmiCopyImage.Image"), System.Drawing.Image)
        Me.tsmiCopyImage.Name = "tsmiCopyImage"
        Me.tsmiCopyImage.Size = New System.Drawing.Size(186, 22)
        Me.tsmiCopyImage.Text = "シートに貼り付け"
        '
        'tsmiTagEdit
        '
        Me.tsmiTagEdit.Image = CType(resources.GetObject("tsmiTagEdit.Image"), System.Drawing.Image)
        Me.tsmiTagEdit.Name = "tsmiTagEdit"
        Me.tsmiTagEdit.Size = New System.Drawing.Size(186, 22)
        Me.tsmiTagEdit.Text = "プロパティ"
        '
        'tsmiPasteFromFile
        '
        Me.tsmiPasteFromFile.Image = CType(resources.GetObject("tsmiPasteFromFile.Image"), System.Drawing.Image)
        Me.tsmiPasteFromFile.Name = "tsmiPasteFromFile"
        Me.tsmiPasteFromFile.Size = New System.Drawing.Size(186, 22)
        Me.tsmiPasteFromFile.Text = "ホワイトボードに貼り付け"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiFileCopy
        '
        Me.tsmiFileCopy.Image = CType(resources.GetObject("tsmiFileCopy.Image"), System.Drawing.Image)
        Me.tsmiFileCopy.Name = "tsmiFileCopy"
        Me.tsmiFileCopy.Size = New System.Drawing.Size(186, 22)
        Me.tsmiFileCopy.Text = "ファイルコピー"
        '
        'tsmiFileCut
        '
        Me.tsmiFileCut.Image = CType(resources.GetObject("tsmiFileCut.Image"), System.Drawing.Image)
        Me.tsmiFileCut.Name = "tsmiFileCut"
        Me.tsmiFileCut.Size = New System.Drawing.Size(186, 22)
        Me.tsmiFileCut.Text = "ファイル切り取り"
        '
        'tsmiFilePaste
        '
        Me.tsmiFilePaste.Image = CType(resources.GetObject("tsmiFilePaste.Image"), System.Drawing.Image)
        Me.tsmiFilePaste.Name = "tsmiFilePaste"
        Me.tsmiFilePaste.Size = New System.Drawing.Size(186, 22)
        Me.tsmiFilePaste.Text = "ファイル貼り付け"
        '
        'tsmiRemove
        '
        Me.tsmiRemove.Image = CType(resources.GetObject("tsmiRemove.Image"), System.Drawing.Image)
        Me.tsmiRemove.Name = "tsmiRemove"
        Me.tsmiRemove.Size = New System.Drawing.Size(186, 22)
        Me.tsmiRemove.Text = "削除"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiSaveAutoShape
        '
        Me.tsmiSaveAutoShape.Image = CType(resources.GetObject("tsmiSaveAutoShape.Image"), System.Drawing.Image)
        Me.tsmiSaveAutoShape.Name = "tsmiSaveAutoShape"
        Me.tsmiSaveAutoShape.Size = New System.Drawing.Size(186, 22)
        Me.tsmiSaveAutoShape.Text = "部品として保存"
        '
        'tsmiSaveImage
        '
        Me.tsmiSaveImage.Image = CType(resources.GetObject("tsmiSaveImage.Image"), System.Drawing.Image)
        Me.tsmiSaveImage.Name = "tsmiSaveImage"
        Me.tsmiSaveImage.Size = New System.Drawing.Size(186, 22)
        Me.tsmiSaveImage.Text = "画像ファイルとして保存"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiReplaceImage
        '
        Me.tsmiReplaceImage.Image = CType(resources.GetObject("tsmiReplaceImage.Image"), System.Drawing.Image)
        Me.tsmiReplaceImage.Name = "tsmiReplaceImage"
        Me.tsmiReplaceImage.Size = New System.Drawing.Size(186, 22)
        Me.tsmiReplaceImage.Text = "サムネイル画像変更"
        '
        'cmsFolderOper
        '
        Me.cmsFolderOper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFolderNew, Me.tsmiFolderRename, Me.tsmiFolderDelete, Me.ToolStripSeparator5, Me.tsmiMyFolderSetting, Me.tsmiFolderLaunch, Me.tsmiPasteFromClipboard2, Me.tsmiFilePaste2})
        Me.cmsFolderOper.Name = "cmsFolderOper"
        Me.cmsFolderOper.Size = New System.Drawing.Size(230, 164)
        '
        'tsmiFolderNew
        '
        Me.tsmiFolderNew.Image = CType(resources.GetObject("tsmiFolderNew.Image"), System.Drawing.Image)
        Me.tsmiFolderNew.Name = "tsmiFolderNew"
        Me.tsmiFolderNew.Size = New System.Drawing.Size(180, 22)
        Me.tsmiFolderNew.Text = "サブフォルダー作成"
        '
        'tsmiFolderRename
        '
        Me.tsmiFolderRename.Image = CType(resources.GetObject("tsmiFolderRename.Image"), System.Drawing.Image)
        Me.tsmiFolderRename.Name = "tsmiFolderRename"
        Me.tsmiFolderRename.Size = New System.Drawing.Size(180, 22)
        Me.tsmiFolderRename.Text = "フォルダー名変更"
        '
        'tsmiFolderDelete
        '
        Me.tsmiFolderDelete.Image = CType(resources.GetObject("tsmiFolderDelete.Image"), System.Drawing.Image)
        Me.tsmiFolderDelete.Name = "tsmiFolderDelete"
        Me.tsmiFolderDelete.Size = New System.Drawing.Size(180, 22)
        Me.tsmiFolderDelete.Text = "フォルダー削除"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(177, 6)
        '
        'tsmiMyFolderSetting
        '
        Me.tsmiMyFolderSetting.Image = CType(resources.GetObject("tsmiMyFolderSetting.Image"), System.Drawing.Image)
        Me.tsmiMyFolderSetting.Name = "tsmiMyFolderSetting"
        Me.tsmiMyFolderSetting.Size = New System.Drawing.Size(229, 22)
        Me.tsmiMyFolderSetting.Text = "フォルダーをマイフォルダーに設定"
        '
        'tsmiFolderLaunch
        '
        Me.tsmiFolderLaunch.Image = CType(resources.GetObject("tsmiFolderLaunch.Image"), System.Drawing.Image)
        Me.tsmiFolderLaunch.Name = "tsmiFolderLaunch"
        Me.tsmiFolderLaunch.Size = New System.Drawing.Size(229, 22)
        Me.tsmiFolderLaunch.Text = "フォルダーをエクスプローラーで表示"
        '
        'tsmiPasteFromClipboard2
        '
        Me.tsmiPasteFromClipboard2.Image = CType(resources.GetObject("tsmiPasteFromClipboard2.Image"), System.Drawing.Image)
        Me.tsmiPasteFromClipboard2.Name = "tsmiPasteFromClipboard2"
        Me.tsmiPasteFromClipboard2.Size = New System.Drawing.Size(180, 22)
        Me.tsmiPasteFromClipboard2.Text = "部品登録"
        '
        'tsmiFilePaste2
        '
        Me.tsmiFilePaste2.Image = CType(resources.GetObject("tsmiFilePaste2.Image"), System.Drawing.Image)
        Me.tsmiFilePaste2.Name = "tsmiFilePaste2"
        Me.tsmiFilePaste2.Size = New System.Drawing.Size(229, 22)
        Me.tsmiFilePaste2.Text = "ファイル貼付け"
        '
        'ATSPfrmWeAutoShape
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 511)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ATSPfrmWeAutoShape"
        Me.Text = "Excel図形部品管理"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImage.ResumeLayout(False)
        Me.pnlImage.PerformLayout()
        CType(Me.pbxImage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsImageOper.ResumeLayout(False)
        Me.cmsFolderOper.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
