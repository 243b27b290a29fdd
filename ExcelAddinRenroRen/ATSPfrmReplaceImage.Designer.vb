<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmReplaceImage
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
        Me.pbxOasxImageOld = New System.Windows.Forms.PictureBox()
        Me.pbxOasxImageNew = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSelectOasx = New System.Windows.Forms.Button()
        Me.btnSelectImage = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txbOasxFile = New System.Windows.Forms.TextBox()
        Me.txbImageFile = New System.Windows.Forms.TextBox()
        CType(Me.pbxOasxImageOld, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxOasxImageNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxOasxImageOld
        '
        Me.pbxOasxImageOld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxOasxImageOld.Location = New System.Drawing.Point(12, 12)
        Me.pbxOasxImageOld.Name = "pbxOasxImageOld"
        Me.pbxOasxImageOld.Size = New System.Drawing.Size(64, 64)
        Me.pbxOasxImageOld.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxOasxImageOld.TabIndex = 10
        Me.pbxOasxImageOld.TabStop = False
        '
        'pbxOasxImageNew
        '
        Me.pbxOasxImageNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxOasxImageNew.Location = New System.Drawing.Point(12, 82)
        Me.pbxOasxImageNew.Name = "pbxOasxImageNew"
        Me.pbxOasxImageNew.Size = New System.Drawing.Size(64, 64)
        Me.pbxOasxImageNew.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxOasxImageNew.TabIndex = 9
        Me.pbxOasxImageNew.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(90, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "変更される画像"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(90, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "変更する画像"
        '
        'btnSelectOasx
        '
        Me.btnSelectOasx.Location = New System.Drawing.Point(189, 12)
        Me.btnSelectOasx.Name = "btnSelectOasx"
        Me.btnSelectOasx.Size = New System.Drawing.Size(39, 23)
        Me.btnSelectOasx.TabIndex = 18
        Me.btnSelectOasx.Text = "参照"
        Me.btnSelectOasx.UseVisualStyleBackColor = True
        '
        'btnSelectImage
        '
        Me.btnSelectImage.Location = New System.Drawing.Point(189, 82)
        Me.btnSelectImage.Name = "btnSelectImage"
        Me.btnSelectImage.Size = New System.Drawing.Size(39, 23)
        Me.btnSelectImage.TabIndex = 19
        Me.btnSelectImage.Text = "参照"
        Me.btnSelectImage.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(153, 170)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(45, 170)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txbOasxFile
        '
        Me.txbOasxFile.Location = New System.Drawing.Point(90, 36)
        Me.txbOasxFile.Multiline = True
        Me.txbOasxFile.Name = "txbOasxFile"
        Me.txbOasxFile.ReadOnly = True
        Me.txbOasxFile.Size = New System.Drawing.Size(182, 40)
        Me.txbOasxFile.TabIndex = 22
        '
        'txbImageFile
        '
        Me.txbImageFile.Location = New System.Drawing.Point(90, 106)
        Me.txbImageFile.Multiline = True
        Me.txbImageFile.Name = "txbImageFile"
        Me.txbImageFile.ReadOnly = True
        Me.txbImageFile.Size = New System.Drawing.Size(182, 40)
        Me.txbImageFile.TabIndex = 23
        '
        'frmReplaceImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 206)
        Me.Controls.Add(Me.txbImageFile)
        Me.Controls.Add(Me.txbOasxFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnSelectImage)
        Me.Controls.Add(Me.btnSelectOasx)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbxOasxImageOld)
        Me.Controls.Add(Me.pbxOasxImageNew)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplaceImage"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サムネイル画像変更"
        CType(Me.pbxOasxImageOld, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxOasxImageNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxOasxImageOld As System.Windows.Forms.PictureBox
    Friend WithEvents pbxOasxImageNew As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSelectOasx As System.Windows.Forms.Button
    Friend WithEvents btnSelectImage As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txbOasxFile As System.Windows.Forms.TextBox
    Friend WithEvents txbImageFile As System.Windows.Forms.TextBox


End Class
