<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _frmColorPalette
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_frmColorPalette))
        Me.pnlLineColor = New System.Windows.Forms.Panel()
        Me.pbxLineColor = New System.Windows.Forms.PictureBox()
        Me.trkbDepth = New System.Windows.Forms.TrackBar()
        Me.lblTrkbValue = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pbxDrawLine = New System.Windows.Forms.PictureBox()
        Me.pbxAllLineNoColor = New System.Windows.Forms.PictureBox()
        Me.cbxLineNoColor = New System.Windows.Forms.CheckBox()
        Me.lblLineSelectTop = New System.Windows.Forms.Label()
        Me.lblLineSelectLeft = New System.Windows.Forms.Label()
        Me.lblLineSelectCenterV = New System.Windows.Forms.Label()
        Me.lblLineSelectBottom = New System.Windows.Forms.Label()
        Me.lblLineSelectRight = New System.Windows.Forms.Label()
        Me.lblLineSelectCenterH = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudIntermittentSpan = New System.Windows.Forms.NumericUpDown()
        Me.nudIntermittentFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbxIntermittentPaint = New System.Windows.Forms.PictureBox()
        Me.pnlCellColor = New System.Windows.Forms.Panel()
        Me.pbxCellColor = New System.Windows.Forms.PictureBox()
        Me.pnlCharacterColor = New System.Windows.Forms.Panel()
        Me.pbxCharacterColor = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.pbxSaveColorSet = New System.Windows.Forms.PictureBox()
        Me.pbxLoadColorSet = New System.Windows.Forms.PictureBox()
        Me.pbxSpuit = New System.Windows.Forms.PictureBox()
        Me.pbxSelectedColorLine = New System.Windows.Forms.PictureBox()
        Me.pbxExtractColors = New System.Windows.Forms.PictureBox()
        Me.pbxUnavailable = New System.Windows.Forms.PictureBox()
        Me.pbxSelectedColorCharacter = New System.Windows.Forms.PictureBox()
        Me.pbxSelectedColorCell = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.pbxSwitchMode = New System.Windows.Forms.PictureBox()
        Me.pnlLineColor.SuspendLayout()
        CType(Me.pbxLineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkbDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.pbxDrawLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAllLineNoColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.nudIntermittentSpan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIntermittentFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxIntermittentPaint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCellColor.SuspendLayout()
        CType(Me.pbxCellColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCharacterColor.SuspendLayout()
        CType(Me.pbxCharacterColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBase.SuspendLayout()
        CType(Me.pbxSaveColorSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxLoadColorSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSpuit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSelectedColorLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxExtractColors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxUnavailable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSelectedColorCharacter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSelectedColorCell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSwitchMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlLineColor
        '
        Me.pnlLineColor.BackColor = System.Drawing.Color.Red
        Me.pnlLineColor.Controls.Add(Me.pbxLineColor)
        Me.pnlLineColor.Location = New System.Drawing.Point(127, 4)
        Me.pnlLineColor.Name = "pnlLineColor"
        Me.pnlLineColor.Size = New System.Drawing.Size(36, 36)
        Me.pnlLineColor.TabIndex = 16
        '
        'pbxLineColor
        '
        Me.pbxLineColor.BackColor = System.Drawing.Color.White
        Me.pbxLineColor.Image = CType(resources.GetObject("pbxLineColor.Image"), System.Drawing.Image)
        Me.pbxLineColor.Location = New System.Drawing.Point(2, 2)
        Me.pbxLineColor.Name = "pbxLineColor"
        Me.pbxLineColor.Size = New System.Drawing.Size(32, 32)
        Me.pbxLineColor.TabIndex = 1
        Me.pbxLineColor.TabStop = False
        '
        'trkbDepth
        '
        Me.trkbDepth.LargeChange = 16
        Me.trkbDepth.Location = New System.Drawing.Point(33, 163)
        Me.trkbDepth.Maximum = 32
        Me.trkbDepth.Name = "trkbDepth"
        Me.trkbDepth.Size = New System.Drawing.Size(116, 45)
        Me.trkbDepth.TabIndex = 4
        Me.trkbDepth.Value = 16
        '
        'lblTrkbValue
        '
        Me.lblTrkbValue.Location = New System.Drawing.Point(145, 168)
        Me.lblTrkbValue.Name = "lblTrkbValue"
        Me.lblTrkbValue.Size = New System.Drawing.Size(29, 23)
        Me.lblTrkbValue.TabIndex = 5
        Me.lblTrkbValue.Text = "255"
        Me.lblTrkbValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(5, 243)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(185, 107)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pbxDrawLine)
        Me.TabPage1.Controls.Add(Me.pbxAllLineNoColor)
        Me.TabPage1.Controls.Add(Me.cbxLineNoColor)
        Me.TabPage1.Controls.Add(Me.lblLineSelectTop)
        Me.TabPage1.Controls.Add(Me.lblLineSelectLeft)
        Me.TabPage1.Controls.Add(Me.lblLineSelectCenterV)
        Me.TabPage1.Controls.Add(Me.lblLineSelectBottom)
        Me.TabPage1.Controls.Add(Me.lblLineSelectRight)
        Me.TabPage1.Controls.Add(Me.lblLineSelectCenterH)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(177, 81)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "罫線色"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pbxDrawLine
        '
        Me.pbxDrawLine.Image = CType(resources.GetObject("pbxDrawLine.Image"), System.Drawing.Image)
        Me.pbxDrawLine.Location = New System.Drawing.Point(124, 37)
        Me.pbxDrawLine.Name = "pbxDrawLine"
        Me.pbxDrawLine.Size = New System.Drawing.Size(24, 24)
        Me.pbxDrawLine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxDrawLine.TabIndex = 4
        Me.pbxDrawLine.TabStop = False
        '
        'pbxAllLineNoColor
        '
        Me.pbxAllLineNoColor.Image = CType(resources.GetObject("pbxAllLineNoColor.Image"), System.Drawing.Image)
        Me.pbxAllLineNoColor.Location = New System.Drawing.Point(81, 35)
        Me.pbxAllLineNoColor.Name = "pbxAllLineNoColor"
        Me.pbxAllLineNoColor.Size = New System.Drawing.Size(16, 16)
        Me.pbxAllLineNoColor.TabIndex = 8
        Me.pbxAllLineNoColor.TabStop = False
        '
        'cbxLineNoColor
        '
        Me.cbxLineNoColor.AutoSize = True
        Me.cbxLineNoColor.Location = New System.Drawing.Point(81, 13)
        Me.cbxLineNoColor.Name = "cbxLineNoColor"
        Me.cbxLineNoColor.Size = New System.Drawing.Size(55, 16)
        Me.cbxLineNoColor.TabIndex = 7
        Me.cbxLineNoColor.Text = "色なし"
        Me.cbxLineNoColor.UseVisualStyleBackColor = True
        '
        'lblLineSelectTop
        '
        Me.lblLineSelectTop.BackColor = System.Drawing.Color.White
        Me.lblLineSelectTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectTop.Location = New System.Drawing.Point(16, 13)
        Me.lblLineSelectTop.Name = "lblLineSelectTop"
        Me.lblLineSelectTop.Size = New System.Drawing.Size(50, 10)
        Me.lblLineSelectTop.TabIndex = 0
        '
        'lblLineSelectLeft
        '
        Me.lblLineSelectLeft.BackColor = System.Drawing.Color.White
        Me.lblLineSelectLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectLeft.Location = New System.Drawing.Point(7, 22)
        Me.lblLineSelectLeft.Name = "lblLineSelectLeft"
        Me.lblLineSelectLeft.Size = New System.Drawing.Size(10, 35)
        Me.lblLineSelectLeft.TabIndex = 1
        '
        'lblLineSelectCenterV
        '
        Me.lblLineSelectCenterV.BackColor = System.Drawing.Color.White
        Me.lblLineSelectCenterV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectCenterV.Location = New System.Drawing.Point(34, 22)
        Me.lblLineSelectCenterV.Name = "lblLineSelectCenterV"
        Me.lblLineSelectCenterV.Size = New System.Drawing.Size(10, 35)
        Me.lblLineSelectCenterV.TabIndex = 5
        '
        'lblLineSelectBottom
        '
        Me.lblLineSelectBottom.BackColor = System.Drawing.Color.White
        Me.lblLineSelectBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectBottom.Location = New System.Drawing.Point(16, 56)
        Me.lblLineSelectBottom.Name = "lblLineSelectBottom"
        Me.lblLineSelectBottom.Size = New System.Drawing.Size(50, 10)
        Me.lblLineSelectBottom.TabIndex = 2
        '
        'lblLineSelectRight
        '
        Me.lblLineSelectRight.BackColor = System.Drawing.Color.White
        Me.lblLineSelectRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectRight.Location = New System.Drawing.Point(65, 22)
        Me.lblLineSelectRight.Name = "lblLineSelectRight"
        Me.lblLineSelectRight.Size = New System.Drawing.Size(10, 35)
        Me.lblLineSelectRight.TabIndex = 3
        '
        'lblLineSelectCenterH
        '
        Me.lblLineSelectCenterH.BackColor = System.Drawing.Color.White
        Me.lblLineSelectCenterH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLineSelectCenterH.Location = New System.Drawing.Point(16, 35)
        Me.lblLineSelectCenterH.Name = "lblLineSelectCenterH"
        Me.lblLineSelectCenterH.Size = New System.Drawing.Size(50, 10)
        Me.lblLineSelectCenterH.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.nudIntermittentSpan)
        Me.TabPage2.Controls.Add(Me.nudIntermittentFrom)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.pbxIntermittentPaint)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(177, 81)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "間欠塗り"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(59, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "行おき"
        '
        'nudIntermittentSpan
        '
        Me.nudIntermittentSpan.Location = New System.Drawing.Point(6, 39)
        Me.nudIntermittentSpan.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIntermittentSpan.Name = "nudIntermittentSpan"
        Me.nudIntermittentSpan.Size = New System.Drawing.Size(47, 19)
        Me.nudIntermittentSpan.TabIndex = 4
        Me.nudIntermittentSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudIntermittentSpan.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'nudIntermittentFrom
        '
        Me.nudIntermittentFrom.Location = New System.Drawing.Point(6, 14)
        Me.nudIntermittentFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIntermittentFrom.Name = "nudIntermittentFrom"
        Me.nudIntermittentFrom.Size = New System.Drawing.Size(47, 19)
        Me.nudIntermittentFrom.TabIndex = 2
        Me.nudIntermittentFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudIntermittentFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(59, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "行から"
        '
        'pbxIntermittentPaint
        '
        Me.pbxIntermittentPaint.Image = CType(resources.GetObject("pbxIntermittentPaint.Image"), System.Drawing.Image)
        Me.pbxIntermittentPaint.Location = New System.Drawing.Point(118, 26)
        Me.pbxIntermittentPaint.Name = "pbxIntermittentPaint"
        Me.pbxIntermittentPaint.Size = New System.Drawing.Size(32, 32)
        Me.pbxIntermittentPaint.TabIndex = 1
        Me.pbxIntermittentPaint.TabStop = False
        '
        'pnlCellColor
        '
        Me.pnlCellColor.BackColor = System.Drawing.Color.Red
        Me.pnlCellColor.Controls.Add(Me.pbxCellColor)
        Me.pnlCellColor.Location = New System.Drawing.Point(3, 4)
        Me.pnlCellColor.Name = "pnlCellColor"
        Me.pnlCellColor.Size = New System.Drawing.Size(36, 36)
        Me.pnlCellColor.TabIndex = 13
        '
        'pbxCellColor
        '
        Me.pbxCellColor.BackColor = System.Drawing.Color.White
        Me.pbxCellColor.Image = CType(resources.GetObject("pbxCellColor.Image"), System.Drawing.Image)
        Me.pbxCellColor.Location = New System.Drawing.Point(2, 2)
        Me.pbxCellColor.Name = "pbxCellColor"
        Me.pbxCellColor.Size = New System.Drawing.Size(32, 32)
        Me.pbxCellColor.TabIndex = 0
        Me.pbxCellColor.TabStop = False
        '
        'pnlCharacterColor
        '
        Me.pnlCharacterColor.BackColor = System.Drawing.Color.Red
        Me.pnlCharacterColor.Controls.Add(Me.pbxCharacterColor)
        Me.pnlCharacterColor.Location = New System.Drawing.Point(65, 4)
        Me.pnlCharacterColor.Name = "pnlCharacterColor"
        Me.pnlCharacterColor.Size = New System.Drawing.Size(36, 36)
        Me.pnlCharacterColor.TabIndex = 12
        '
        'pbxCharacterColor
        '
        Me.pbxCharacterColor.BackColor = System.Drawing.Color.White
        Me.pbxCharacterColor.Image = CType(resources.GetObject("pbxCharacterColor.Image"), System.Drawing.Image)
        Me.pbxCharacterColor.Location = New System.Drawing.Point(2, 2)
        Me.pbxCharacterColor.Name = "pbxCharacterColor"
        Me.pbxCharacterColor.Size = New System.Drawing.Size(32, 32)
        Me.pbxCharacterColor.TabIndex = 1
        Me.pbxCharacterColor.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Character")
        '
        'pnlBase
        '
        Me.pnlBase.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBase.Controls.Add(Me.pbxSaveColorSet)
        Me.pnlBase.Controls.Add(Me.pbxLoadColorSet)
        Me.pnlBase.Controls.Add(Me.TabControl1)
        Me.pnlBase.Controls.Add(Me.pbxSpuit)
        Me.pnlBase.Controls.Add(Me.trkbDepth)
        Me.pnlBase.Controls.Add(Me.pbxSelectedColorLine)
        Me.pnlBase.Controls.Add(Me.pnlCharacterColor)
        Me.pnlBase.Controls.Add(Me.pbxExtractColors)
        Me.pnlBase.Controls.Add(Me.pbxUnavailable)
        Me.pnlBase.Controls.Add(Me.pnlLineColor)
        Me.pnlBase.Controls.Add(Me.pnlCellColor)
        Me.pnlBase.Controls.Add(Me.pbxSelectedColorCharacter)
        Me.pnlBase.Controls.Add(Me.pbxSelectedColorCell)
        Me.pnlBase.Controls.Add(Me.lblTrkbValue)
        Me.pnlBase.Location = New System.Drawing.Point(0, 21)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(197, 358)
        Me.pnlBase.TabIndex = 0
        '
        'pbxSaveColorSet
        '
        Me.pbxSaveColorSet.Image = CType(resources.GetObject("pbxSaveColorSet.Image"), System.Drawing.Image)
        Me.pbxSaveColorSet.Location = New System.Drawing.Point(93, 110)
        Me.pbxSaveColorSet.Name = "pbxSaveColorSet"
        Me.pbxSaveColorSet.Size = New System.Drawing.Size(20, 20)
        Me.pbxSaveColorSet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxSaveColorSet.TabIndex = 19
        Me.pbxSaveColorSet.TabStop = False
        '
        'pbxLoadColorSet
        '
        Me.pbxLoadColorSet.Image = CType(resources.GetObject("pbxLoadColorSet.Image"), System.Drawing.Image)
        Me.pbxLoadColorSet.Location = New System.Drawing.Point(67, 110)
        Me.pbxLoadColorSet.Name = "pbxLoadColorSet"
        Me.pbxLoadColorSet.Size = New System.Drawing.Size(20, 20)
        Me.pbxLoadColorSet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLoadColorSet.TabIndex = 18
        Me.pbxLoadColorSet.TabStop = False
        '
        'pbxSpuit
        '
        Me.pbxSpuit.Image = CType(resources.GetObject("pbxSpuit.Image"), System.Drawing.Image)
        Me.pbxSpuit.Location = New System.Drawing.Point(15, 110)
        Me.pbxSpuit.Name = "pbxSpuit"
        Me.pbxSpuit.Size = New System.Drawing.Size(20, 20)
        Me.pbxSpuit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxSpuit.TabIndex = 2
        Me.pbxSpuit.TabStop = False
        '
        'pbxSelectedColorLine
        '
        Me.pbxSelectedColorLine.BackColor = System.Drawing.Color.Black
        Me.pbxSelectedColorLine.Location = New System.Drawing.Point(164, 14)
        Me.pbxSelectedColorLine.Name = "pbxSelectedColorLine"
        Me.pbxSelectedColorLine.Size = New System.Drawing.Size(24, 24)
        Me.pbxSelectedColorLine.TabIndex = 17
        Me.pbxSelectedColorLine.TabStop = False
        '
        'pbxExtractColors
        '
        Me.pbxExtractColors.Image = CType(resources.GetObject("pbxExtractColors.Image"), System.Drawing.Image)
        Me.pbxExtractColors.Location = New System.Drawing.Point(41, 110)
        Me.pbxExtractColors.Name = "pbxExtractColors"
        Me.pbxExtractColors.Size = New System.Drawing.Size(20, 20)
        Me.pbxExtractColors.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxExtractColors.TabIndex = 3
        Me.pbxExtractColors.TabStop = False
        '
        'pbxUnavailable
        '
        Me.pbxUnavailable.Image = CType(resources.GetObject("pbxUnavailable.Image"), System.Drawing.Image)
        Me.pbxUnavailable.Location = New System.Drawing.Point(145, 110)
        Me.pbxUnavailable.Name = "pbxUnavailable"
        Me.pbxUnavailable.Size = New System.Drawing.Size(20, 20)
        Me.pbxUnavailable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxUnavailable.TabIndex = 7
        Me.pbxUnavailable.TabStop = False
        '
        'pbxSelectedColorCharacter
        '
        Me.pbxSelectedColorCharacter.BackColor = System.Drawing.Color.Black
        Me.pbxSelectedColorCharacter.Location = New System.Drawing.Point(102, 14)
        Me.pbxSelectedColorCharacter.Name = "pbxSelectedColorCharacter"
        Me.pbxSelectedColorCharacter.Size = New System.Drawing.Size(24, 24)
        Me.pbxSelectedColorCharacter.TabIndex = 15
        Me.pbxSelectedColorCharacter.TabStop = False
        '
        'pbxSelectedColorCell
        '
        Me.pbxSelectedColorCell.BackColor = System.Drawing.Color.Black
        Me.pbxSelectedColorCell.Location = New System.Drawing.Point(40, 14)
        Me.pbxSelectedColorCell.Name = "pbxSelectedColorCell"
        Me.pbxSelectedColorCell.Size = New System.Drawing.Size(24, 24)
        Me.pbxSelectedColorCell.TabIndex = 14
        Me.pbxSelectedColorCell.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(24, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(77, 12)
        Me.lblTitle.TabIndex = 164
        Me.lblTitle.Text = "カラーセレクター"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 163
        Me.PictureBox1.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(174, 2)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 162
        Me.pbxClose.TabStop = False
        '
        'pbxSwitchMode
        '
        Me.pbxSwitchMode.Image = CType(resources.GetObject("pbxSwitchMode.Image"), System.Drawing.Image)
        Me.pbxSwitchMode.Location = New System.Drawing.Point(152, 2)
        Me.pbxSwitchMode.Name = "pbxSwitchMode"
        Me.pbxSwitchMode.Size = New System.Drawing.Size(16, 16)
        Me.pbxSwitchMode.TabIndex = 165
        Me.pbxSwitchMode.TabStop = False
        '
        'frmColorPalette
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(193, 376)
        Me.Controls.Add(Me.pbxSwitchMode)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlBase)
        Me.Controls.Add(Me.pbxClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorPalette"
        Me.Text = "カラーツール"
        Me.pnlLineColor.ResumeLayout(False)
        CType(Me.pbxLineColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkbDepth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.pbxDrawLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAllLineNoColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.nudIntermittentSpan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIntermittentFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxIntermittentPaint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCellColor.ResumeLayout(False)
        CType(Me.pbxCellColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCharacterColor.ResumeLayout(False)
        CType(Me.pbxCharacterColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        CType(Me.pbxSaveColorSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxLoadColorSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSpuit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSelectedColorLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxExtractColors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxUnavailable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSelectedColorCharacter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSelectedColorCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSwitchMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxCharacterColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxCellColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSpuit As System.Windows.Forms.PictureBox
    Friend WithEvents pbxExtractColors As System.Windows.Forms.PictureBox
    Friend WithEvents trkbDepth As System.Windows.Forms.TrackBar
    Friend WithEvents lblTrkbValue As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pbxDrawLine As System.Windows.Forms.PictureBox
    Friend WithEvents lblLineSelectRight As System.Windows.Forms.Label
    Friend WithEvents lblLineSelectBottom As System.Windows.Forms.Label
    Friend WithEvents lblLineSelectLeft As System.Windows.Forms.Label
    Friend WithEvents lblLineSelectTop As System.Windows.Forms.Label
    Friend WithEvents cbxLineNoColor As System.Windows.Forms.CheckBox
    Friend WithEvents lblLineSelectCenterV As System.Windows.Forms.Label
    Friend WithEvents lblLineSelectCenterH As System.Windows.Forms.Label
    Friend WithEvents pbxAllLineNoColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudIntermittentSpan As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudIntermittentFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbxIntermittentPaint As System.Windows.Forms.PictureBox
    Friend WithEvents pbxUnavailable As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCharacterColor As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlCellColor As System.Windows.Forms.Panel
    Friend WithEvents pbxSelectedColorCharacter As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectedColorCell As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectedColorLine As System.Windows.Forms.PictureBox
    Friend WithEvents pnlLineColor As System.Windows.Forms.Panel
    Friend WithEvents pbxLineColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pbxSwitchMode As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSaveColorSet As System.Windows.Forms.PictureBox
    Friend WithEvents pbxLoadColorSet As System.Windows.Forms.PictureBox
End Class
