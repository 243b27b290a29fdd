<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphPaper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGraphPaper))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ckbxResizeNewSheet = New System.Windows.Forms.CheckBox()
        Me.pbxAddName = New System.Windows.Forms.PictureBox()
        Me.cbxDefine = New System.Windows.Forms.ComboBox()
        Me.pbxRemoveName = New System.Windows.Forms.PictureBox()
        CType(Me.pbxAddName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxRemoveName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "サイズ"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(49, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(52, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "実行"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(125, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(138, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "ポイント"
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(47, 9)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(37, 12)
        Me.lblWidth.TabIndex = 6
        Me.lblWidth.Text = "16"
        Me.lblWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(84, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "×"
        '
        'lblHeight
        '
        Me.lblHeight.Location = New System.Drawing.Point(99, 9)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(42, 12)
        Me.lblHeight.TabIndex = 8
        Me.lblHeight.Text = "16"
        Me.lblHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "名前"
        '
        'ckbxResizeNewSheet
        '
        Me.ckbxResizeNewSheet.AutoSize = True
        Me.ckbxResizeNewSheet.Location = New System.Drawing.Point(9, 64)
        Me.ckbxResizeNewSheet.Name = "ckbxResizeNewSheet"
        Me.ckbxResizeNewSheet.Size = New System.Drawing.Size(146, 16)
        Me.ckbxResizeNewSheet.TabIndex = 5
        Me.ckbxResizeNewSheet.Text = "シートを追加して適用する"
        Me.ckbxResizeNewSheet.UseVisualStyleBackColor = True
        '
        'pbxAddName
        '
        Me.pbxAddName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxAddName.Image = CType(resources.GetObject("pbxAddName.Image"), System.Drawing.Image)
        Me.pbxAddName.Location = New System.Drawing.Point(194, 29)
        Me.pbxAddName.Name = "pbxAddName"
        Me.pbxAddName.Size = New System.Drawing.Size(16, 16)
        Me.pbxAddName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxAddName.TabIndex = 11
        Me.pbxAddName.TabStop = False
        '
        'cbxDefine
        '
        Me.cbxDefine.FormattingEnabled = True
        Me.cbxDefine.Location = New System.Drawing.Point(49, 28)
        Me.cbxDefine.Name = "cbxDefine"
        Me.cbxDefine.Size = New System.Drawing.Size(139, 20)
        Me.cbxDefine.TabIndex = 12
        '
        'pbxRemoveName
        '
        Me.pbxRemoveName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxRemoveName.Image = CType(resources.GetObject("pbxRemoveName.Image"), System.Drawing.Image)
        Me.pbxRemoveName.Location = New System.Drawing.Point(216, 29)
        Me.pbxRemoveName.Name = "pbxRemoveName"
        Me.pbxRemoveName.Size = New System.Drawing.Size(16, 16)
        Me.pbxRemoveName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxRemoveName.TabIndex = 13
        Me.pbxRemoveName.TabStop = False
        '
        'frmGraphPaper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(241, 131)
        Me.Controls.Add(Me.pbxRemoveName)
        Me.Controls.Add(Me.cbxDefine)
        Me.Controls.Add(Me.pbxAddName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.ckbxResizeNewSheet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGraphPaper"
        Me.ShowIcon = False
        Me.Text = "同一セルサイズ"
        CType(Me.pbxAddName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxRemoveName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ckbxResizeNewSheet As System.Windows.Forms.CheckBox
    Friend WithEvents pbxAddName As System.Windows.Forms.PictureBox
    Friend WithEvents cbxDefine As System.Windows.Forms.ComboBox
    Friend WithEvents pbxRemoveName As System.Windows.Forms.PictureBox
End Class
