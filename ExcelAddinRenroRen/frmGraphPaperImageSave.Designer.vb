<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphPaperImageSave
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
        Me.btnImageFile = New System.Windows.Forms.Button
        Me.txbImageFile = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.nudImageWidth = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudImageHaight = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        CType(Me.nudImageWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudImageHaight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnImageFile
        '
        Me.btnImageFile.Location = New System.Drawing.Point(276, 10)
        Me.btnImageFile.Name = "btnImageFile"
        Me.btnImageFile.Size = New System.Drawing.Size(21, 23)
        Me.btnImageFile.TabIndex = 5
        Me.btnImageFile.Text = "..."
        Me.btnImageFile.UseVisualStyleBackColor = True
        '
        'txbImageFile
        '
        Me.txbImageFile.Location = New System.Drawing.Point(86, 12)
        Me.txbImageFile.Name = "txbImageFile"
        Me.txbImageFile.ReadOnly = True
        Me.txbImageFile.Size = New System.Drawing.Size(184, 19)
        Me.txbImageFile.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "画像ファイル"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(176, 87)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 87)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(59, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "画像サイズ"
        '
        'nudImageWidth
        '
        Me.nudImageWidth.Location = New System.Drawing.Point(86, 44)
        Me.nudImageWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudImageWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudImageWidth.Name = "nudImageWidth"
        Me.nudImageWidth.Size = New System.Drawing.Size(48, 19)
        Me.nudImageWidth.TabIndex = 10
        Me.nudImageWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudImageWidth.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(140, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "px ×"
        '
        'nudImageHaight
        '
        Me.nudImageHaight.Location = New System.Drawing.Point(175, 44)
        Me.nudImageHaight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudImageHaight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudImageHaight.Name = "nudImageHaight"
        Me.nudImageHaight.Size = New System.Drawing.Size(48, 19)
        Me.nudImageHaight.TabIndex = 12
        Me.nudImageHaight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudImageHaight.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(229, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "px"
        '
        'frmGraphPaperImageSave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(305, 122)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.nudImageHaight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nudImageWidth)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnImageFile)
        Me.Controls.Add(Me.txbImageFile)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGraphPaperImageSave"
        Me.ShowIcon = False
        Me.Text = "画像として保存"
        CType(Me.nudImageWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudImageHaight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnImageFile As System.Windows.Forms.Button
    Friend WithEvents txbImageFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudImageWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudImageHaight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
