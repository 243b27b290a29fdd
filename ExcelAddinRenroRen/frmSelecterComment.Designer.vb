<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecterComment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecterComment))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSheet = New System.Windows.Forms.Label()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnBoth = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnIndicator = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnNotDisplay = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnReNew = New System.Windows.Forms.ToolStripButton()
        Me.dgvComment = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblSheet)
        Me.Panel1.Controls.Add(Me.lblBook)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.dgvComment)
        Me.Panel1.Location = New System.Drawing.Point(2, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 200)
        Me.Panel1.TabIndex = 152
        '
        'lblSheet
        '
        Me.lblSheet.AutoSize = True
        Me.lblSheet.Location = New System.Drawing.Point(7, 50)
        Me.lblSheet.Name = "lblSheet"
        Me.lblSheet.Size = New System.Drawing.Size(38, 12)
        Me.lblSheet.TabIndex = 154
        Me.lblSheet.Text = "Label1"
        '
        'lblBook
        '
        Me.lblBook.AutoSize = True
        Me.lblBook.Location = New System.Drawing.Point(7, 30)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(38, 12)
        Me.lblBook.TabIndex = 153
        Me.lblBook.Text = "Label1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnBoth, Me.tsbtnIndicator, Me.tsbtnNotDisplay, Me.tsbtnReNew})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(200, 25)
        Me.ToolStrip1.TabIndex = 152
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnBoth
        '
        Me.tsbtnBoth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnBoth.Image = CType(resources.GetObject("tsbtnBoth.Image"), System.Drawing.Image)
        Me.tsbtnBoth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnBoth.Name = "tsbtnBoth"
        Me.tsbtnBoth.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnBoth.Text = "常にコメント表示"
        '
        'tsbtnIndicator
        '
        Me.tsbtnIndicator.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnIndicator.Image = CType(resources.GetObject("tsbtnIndicator.Image"), System.Drawing.Image)
        Me.tsbtnIndicator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnIndicator.Name = "tsbtnIndicator"
        Me.tsbtnIndicator.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnIndicator.Text = "コメントマーカー表示"
        '
        'tsbtnNotDisplay
        '
        Me.tsbtnNotDisplay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnNotDisplay.Image = CType(resources.GetObject("tsbtnNotDisplay.Image"), System.Drawing.Image)
        Me.tsbtnNotDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnNotDisplay.Name = "tsbtnNotDisplay"
        Me.tsbtnNotDisplay.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnNotDisplay.Text = "常にコメント非表示"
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
        'dgvComment
        '
        Me.dgvComment.AllowUserToAddRows = False
        Me.dgvComment.AllowUserToDeleteRows = False
        Me.dgvComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvComment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvComment.Location = New System.Drawing.Point(2, 68)
        Me.dgvComment.Name = "dgvComment"
        Me.dgvComment.ReadOnly = True
        Me.dgvComment.RowTemplate.Height = 21
        Me.dgvComment.Size = New System.Drawing.Size(198, 129)
        Me.dgvComment.TabIndex = 149
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CommentAndIndicator")
        Me.ImageList1.Images.SetKeyName(1, "CommentIndicatorOnly")
        Me.ImageList1.Images.SetKeyName(2, "NoIndicator")
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(186, 1)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 153
        Me.pbxClose.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 159
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 160
        Me.Label1.Text = "コメントセレクター"
        '
        'frmSelecterComment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ClientSize = New System.Drawing.Size(204, 222)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmSelecterComment"
        Me.Text = "コメントリスト"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dgvComment As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnBoth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnIndicator As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnNotDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnReNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSheet As System.Windows.Forms.Label
End Class
