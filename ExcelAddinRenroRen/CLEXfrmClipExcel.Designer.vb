<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CLEXfrmClipExcel
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CLEXfrmClipExcel))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnFromClipboard = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSetClipboard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnShowWhiteBoard = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnMyFolder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnTagEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSaveAsImage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFileCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFileCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFilePaste = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnDeleteAutoShape = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnSearchOasx = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnRenewFolder = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnFolderOper = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtnFolderOperNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFolderMyFolderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnFolderOperLaunchExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnSettings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtnSettingsBaseFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettingsActivation = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettingsTrial = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnSettingsAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvFolder = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.dgvParts = New System.Windows.Forms.DataGridView()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.pbxImage1 = New System.Windows.Forms.PictureBox()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.cmsFolderOper = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiFolderNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMyFolderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFolderLaunch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFromClipboard2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFilePaste2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsImageOper = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiFromClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiTagEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCopyImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPasteFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFileCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFileCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFilePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSaveParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImage.SuspendLayout()
        CType(Me.pbxImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFolderOper.SuspendLayout()
        Me.cmsImageOper.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnFromClipboard, Me.tsbtnSetClipboard, Me.ToolStripSeparator9, Me.tsbtnShowWhiteBoard, Me.tsbtnMyFolder, Me.ToolStripSeparator2, Me.tsbtnTagEdit, Me.tsbtnSave, Me.tsbtnSaveAsImage, Me.ToolStripSeparator1, Me.tsbtnFileCopy, Me.tsbtnFileCut, Me.tsbtnFilePaste, Me.tsbtnDeleteAutoShape, Me.ToolStripSeparator3, Me.tsbtnSearchOasx, Me.tsbtnRenewFolder, Me.tsbtnFolderOper, Me.tsbtnSettings})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnFromClipboard
        '
        Me.tsbtnFromClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFromClipboard.Image = CType(resources.GetObject("tsbtnFromClipboard.Image"), System.Drawing.Image)
        Me.tsbtnFromClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFromClipboard.Name = "tsbtnFromClipboard"
        Me.tsbtnFromClipboard.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFromClipboard.Text = "ToolStripButton1"
        Me.tsbtnFromClipboard.ToolTipText = "部品登録"
        '
        'tsbtnSetClipboard
        '
        Me.tsbtnSetClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSetClipboard.Image = CType(resources.GetObject("tsbtnSetClipboard.Image"), System.Drawing.Image)
        Me.tsbtnSetClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSetClipboard.Name = "tsbtnSetClipboard"
        Me.tsbtnSetClipboard.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSetClipboard.Text = "ToolStripButton2"
        Me.tsbtnSetClipboard.ToolTipText = "部品をシートに貼り付け"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnShowWhiteBoard
        '
        Me.tsbtnShowWhiteBoard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnShowWhiteBoard.Image = CType(resources.GetObject("tsbtnShowWhiteBoard.Image"), System.Drawing.Image)
        Me.tsbtnShowWhiteBoard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnShowWhiteBoard.Name = "tsbtnShowWhiteBoard"
        Me.tsbtnShowWhiteBoard.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnShowWhiteBoard.Text = "ホワイトボードを表示"
        '
        'tsbtnMyFolder
        '
        Me.tsbtnMyFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnMyFolder.Image = CType(resources.GetObject("tsbtnMyFolder.Image"), System.Drawing.Image)
        Me.tsbtnMyFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnMyFolder.Name = "tsbtnMyFolder"
        Me.tsbtnMyFolder.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnMyFolder.Text = "マイフォルダーを表示"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnTagEdit
        '
        Me.tsbtnTagEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnTagEdit.Image = CType(resources.GetObject("tsbtnTagEdit.Image"), System.Drawing.Image)
        Me.tsbtnTagEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnTagEdit.Name = "tsbtnTagEdit"
        Me.tsbtnTagEdit.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnTagEdit.Text = "プロパティ"
        Me.tsbtnTagEdit.ToolTipText = "プロパティ"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSave.Text = "ToolStripButton1"
        Me.tsbtnSave.ToolTipText = "部品として保存"
        '
        'tsbtnSaveAsImage
        '
        Me.tsbtnSaveAsImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSaveAsImage.Image = CType(resources.GetObject("tsbtnSaveAsImage.Image"), System.Drawing.Image)
        Me.tsbtnSaveAsImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSaveAsImage.Name = "tsbtnSaveAsImage"
        Me.tsbtnSaveAsImage.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSaveAsImage.Text = "ToolStripButton1"
        Me.tsbtnSaveAsImage.ToolTipText = "画像ファイルとして保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnFileCopy
        '
        Me.tsbtnFileCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFileCopy.Image = CType(resources.GetObject("tsbtnFileCopy.Image"), System.Drawing.Image)
        Me.tsbtnFileCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFileCopy.Name = "tsbtnFileCopy"
        Me.tsbtnFileCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFileCopy.Text = "ファイルコピー"
        '
        'tsbtnFileCut
        '
        Me.tsbtnFileCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFileCut.Image = CType(resources.GetObject("tsbtnFileCut.Image"), System.Drawing.Image)
        Me.tsbtnFileCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFileCut.Name = "tsbtnFileCut"
        Me.tsbtnFileCut.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFileCut.Text = "ファイル切り取り"
        '
        'tsbtnFilePaste
        '
        Me.tsbtnFilePaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFilePaste.Image = CType(resources.GetObject("tsbtnFilePaste.Image"), System.Drawing.Image)
        Me.tsbtnFilePaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFilePaste.Name = "tsbtnFilePaste"
        Me.tsbtnFilePaste.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnFilePaste.Text = "ファイル貼り付け"
        '
        'tsbtnDeleteAutoShape
        '
        Me.tsbtnDeleteAutoShape.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnDeleteAutoShape.Image = CType(resources.GetObject("tsbtnDeleteAutoShape.Image"), System.Drawing.Image)
        Me.tsbtnDeleteAutoShape.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDeleteAutoShape.Name = "tsbtnDeleteAutoShape"
        Me.tsbtnDeleteAutoShape.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnDeleteAutoShape.Text = "削除"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnSearchOasx
        '
        Me.tsbtnSearchOasx.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSearchOasx.Image = CType(resources.GetObject("tsbtnSearchOasx.Image"), System.Drawing.Image)
        Me.tsbtnSearchOasx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSearchOasx.Name = "tsbtnSearchOasx"
        Me.tsbtnSearchOasx.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSearchOasx.Text = "ToolStripButton1"
        Me.tsbtnSearchOasx.ToolTipText = "タグを検索"
        '
        'tsbtnRenewFolder
        '
        Me.tsbtnRenewFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnRenewFolder.Image = CType(resources.GetObject("tsbtnRenewFolder.Image"), System.Drawing.Image)
        Me.tsbtnRenewFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnRenewFolder.Name = "tsbtnRenewFolder"
        Me.tsbtnRenewFolder.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnRenewFolder.Text = "フォルダ再表示"
        '
        'tsbtnFolderOper
        '
        Me.tsbtnFolderOper.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnFolderOper.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnFolderOperNew, Me.tsbtnFolderOperRename, Me.tsbtnFolderOperDelete, Me.ToolStripSeparator8, Me.tsbtnFolderMyFolderSetting, Me.tsbtnFolderOperLaunchExplorer})
        Me.tsbtnFolderOper.Image = CType(resources.GetObject("tsbtnFolderOper.Image"), System.Drawing.Image)
        Me.tsbtnFolderOper.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFolderOper.Name = "tsbtnFolderOper"
        Me.tsbtnFolderOper.Size = New System.Drawing.Size(29, 22)
        Me.tsbtnFolderOper.Text = "フォルダー操作"
        '
        'tsbtnFolderOperNew
        '
        Me.tsbtnFolderOperNew.Image = CType(resources.GetObject("tsbtnFolderOperNew.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperNew.Name = "tsbtnFolderOperNew"
        Me.tsbtnFolderOperNew.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperNew.Text = "サブフォルダー作成"
        '
        'tsbtnFolderOperRename
        '
        Me.tsbtnFolderOperRename.Image = CType(resources.GetObject("tsbtnFolderOperRename.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperRename.Name = "tsbtnFolderOperRename"
        Me.tsbtnFolderOperRename.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperRename.Text = "フォルダー名変更"
        '
        'tsbtnFolderOperDelete
        '
        Me.tsbtnFolderOperDelete.Image = CType(resources.GetObject("tsbtnFolderOperDelete.Image"), System.Drawing.Image)
        Me.tsbtnFolderOperDelete.Name = "tsbtnFolderOperDelete"
        Me.tsbtnFolderOperDelete.Size = New System.Drawing.Size(229, 22)
        Me.tsbtnFolderOperDelete.Text = "フォルダー削除"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(226, 6)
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
        '
        'tsbtnSettings
        '
        Me.tsbtnSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSettingsBaseFolder, Me.tsmiSettingsActivation, Me.tsmiSettingsTrial, Me.tsbtnSettingsAbout})
        Me.tsbtnSettings.Image = CType(resources.GetObject("tsbtnSettings.Image"), System.Drawing.Image)
        Me.tsbtnSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSettings.Name = "tsbtnSettings"
        Me.tsbtnSettings.Size = New System.Drawing.Size(29, 22)
        Me.tsbtnSettings.Text = "設定"
        '
        'tsbtnSettingsBaseFolder
        '
        Me.tsbtnSettingsBaseFolder.Image = CType(resources.GetObject("tsbtnSettingsBaseFolder.Image"), System.Drawing.Image)
        Me.tsbtnSettingsBaseFolder.Name = "tsbtnSettingsBaseFolder"
        Me.tsbtnSettingsBaseFolder.Size = New System.Drawing.Size(180, 22)
        Me.tsbtnSettingsBaseFolder.Text = "データフォルダ設定"
        '
        'tsmiSettingsActivation
        '
        Me.tsmiSettingsActivation.Image = CType(resources.GetObject("tsmiSettingsActivation.Image"), System.Drawing.Image)
        Me.tsmiSettingsActivation.Name = "tsmiSettingsActivation"
        Me.tsmiSettingsActivation.Size = New System.Drawing.Size(180, 22)
        Me.tsmiSettingsActivation.Text = "アクティブ化"
        '
        'tsmiSettingsTrial
        '
        Me.tsmiSettingsTrial.Image = CType(resources.GetObject("tsmiSettingsTrial.Image"), System.Drawing.Image)
        Me.tsmiSettingsTrial.Name = "tsmiSettingsTrial"
        Me.tsmiSettingsTrial.Size = New System.Drawing.Size(180, 22)
        Me.tsmiSettingsTrial.Text = "試用"
        '
        'tsbtnSettingsAbout
        '
        Me.tsbtnSettingsAbout.Image = CType(resources.GetObject("tsbtnSettingsAbout.Image"), System.Drawing.Image)
        Me.tsbtnSettingsAbout.Name = "tsbtnSettingsAbout"
        Me.tsbtnSettingsAbout.Size = New System.Drawing.Size(180, 22)
        Me.tsbtnSettingsAbout.Text = "このプログラムについて"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 439)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(744, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(119, 17)
        Me.tsslMessage.Text = "ToolStripStatusLabel1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvFolder)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(744, 414)
        Me.SplitContainer1.SplitterDistance = 219
        Me.SplitContainer1.TabIndex = 6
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
        Me.tvFolder.Size = New System.Drawing.Size(219, 414)
        Me.tvFolder.TabIndex = 173
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "momentary")
        Me.ImageList1.Images.SetKeyName(1, "ordinary")
        Me.ImageList1.Images.SetKeyName(2, "monitorOFF")
        Me.ImageList1.Images.SetKeyName(3, "monitorON")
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvParts)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlImage)
        Me.SplitContainer2.Size = New System.Drawing.Size(521, 414)
        Me.SplitContainer2.SplitterDistance = 236
        Me.SplitContainer2.TabIndex = 0
        '
        'dgvParts
        '
        Me.dgvParts.AllowUserToAddRows = False
        Me.dgvParts.BackgroundColor = System.Drawing.Color.White
        Me.dgvParts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvParts.Location = New System.Drawing.Point(0, 0)
        Me.dgvParts.MultiSelect = False
        Me.dgvParts.Name = "dgvParts"
        Me.dgvParts.RowTemplate.Height = 21
        Me.dgvParts.Size = New System.Drawing.Size(521, 236)
        Me.dgvParts.TabIndex = 2
        '
        'pnlImage
        '
        Me.pnlImage.AutoScroll = True
        Me.pnlImage.BackColor = System.Drawing.Color.White
        Me.pnlImage.Controls.Add(Me.pbxImage1)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(521, 174)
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
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'cmsFolderOper
        '
        Me.cmsFolderOper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFolderNew, Me.tsmiFolderRename, Me.tsmiFolderDelete, Me.ToolStripSeparator4, Me.tsmiMyFolderSetting, Me.tsmiFolderLaunch, Me.ToolStripSeparator7, Me.tsmiFromClipboard2, Me.tsmiFilePaste2})
        Me.cmsFolderOper.Name = "cmsFolderOper"
        Me.cmsFolderOper.Size = New System.Drawing.Size(178, 170)
        '
        'tsmiFolderNew
        '
        Me.tsmiFolderNew.Image = CType(resources.GetObject("tsmiFolderNew.Image"), System.Drawing.Image)
        Me.tsmiFolderNew.Name = "tsmiFolderNew"
        Me.tsmiFolderNew.Size = New System.Drawing.Size(177, 22)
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(174, 6)
        '
        'tsmiMyFolderSetting
        '
        Me.tsmiMyFolderSetting.Image = CType(resources.GetObject("tsmiMyFolderSetting.Image"), System.Drawing.Image)
        Me.tsmiMyFolderSetting.Name = "tsmiMyFolderSetting"
        Me.tsmiMyFolderSetting.Size = New System.Drawing.Size(177, 22)
        Me.tsmiMyFolderSetting.Text = "マイフォルダーに設定"
        '
        'tsmiFolderLaunch
        '
        Me.tsmiFolderLaunch.Image = CType(resources.GetObject("tsmiFolderLaunch.Image"), System.Drawing.Image)
        Me.tsmiFolderLaunch.Name = "tsmiFolderLaunch"
        Me.tsmiFolderLaunch.Size = New System.Drawing.Size(177, 22)
        Me.tsmiFolderLaunch.Text = "エクスプローラーで表示"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(174, 6)
        '
        'tsmiFromClipboard2
        '
        Me.tsmiFromClipboard2.Image = CType(resources.GetObject("tsmiFromClipboard2.Image"), System.Drawing.Image)
        Me.tsmiFromClipboard2.Name = "tsmiFromClipboard2"
        Me.tsmiFromClipboard2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiFromClipboard2.Text = "部品登録"
        '
        'tsmiFilePaste2
        '
        Me.tsmiFilePaste2.Image = CType(resources.GetObject("tsmiFilePaste2.Image"), System.Drawing.Image)
        Me.tsmiFilePaste2.Name = "tsmiFilePaste2"
        Me.tsmiFilePaste2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiFilePaste2.Text = "ファイル貼り付け"
        '
        'cmsImageOper
        '
        Me.cmsImageOper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFromClipboard, Me.ToolStripSeparator5, Me.tsmiTagEdit, Me.tsmiCopyImage, Me.tsmiPasteFromFile, Me.ToolStripSeparator6, Me.tsmiFileCopy, Me.tsmiFileCut, Me.tsmiFilePaste, Me.tsmiRemove, Me.ToolStripSeparator10, Me.tsmiSaveParts, Me.tsmiSaveImage})
        Me.cmsImageOper.Name = "cmsImageOper"
        Me.cmsImageOper.Size = New System.Drawing.Size(184, 242)
        '
        'tsmiFromClipboard
        '
        Me.tsmiFromClipboard.Image = CType(resources.GetObject("tsmiFromClipboard.Image"), System.Drawing.Image)
        Me.tsmiFromClipboard.Name = "tsmiFromClipboard"
        Me.tsmiFromClipboard.Size = New System.Drawing.Size(183, 22)
        Me.tsmiFromClipboard.Text = "部品登録"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(180, 6)
        '
        'tsmiTagEdit
        '
        Me.tsmiTagEdit.Image = CType(resources.GetObject("tsmiTagEdit.Image"), System.Drawing.Image)
        Me.tsmiTagEdit.Name = "tsmiTagEdit"
        Me.tsmiTagEdit.Size = New System.Drawing.Size(183, 22)
        Me.tsmiTagEdit.Text = "プロパティ"
        '
        'tsmiCopyImage
        '
        Me.tsmiCopyImage.Image = CType(resources.GetObject("tsmiCopyImage.Image"), System.Drawing.Image)
        Me.tsmiCopyImage.Name = "tsmiCopyImage"
        Me.tsmiCopyImage.Size = New System.Drawing.Size(183, 22)
        Me.tsmiCopyImage.Text = "部品をシートに貼り付け"
        '
        'tsmiPasteFromFile
        '
        Me.tsmiPasteFromFile.Image = CType(resources.GetObject("tsmiPasteFromFile.Image"), System.Drawing.Image)
        Me.tsmiPasteFromFile.Name = "tsmiPasteFromFile"
        Me.tsmiPasteFromFile.Size = New System.Drawing.Size(183, 22)
        Me.tsmiPasteFromFile.Text = "ホワイトボードに追加"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(180, 6)
        '
        'tsmiFileCopy
        '
        Me.tsmiFileCopy.Image = CType(resources.GetObject("tsmiFileCopy.Image"), System.Drawing.Image)
        Me.tsmiFileCopy.Name = "tsmiFileCopy"
        Me.tsmiFileCopy.Size = New System.Drawing.Size(183, 22)
        Me.tsmiFileCopy.Text = "ファイルコピー"
        '
        'tsmiFileCut
        '
        Me.tsmiFileCut.Image = CType(resources.GetObject("tsmiFileCut.Image"), System.Drawing.Image)
        Me.tsmiFileCut.Name = "tsmiFileCut"
        Me.tsmiFileCut.Size = New System.Drawing.Size(183, 22)
        Me.tsmiFileCut.Text = "ファイル切り取り"
        '
        'tsmiFilePaste
        '
        Me.tsmiFilePaste.Image = CType(resources.GetObject("tsmiFilePaste.Image"), System.Drawing.Image)
        Me.tsmiFilePaste.Name = "tsmiFilePaste"
        Me.tsmiFilePaste.Size = New System.Drawing.Size(183, 22)
        Me.tsmiFilePaste.Text = "ファイル貼り付け"
        '
        'tsmiRemove
        '
        Me.tsmiRemove.Image = CType(resources.GetObject("tsmiRemove.Image"), System.Drawing.Image)
        Me.tsmiRemove.Name = "tsmiRemove"
        Me.tsmiRemove.Size = New System.Drawing.Size(183, 22)
        Me.tsmiRemove.Text = "削除"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(180, 6)
        '
        'tsmiSaveParts
        '
        Me.tsmiSaveParts.Image = CType(resources.GetObject("tsmiSaveParts.Image"), System.Drawing.Image)
        Me.tsmiSaveParts.Name = "tsmiSaveParts"
        Me.tsmiSaveParts.Size = New System.Drawing.Size(183, 22)
        Me.tsmiSaveParts.Text = "部品として保存"
        '
        'tsmiSaveImage
        '
        Me.tsmiSaveImage.Image = CType(resources.GetObject("tsmiSaveImage.Image"), System.Drawing.Image)
        Me.tsmiSaveImage.Name = "tsmiSaveImage"
        Me.tsmiSaveImage.Size = New System.Drawing.Size(183, 22)
        Me.tsmiSaveImage.Text = "画像ファイルとして保存"
        '
        'CLEXfrmClipExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 461)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CLEXfrmClipExcel"
        Me.Text = "Excelシート部品管理"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImage.ResumeLayout(False)
        Me.pnlImage.PerformLayout()
        CType(Me.pbxImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFolderOper.ResumeLayout(False)
        Me.cmsImageOper.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnFromClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSetClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvFolder As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents pbxImage1 As System.Windows.Forms.PictureBox
    Friend WithEvents dgvParts As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSaveAsImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents tsbtnFolderOper As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtnFolderOperNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderOperRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderOperDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderOperLaunchExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtnSettingsBaseFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSettingsActivation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFolderOper As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiFolderNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFolderRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFolderDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMyFolderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFolderLaunch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnMyFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsImageOper As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiFromClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCopyImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTagEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPasteFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFileCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFilePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSaveParts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSaveImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFileCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFileCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFilePaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnDeleteAutoShape As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnShowWhiteBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnFolderMyFolderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnTagEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSearchOasx As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSettingsTrial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnRenewFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFromClipboard2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFilePaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnSettingsAbout As System.Windows.Forms.ToolStripMenuItem
End Class
