<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorSelecterControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColorSelecterControl))
        Me.imglstLine = New System.Windows.Forms.ImageList(Me.components)
        Me.pbxSelectedLine = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbxColorFore = New System.Windows.Forms.PictureBox()
        Me.pbxColorBack = New System.Windows.Forms.PictureBox()
        Me.pbxColorBorder = New System.Windows.Forms.PictureBox()
        Me.pbxPalette = New System.Windows.Forms.PictureBox()
        Me.imglstButton = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbxSelectedColor = New System.Windows.Forms.PictureBox()
        Me.pbxDst = New System.Windows.Forms.PictureBox()
        Me.pbxColorChage = New System.Windows.Forms.PictureBox()
        Me.pbxTransParent = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pbxStatus = New System.Windows.Forms.PictureBox()
        CType(Me.pbxSelectedLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxColorFore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxColorBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxColorBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxPalette, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pbxSelectedColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxDst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxColorChage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imglstLine
        '
        Me.imglstLine.ImageStream = CType(resources.GetObject("imglstLine.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstLine.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstLine.Images.SetKeyName(0, "xlContinuous.png")
        Me.imglstLine.Images.SetKeyName(1, "xlContinuousMedium.png")
        Me.imglstLine.Images.SetKeyName(2, "xlContinuousBold.png")
        Me.imglstLine.Images.SetKeyName(3, "xlDash.png")
        Me.imglstLine.Images.SetKeyName(4, "xlDashBold.png")
        Me.imglstLine.Images.SetKeyName(5, "xlDashDot.png")
        Me.imglstLine.Images.SetKeyName(6, "xlDashDotBold.png")
        Me.imglstLine.Images.SetKeyName(7, "xlDashDotDot.png")
        Me.imglstLine.Images.SetKeyName(8, "xlDashDotDotBold.png")
        Me.imglstLine.Images.SetKeyName(9, "xlDot.png")
        Me.imglstLine.Images.SetKeyName(10, "xlDouble.png")
        Me.imglstLine.Images.SetKeyName(11, "xlSlantDashDot.png")
        Me.imglstLine.Images.SetKeyName(12, "xlSlantDashDotBold.png")
        Me.imglstLine.Images.SetKeyName(13, "xlLineStyleNone.png")
        '
        'pbxSelectedLine
        '
        Me.pbxSelectedLine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxSelectedLine.Image = CType(resources.GetObject("pbxSelectedLine.Image"), System.Drawing.Image)
        Me.pbxSelectedLine.Location = New System.Drawing.Point(27, 29)
        Me.pbxSelectedLine.Name = "pbxSelectedLine"
        Me.pbxSelectedLine.Size = New System.Drawing.Size(72, 17)
        Me.pbxSelectedLine.TabIndex = 3
        Me.pbxSelectedLine.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxSelectedLine, "クリックして線種選択")
        '
        'pbxColorFore
        '
        Me.pbxColorFore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorFore.Image = CType(resources.GetObject("pbxColorFore.Image"), System.Drawing.Image)
        Me.pbxColorFore.Location = New System.Drawing.Point(7, 8)
        Me.pbxColorFore.Name = "pbxColorFore"
        Me.pbxColorFore.Size = New System.Drawing.Size(18, 18)
        Me.pbxColorFore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorFore.TabIndex = 11
        Me.pbxColorFore.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxColorFore, "文字着色")
        '
        'pbxColorBack
        '
        Me.pbxColorBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorBack.Image = CType(resources.GetObject("pbxColorBack.Image"), System.Drawing.Image)
        Me.pbxColorBack.Location = New System.Drawing.Point(42, 8)
        Me.pbxColorBack.Name = "pbxColorBack"
        Me.pbxColorBack.Size = New System.Drawing.Size(18, 18)
        Me.pbxColorBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorBack.TabIndex = 12
        Me.pbxColorBack.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxColorBack, "塗りつぶし")
        '
        'pbxColorBorder
        '
        Me.pbxColorBorder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorBorder.Image = CType(resources.GetObject("pbxColorBorder.Image"), System.Drawing.Image)
        Me.pbxColorBorder.Location = New System.Drawing.Point(76, 8)
        Me.pbxColorBorder.Name = "pbxColorBorder"
        Me.pbxColorBorder.Size = New System.Drawing.Size(18, 18)
        Me.pbxColorBorder.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorBorder.TabIndex = 13
        Me.pbxColorBorder.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxColorBorder, "罫線描画")
        '
        'pbxPalette
        '
        Me.pbxPalette.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxPalette.Image = CType(resources.GetObject("pbxPalette.Image"), System.Drawing.Image)
        Me.pbxPalette.Location = New System.Drawing.Point(105, 36)
        Me.pbxPalette.Name = "pbxPalette"
        Me.pbxPalette.Size = New System.Drawing.Size(14, 14)
        Me.pbxPalette.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxPalette.TabIndex = 15
        Me.pbxPalette.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxPalette, "カラーパレットの開閉")
        '
        'imglstButton
        '
        Me.imglstButton.ImageStream = CType(resources.GetObject("imglstButton.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstButton.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstButton.Images.SetKeyName(0, "ForeColorOn")
        Me.imglstButton.Images.SetKeyName(1, "ForeColorOff")
        Me.imglstButton.Images.SetKeyName(2, "BackColorOn")
        Me.imglstButton.Images.SetKeyName(3, "BackColorOff")
        Me.imglstButton.Images.SetKeyName(4, "BorderColorOn")
        Me.imglstButton.Images.SetKeyName(5, "BorderColorOff")
        Me.imglstButton.Images.SetKeyName(6, "LEDGreen")
        Me.imglstButton.Images.SetKeyName(7, "LEDRed")
        Me.imglstButton.Images.SetKeyName(8, "SelecterOpen")
        Me.imglstButton.Images.SetKeyName(9, "SelecterClose")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "着色ツール"
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(174, 1)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 158
        Me.pbxClose.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.pbxSelectedColor)
        Me.Panel1.Controls.Add(Me.pbxDst)
        Me.Panel1.Controls.Add(Me.pbxColorChage)
        Me.Panel1.Controls.Add(Me.pbxTransParent)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.pbxPalette)
        Me.Panel1.Controls.Add(Me.pbxStatus)
        Me.Panel1.Controls.Add(Me.pbxSelectedLine)
        Me.Panel1.Location = New System.Drawing.Point(0, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(191, 53)
        Me.Panel1.TabIndex = 159
        '
        'pbxSelectedColor
        '
        Me.pbxSelectedColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbxSelectedColor.Location = New System.Drawing.Point(4, 29)
        Me.pbxSelectedColor.Name = "pbxSelectedColor"
        Me.pbxSelectedColor.Size = New System.Drawing.Size(18, 18)
        Me.pbxSelectedColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxSelectedColor.TabIndex = 134
        Me.pbxSelectedColor.TabStop = False
        '
        'pbxDst
        '
        Me.pbxDst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxDst.Location = New System.Drawing.Point(170, 29)
        Me.pbxDst.Name = "pbxDst"
        Me.pbxDst.Size = New System.Drawing.Size(18, 18)
        Me.pbxDst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxDst.TabIndex = 133
        Me.pbxDst.TabStop = False
        '
        'pbxColorChage
        '
        Me.pbxColorChage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorChage.Image = CType(resources.GetObject("pbxColorChage.Image"), System.Drawing.Image)
        Me.pbxColorChage.Location = New System.Drawing.Point(151, 29)
        Me.pbxColorChage.Name = "pbxColorChage"
        Me.pbxColorChage.Size = New System.Drawing.Size(18, 18)
        Me.pbxColorChage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorChage.TabIndex = 132
        Me.pbxColorChage.TabStop = False
        '
        'pbxTransParent
        '
        Me.pbxTransParent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxTransParent.Image = CType(resources.GetObject("pbxTransParent.Image"), System.Drawing.Image)
        Me.pbxTransParent.Location = New System.Drawing.Point(125, 29)
        Me.pbxTransParent.Name = "pbxTransParent"
        Me.pbxTransParent.Size = New System.Drawing.Size(18, 18)
        Me.pbxTransParent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxTransParent.TabIndex = 131
        Me.pbxTransParent.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbxColorBorder)
        Me.GroupBox1.Controls.Add(Me.pbxColorBack)
        Me.GroupBox1.Controls.Add(Me.pbxColorFore)
        Me.GroupBox1.Location = New System.Drawing.Point(49, -4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(101, 30)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'pbxStatus
        '
        Me.pbxStatus.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.pbxStatus.Image = CType(resources.GetObject("pbxStatus.Image"), System.Drawing.Image)
        Me.pbxStatus.Location = New System.Drawing.Point(177, 0)
        Me.pbxStatus.Name = "pbxStatus"
        Me.pbxStatus.Size = New System.Drawing.Size(8, 18)
        Me.pbxStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxStatus.TabIndex = 14
        Me.pbxStatus.TabStop = False
        '
        'frmColorSelecterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightPink
        Me.ClientSize = New System.Drawing.Size(191, 71)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorSelecterControl"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "罫線ツール"
        Me.TopMost = True
        CType(Me.pbxSelectedLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxColorFore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxColorBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxColorBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxPalette, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbxSelectedColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxDst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxColorChage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.pbxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imglstLine As System.Windows.Forms.ImageList
    Friend WithEvents pbxSelectedLine As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents imglstButton As System.Windows.Forms.ImageList
    Friend WithEvents pbxColorFore As System.Windows.Forms.PictureBox
    Friend WithEvents pbxColorBack As System.Windows.Forms.PictureBox
    Friend WithEvents pbxColorBorder As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbxStatus As System.Windows.Forms.PictureBox
    Friend WithEvents pbxPalette As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbxTransParent As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectedColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxDst As System.Windows.Forms.PictureBox
    Friend WithEvents pbxColorChage As System.Windows.Forms.PictureBox
End Class
