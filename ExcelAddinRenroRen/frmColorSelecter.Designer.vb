<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorSelecter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColorSelecter))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpColor = New System.Windows.Forms.TabPage()
        Me.tpClassicColor = New System.Windows.Forms.TabPage()
        Me.tpExtent = New System.Windows.Forms.TabPage()
        Me.pbxEjectorColor = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        CType(Me.pbxEjectorColor, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.TabIndex = 120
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
        'pbxEjectorColor
        '
        Me.pbxEjectorColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxEjectorColor.Image = CType(resources.GetObject("pbxEjectorColor.Image"), System.Drawing.Image)
        Me.pbxEjectorColor.Location = New System.Drawing.Point(4, 4)
        Me.pbxEjectorColor.Name = "pbxEjectorColor"
        Me.pbxEjectorColor.Size = New System.Drawing.Size(18, 18)
        Me.pbxEjectorColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxEjectorColor.TabIndex = 124
        Me.pbxEjectorColor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxEjectorColor, "モードを対象として選択範囲の色を抽出")
        '
        'frmColorSelecter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(191, 170)
        Me.Controls.Add(Me.pbxEjectorColor)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorSelecter"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "色選択"
        Me.TabControl1.ResumeLayout(False)
        CType(Me.pbxEjectorColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents tpClassicColor As System.Windows.Forms.TabPage
    Friend WithEvents tpExtent As System.Windows.Forms.TabPage
    Friend WithEvents pbxEjectorColor As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
