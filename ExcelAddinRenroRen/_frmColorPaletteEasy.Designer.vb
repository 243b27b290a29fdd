<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _frmColorPaletteEasy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_frmColorPaletteEasy))
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.pnlCharacterColor = New System.Windows.Forms.Panel()
        Me.pbxCharacterColor = New System.Windows.Forms.PictureBox()
        Me.pbxUnavailable = New System.Windows.Forms.PictureBox()
        Me.pnlCellColor = New System.Windows.Forms.Panel()
        Me.pbxCellColor = New System.Windows.Forms.PictureBox()
        Me.pbxSelectedColorCharacter = New System.Windows.Forms.PictureBox()
        Me.pbxSelectedColorCell = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.pbxSwitchMode = New System.Windows.Forms.PictureBox()
        Me.pnlBase.SuspendLayout()
        Me.pnlCharacterColor.SuspendLayout()
        CType(Me.pbxCharacterColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxUnavailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCellColor.SuspendLayout()
        CType(Me.pbxCellColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSelectedColorCharacter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSelectedColorCell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSwitchMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBase.Controls.Add(Me.pnlCharacterColor)
        Me.pnlBase.Controls.Add(Me.pbxUnavailable)
        Me.pnlBase.Controls.Add(Me.pnlCellColor)
        Me.pnlBase.Controls.Add(Me.pbxSelectedColorCharacter)
        Me.pnlBase.Controls.Add(Me.pbxSelectedColorCell)
        Me.pnlBase.Location = New System.Drawing.Point(0, 21)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(197, 92)
        Me.pnlBase.TabIndex = 1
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
        'pbxUnavailable
        '
        Me.pbxUnavailable.Image = CType(resources.GetObject("pbxUnavailable.Image"), System.Drawing.Image)
        Me.pbxUnavailable.Location = New System.Drawing.Point(132, 6)
        Me.pbxUnavailable.Name = "pbxUnavailable"
        Me.pbxUnavailable.Size = New System.Drawing.Size(36, 34)
        Me.pbxUnavailable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxUnavailable.TabIndex = 7
        Me.pbxUnavailable.TabStop = False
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
        Me.lblTitle.TabIndex = 167
        Me.lblTitle.Text = "カラーセレクター"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 166
        Me.PictureBox1.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(177, 2)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 165
        Me.pbxClose.TabStop = False
        '
        'pbxSwitchMode
        '
        Me.pbxSwitchMode.Image = CType(resources.GetObject("pbxSwitchMode.Image"), System.Drawing.Image)
        Me.pbxSwitchMode.Location = New System.Drawing.Point(152, 2)
        Me.pbxSwitchMode.Name = "pbxSwitchMode"
        Me.pbxSwitchMode.Size = New System.Drawing.Size(16, 16)
        Me.pbxSwitchMode.TabIndex = 168
        Me.pbxSwitchMode.TabStop = False
        '
        'frmColorPaletteEasy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(196, 110)
        Me.Controls.Add(Me.pbxSwitchMode)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "frmColorPaletteEasy"
        Me.Text = "frmColorPaletteEasy"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlCharacterColor.ResumeLayout(False)
        CType(Me.pbxCharacterColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxUnavailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCellColor.ResumeLayout(False)
        CType(Me.pbxCellColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSelectedColorCharacter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSelectedColorCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSwitchMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents pnlCharacterColor As System.Windows.Forms.Panel
    Friend WithEvents pbxCharacterColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxUnavailable As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCellColor As System.Windows.Forms.Panel
    Friend WithEvents pbxCellColor As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectedColorCharacter As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSelectedColorCell As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSwitchMode As System.Windows.Forms.PictureBox
End Class
