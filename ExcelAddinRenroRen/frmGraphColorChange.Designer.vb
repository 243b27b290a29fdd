<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphColorChange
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGraphColorChange))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpColor = New System.Windows.Forms.TabPage
        Me.tpClassicColor = New System.Windows.Forms.TabPage
        Me.tpExtent = New System.Windows.Forms.TabPage
        Me.pbxColorChage = New System.Windows.Forms.PictureBox
        Me.pbxSrc = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pbxTransParent = New System.Windows.Forms.PictureBox
        Me.pbxDst = New System.Windows.Forms.PictureBox
        Me.pbxEjectorColor = New System.Windows.Forms.PictureBox
        Me.pbxClose = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        CType(Me.pbxColorChage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSrc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxDst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxEjectorColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpColor)
        Me.TabControl1.Controls.Add(Me.tpClassicColor)
        Me.TabControl1.Controls.Add(Me.tpExtent)
        Me.TabControl1.Location = New System.Drawing.Point(0, 37)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(194, 140)
        Me.TabControl1.TabIndex = 121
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
        'pbxColorChage
        '
        Me.pbxColorChage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorChage.Image = CType(resources.GetObject("pbxColorChage.Image"), System.Drawing.Image)
        Me.pbxColorChage.Location = New System.Drawing.Point(141, 3)
        Me.pbxColorChage.Name = "pbxColorChage"
        Me.pbxColorChage.Size = New System.Drawing.Size(18, 18)
        Me.pbxColorChage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorChage.TabIndex = 126
        Me.pbxColorChage.TabStop = False
        '
        'pbxSrc
        '
        Me.pbxSrc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxSrc.Location = New System.Drawing.Point(117, 3)
        Me.pbxSrc.Name = "pbxSrc"
        Me.pbxSrc.Size = New System.Drawing.Size(18, 18)
        Me.pbxSrc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxSrc.TabIndex = 127
        Me.pbxSrc.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.pbxTransParent)
        Me.Panel1.Controls.Add(Me.pbxDst)
        Me.Panel1.Controls.Add(Me.pbxEjectorColor)
        Me.Panel1.Controls.Add(Me.pbxSrc)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.pbxColorChage)
        Me.Panel1.Location = New System.Drawing.Point(0, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 174)
        Me.Panel1.TabIndex = 128
        '
        'pbxTransParent
        '
        Me.pbxTransParent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxTransParent.Image = CType(resources.GetObject("pbxTransParent.Image"), System.Drawing.Image)
        Me.pbxTransParent.Location = New System.Drawing.Point(28, 3)
        Me.pbxTransParent.Name = "pbxTransParent"
        Me.pbxTransParent.Size = New System.Drawing.Size(18, 18)
        Me.pbxTransParent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxTransParent.TabIndex = 130
        Me.pbxTransParent.TabStop = False
        '
        'pbxDst
        '
        Me.pbxDst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxDst.Location = New System.Drawing.Point(165, 3)
        Me.pbxDst.Name = "pbxDst"
        Me.pbxDst.Size = New System.Drawing.Size(18, 18)
        Me.pbxDst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxDst.TabIndex = 129
        Me.pbxDst.TabStop = False
        '
        'pbxEjectorColor
        '
        Me.pbxEjectorColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxEjectorColor.Image = CType(resources.GetObject("pbxEjectorColor.Image"), System.Drawing.Image)
        Me.pbxEjectorColor.Location = New System.Drawing.Point(4, 3)
        Me.pbxEjectorColor.Name = "pbxEjectorColor"
        Me.pbxEjectorColor.Size = New System.Drawing.Size(18, 18)
        Me.pbxEjectorColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxEjectorColor.TabIndex = 128
        Me.pbxEjectorColor.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(171, 0)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 159
        Me.pbxClose.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 12)
        Me.Label1.TabIndex = 160
        Me.Label1.Text = "色変更ツール"
        '
        'frmGraphColorChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SandyBrown
        Me.ClientSize = New System.Drawing.Size(191, 193)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGraphColorChange"
        Me.Text = "frmGraphColorChange"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        CType(Me.pbxColorChage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSrc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxDst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxEjectorColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents tpClassicColor As System.Windows.Forms.TabPage
    Friend WithEvents tpExtent As System.Windows.Forms.TabPage
    Friend WithEvents pbxColorChage As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSrc As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbxDst As System.Windows.Forms.PictureBox
    Friend WithEvents pbxEjectorColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbxTransParent As System.Windows.Forms.PictureBox
End Class
