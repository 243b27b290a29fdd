<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecterRange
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecterRange))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblBook = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbtnUp = New System.Windows.Forms.ToolStripButton
        Me.tsbtnDown = New System.Windows.Forms.ToolStripButton
        Me.tsbtnMostUp = New System.Windows.Forms.ToolStripButton
        Me.tsbtnMostDown = New System.Windows.Forms.ToolStripButton
        Me.tsbtnReNew = New System.Windows.Forms.ToolStripButton
        Me.dgvRanges = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pbxClose = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvRanges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblBook)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.dgvRanges)
        Me.Panel1.Location = New System.Drawing.Point(2, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(203, 207)
        Me.Panel1.TabIndex = 152
        '
        'lblBook
        '
        Me.lblBook.AutoSize = True
        Me.lblBook.Location = New System.Drawing.Point(10, 26)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(38, 12)
        Me.lblBook.TabIndex = 155
        Me.lblBook.Text = "Label1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnUp, Me.tsbtnDown, Me.tsbtnMostUp, Me.tsbtnMostDown, Me.tsbtnReNew})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(203, 25)
        Me.ToolStrip1.TabIndex = 151
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnUp
        '
        Me.tsbtnUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnUp.Image = CType(resources.GetObject("tsbtnUp.Image"), System.Drawing.Image)
        Me.tsbtnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnUp.Name = "tsbtnUp"
        Me.tsbtnUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnUp.Text = "1つ上に移動"
        '
        'tsbtnDown
        '
        Me.tsbtnDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnDown.Image = CType(resources.GetObject("tsbtnDown.Image"), System.Drawing.Image)
        Me.tsbtnDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDown.Name = "tsbtnDown"
        Me.tsbtnDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnDown.Text = "1つ下に移動"
        '
        'tsbtnMostUp
        '
        Me.tsbtnMostUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnMostUp.Image = CType(resources.GetObject("tsbtnMostUp.Image"), System.Drawing.Image)
        Me.tsbtnMostUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnMostUp.Name = "tsbtnMostUp"
        Me.tsbtnMostUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnMostUp.Text = "一番上に移動"
        '
        'tsbtnMostDown
        '
        Me.tsbtnMostDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnMostDown.Image = CType(resources.GetObject("tsbtnMostDown.Image"), System.Drawing.Image)
        Me.tsbtnMostDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnMostDown.Name = "tsbtnMostDown"
        Me.tsbtnMostDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnMostDown.Text = "一番下に移動"
        '
        'tsbtnReNew
        '
        Me.tsbtnReNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnReNew.Image = CType(resources.GetObject("tsbtnReNew.Image"), System.Drawing.Image)
        Me.tsbtnReNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnReNew.Name = "tsbtnReNew"
        Me.tsbtnReNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnReNew.Text = "最新の状態に更新"
        '
        'dgvRanges
        '
        Me.dgvRanges.AllowUserToAddRows = False
        Me.dgvRanges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRanges.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRanges.Location = New System.Drawing.Point(0, 47)
        Me.dgvRanges.Name = "dgvRanges"
        Me.dgvRanges.ReadOnly = True
        Me.dgvRanges.RowTemplate.Height = 21
        Me.dgvRanges.Size = New System.Drawing.Size(203, 157)
        Me.dgvRanges.TabIndex = 149
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 12)
        Me.Label1.TabIndex = 163
        Me.Label1.Text = "レンジセレクター"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 162
        Me.PictureBox1.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(186, 1)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 161
        Me.pbxClose.TabStop = False
        '
        'frmSelecterRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGreen
        Me.ClientSize = New System.Drawing.Size(208, 230)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSelecterRange"
        Me.Text = "frmRangeMarker"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvRanges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnMostUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnMostDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnReNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvRanges As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblBook As System.Windows.Forms.Label

End Class
