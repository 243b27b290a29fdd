<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorPIcker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColorPIcker))
        Me.pbxColorBack = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbxDispColorFore = New System.Windows.Forms.PictureBox()
        Me.pbxColorFore = New System.Windows.Forms.PictureBox()
        Me.pbxDispColorBack = New System.Windows.Forms.PictureBox()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.pbxTransParent = New System.Windows.Forms.PictureBox()
        CType(Me.pbxColorBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pbxDispColorFore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxColorFore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxDispColorBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxColorBack
        '
        Me.pbxColorBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorBack.Location = New System.Drawing.Point(5, 26)
        Me.pbxColorBack.Name = "pbxColorBack"
        Me.pbxColorBack.Size = New System.Drawing.Size(16, 8)
        Me.pbxColorBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxColorBack.TabIndex = 0
        Me.pbxColorBack.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.pbxTransParent)
        Me.Panel1.Controls.Add(Me.pbxDispColorFore)
        Me.Panel1.Controls.Add(Me.pbxColorFore)
        Me.Panel1.Controls.Add(Me.pbxDispColorBack)
        Me.Panel1.Controls.Add(Me.pbxColorBack)
        Me.Panel1.Location = New System.Drawing.Point(0, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(50, 68)
        Me.Panel1.TabIndex = 2
        '
        'pbxDispColorFore
        '
        Me.pbxDispColorFore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxDispColorFore.Image = CType(resources.GetObject("pbxDispColorFore.Image"), System.Drawing.Image)
        Me.pbxDispColorFore.Location = New System.Drawing.Point(29, 5)
        Me.pbxDispColorFore.Name = "pbxDispColorFore"
        Me.pbxDispColorFore.Size = New System.Drawing.Size(16, 16)
        Me.pbxDispColorFore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxDispColorFore.TabIndex = 5
        Me.pbxDispColorFore.TabStop = False
        '
        'pbxColorFore
        '
        Me.pbxColorFore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxColorFore.Location = New System.Drawing.Point(29, 26)
        Me.pbxColorFore.Name = "pbxColorFore"
        Me.pbxColorFore.Size = New System.Drawing.Size(16, 8)
        Me.pbxColorFore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxColorFore.TabIndex = 3
        Me.pbxColorFore.TabStop = False
        '
        'pbxDispColorBack
        '
        Me.pbxDispColorBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxDispColorBack.Image = CType(resources.GetObject("pbxDispColorBack.Image"), System.Drawing.Image)
        Me.pbxDispColorBack.Location = New System.Drawing.Point(5, 5)
        Me.pbxDispColorBack.Name = "pbxDispColorBack"
        Me.pbxDispColorBack.Size = New System.Drawing.Size(16, 16)
        Me.pbxDispColorBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxDispColorBack.TabIndex = 2
        Me.pbxDispColorBack.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(38, 0)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(10, 10)
        Me.pbxClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxClose.TabIndex = 7
        Me.pbxClose.TabStop = False
        '
        'pbxTransParent
        '
        Me.pbxTransParent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxTransParent.Image = CType(resources.GetObject("pbxTransParent.Image"), System.Drawing.Image)
        Me.pbxTransParent.Location = New System.Drawing.Point(27, 48)
        Me.pbxTransParent.Name = "pbxTransParent"
        Me.pbxTransParent.Size = New System.Drawing.Size(16, 16)
        Me.pbxTransParent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxTransParent.TabIndex = 132
        Me.pbxTransParent.TabStop = False
        '
        'frmColorPIcker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MediumTurquoise
        Me.ClientSize = New System.Drawing.Size(50, 50)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorPIcker"
        Me.ShowIcon = False
        Me.Text = "frm"
        Me.TopMost = True
        CType(Me.pbxColorBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbxDispColorFore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxColorFore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxDispColorBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxTransParent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbxColorBack As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pbxDispColorBack As PictureBox
    Friend WithEvents pbxDispColorFore As PictureBox
    Friend WithEvents pbxColorFore As PictureBox
    Friend WithEvents pbxClose As PictureBox
    Friend WithEvents pbxTransParent As PictureBox
End Class
