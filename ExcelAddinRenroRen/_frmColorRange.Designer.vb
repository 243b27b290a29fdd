<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _frmColorRange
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_frmColorRange))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpColor = New System.Windows.Forms.TabPage()
        Me.tpClassicColor = New System.Windows.Forms.TabPage()
        Me.tpExtent = New System.Windows.Forms.TabPage()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnColorFore = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnColorBack = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnColorBorder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnEjectorForeColor = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnEjectorBackColor = New System.Windows.Forms.ToolStripButton()
        Me.imglstIButton = New System.Windows.Forms.ImageList(Me.components)
        Me.pbxSelectedLine = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.pbxSelectedLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpColor)
        Me.TabControl1.Controls.Add(Me.tpClassicColor)
        Me.TabControl1.Controls.Add(Me.tpExtent)
        Me.TabControl1.Location = New System.Drawing.Point(0, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(194, 140)
        Me.TabControl1.TabIndex = 123
        '
        'tpColor
        '
        Me.tpColor.Location = New System.Drawing.Point(4, 22)
        Me.tpColor.Name = "tpColor"
        Me.tpColor.Padding = New System.Windows.Forms.Padding(3)
        Me.tpColor.Size = New System.Drawing.Size(186, 114)
        Me.tpColor.TabIndex = 0
        Me.tpColor.Text = "標準"
        Me.tpColor.UseVisualStyleBackColor = True
        '
        'tpClassicColor
        '
        Me.tpClassicColor.Location = New System.Drawing.Point(4, 22)
        Me.tpClassicColor.Name = "tpClassicColor"
        Me.tpClassicColor.Padding = New System.Windows.Forms.Padding(3)
        Me.tpClassicColor.Size = New System.Drawing.Size(186, 114)
        Me.tpClassicColor.TabIndex = 1
        Me.tpClassicColor.Text = "クラッシック"
        Me.tpClassicColor.UseVisualStyleBackColor = True
        '
        'tpExtent
        '
        Me.tpExtent.Location = New System.Drawing.Point(4, 22)
        Me.tpExtent.Name = "tpExtent"
        Me.tpExtent.Padding = New System.Windows.Forms.Padding(3)
        Me.tpExtent.Size = New System.Drawing.Size(186, 114)
        Me.tpExtent.TabIndex = 2
        Me.tpExtent.Text = "抽出"
        Me.tpExtent.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnColorFore, Me.tsbtnColorBack, Me.tsbtnColorBorder, Me.ToolStripSeparator1, Me.tsbtnEjectorForeColor, Me.tsbtnEjectorBackColor})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(200, 25)
        Me.ToolStrip1.TabIndex = 127
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnColorFore
        '
        Me.tsbtnColorFore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnColorFore.Image = CType(resources.GetObject("tsbtnColorFore.Image"), System.Drawing.Image)
        Me.tsbtnColorFore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnColorFore.Name = "tsbtnColorFore"
        Me.tsbtnColorFore.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnColorFore.Text = "ToolStripButton1"
        Me.tsbtnColorFore.ToolTipText = "範囲内の文字を指定色にする"
        '
        'tsbtnColorBack
        '
        Me.tsbtnColorBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnColorBack.Image = CType(resources.GetObject("tsbtnColorBack.Image"), System.Drawing.Image)
        Me.tsbtnColorBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnColorBack.Name = "tsbtnColorBack"
        Me.tsbtnColorBack.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnColorBack.Text = "ToolStripButton2"
        Me.tsbtnColorBack.ToolTipText = "範囲内を指定色で塗りつぶし"
        '
        'tsbtnColorBorder
        '
        Me.tsbtnColorBorder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnColorBorder.Image = CType(resources.GetObject("tsbtnColorBorder.Image"), System.Drawing.Image)
        Me.tsbtnColorBorder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnColorBorder.Name = "tsbtnColorBorder"
        Me.tsbtnColorBorder.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnColorBorder.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnEjectorForeColor
        '
        Me.tsbtnEjectorForeColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnEjectorForeColor.Image = CType(resources.GetObject("tsbtnEjectorForeColor.Image"), System.Drawing.Image)
        Me.tsbtnEjectorForeColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEjectorForeColor.Name = "tsbtnEjectorForeColor"
        Me.tsbtnEjectorForeColor.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnEjectorForeColor.Text = "ToolStripButton1"
        Me.tsbtnEjectorForeColor.ToolTipText = "範囲内にある文字色を抽出"
        '
        'tsbtnEjectorBackColor
        '
        Me.tsbtnEjectorBackColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnEjectorBackColor.Image = CType(resources.GetObject("tsbtnEjectorBackColor.Image"), System.Drawing.Image)
        Me.tsbtnEjectorBackColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEjectorBackColor.Name = "tsbtnEjectorBackColor"
        Me.tsbtnEjectorBackColor.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnEjectorBackColor.Text = "ToolStripButton3"
        Me.tsbtnEjectorBackColor.ToolTipText = "範囲内にある塗りつぶし色を抽出"
        '
        'imglstIButton
        '
        Me.imglstIButton.ImageStream = CType(resources.GetObject("imglstIButton.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstIButton.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstIButton.Images.SetKeyName(0, "ForeColorOn")
        Me.imglstIButton.Images.SetKeyName(1, "ForeColorOff")
        Me.imglstIButton.Images.SetKeyName(2, "BackColorOn")
        Me.imglstIButton.Images.SetKeyName(3, "BackColorOff")
        Me.imglstIButton.Images.SetKeyName(4, "BorderColorOn")
        Me.imglstIButton.Images.SetKeyName(5, "BorderColorOff")
        '
        'pbxSelectedLine
        '
        Me.pbxSelectedLine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxSelectedLine.Image = CType(resources.GetObject("pbxSelectedLine.Image"), System.Drawing.Image)
        Me.pbxSelectedLine.Location = New System.Drawing.Point(128, 5)
        Me.pbxSelectedLine.Name = "pbxSelectedLine"
        Me.pbxSelectedLine.Size = New System.Drawing.Size(72, 17)
        Me.pbxSelectedLine.TabIndex = 128
        Me.pbxSelectedLine.TabStop = False
        '
        'frmColorRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 170)
        Me.Controls.Add(Me.pbxSelectedLine)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorRange"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "カラーツール"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.pbxSelectedLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents tpClassicColor As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnColorFore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnColorBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnEjectorBackColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tpExtent As System.Windows.Forms.TabPage
    Friend WithEvents tsbtnEjectorForeColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents imglstIButton As System.Windows.Forms.ImageList
    Friend WithEvents tsbtnColorBorder As System.Windows.Forms.ToolStripButton
    Friend WithEvents pbxSelectedLine As System.Windows.Forms.PictureBox
End Class
