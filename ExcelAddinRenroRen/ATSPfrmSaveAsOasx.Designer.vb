<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmSaveAsOasx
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
        Me.dgvTag = New System.Windows.Forms.DataGridView()
        Me.txbFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSetFileName = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pbxOasxImageNew = New System.Windows.Forms.PictureBox()
        Me.btnClearTag = New System.Windows.Forms.Button()
        Me.pbxOasxImageOld = New System.Windows.Forms.PictureBox()
        Me.ckbxUseOldImage = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.dgvTag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxOasxImageNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxOasxImageOld, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvTag
        '
        Me.dgvTag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTag.Location = New System.Drawing.Point(4, 126)
        Me.dgvTag.Name = "dgvTag"
        Me.dgvTag.RowTemplate.Height = 21
        Me.dgvTag.Size = New System.Drawing.Size(369, 143)
        Me.dgvTag.TabIndex = 0
        '
        'txbFileName
        '
        Me.txbFileName.Location = New System.Drawing.Point(144, 31)
        Me.txbFileName.Multiline = True
        Me.txbFileName.Name = "txbFileName"
        Me.txbFileName.ReadOnly = True
        Me.txbFileName.Size = New System.Drawing.Size(227, 35)
        Me.txbFileName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(144, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ファイル名"
        '
        'btnSetFileName
        '
        Me.btnSetFileName.Location = New System.Drawing.Point(334, 4)
        Me.btnSetFileName.Name = "btnSetFileName"
        Me.btnSetFileName.Size = New System.Drawing.Size(39, 23)
        Me.btnSetFileName.TabIndex = 3
        Me.btnSetFileName.Text = "参照"
        Me.btnSetFileName.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(180, 285)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(261, 285)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pbxOasxImageNew
        '
        Me.pbxOasxImageNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxOasxImageNew.Location = New System.Drawing.Point(4, 2)
        Me.pbxOasxImageNew.Name = "pbxOasxImageNew"
        Me.pbxOasxImageNew.Size = New System.Drawing.Size(64, 64)
        Me.pbxOasxImageNew.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxOasxImageNew.TabIndex = 6
        Me.pbxOasxImageNew.TabStop = False
        '
        'btnClearTag
        '
        Me.btnClearTag.Location = New System.Drawing.Point(4, 285)
        Me.btnClearTag.Name = "btnClearTag"
        Me.btnClearTag.Size = New System.Drawing.Size(75, 23)
        Me.btnClearTag.TabIndex = 7
        Me.btnClearTag.Text = "クリアタグ"
        Me.btnClearTag.UseVisualStyleBackColor = True
        '
        'pbxOasxImageOld
        '
        Me.pbxOasxImageOld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxOasxImageOld.Location = New System.Drawing.Point(74, 2)
        Me.pbxOasxImageOld.Name = "pbxOasxImageOld"
        Me.pbxOasxImageOld.Size = New System.Drawing.Size(64, 64)
        Me.pbxOasxImageOld.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxOasxImageOld.TabIndex = 8
        Me.pbxOasxImageOld.TabStop = False
        '
        'ckbxUseOldImage
        '
        Me.ckbxUseOldImage.AutoSize = True
        Me.ckbxUseOldImage.Location = New System.Drawing.Point(4, 91)
        Me.ckbxUseOldImage.Name = "ckbxUseOldImage"
        Me.ckbxUseOldImage.Size = New System.Drawing.Size(111, 16)
        Me.ckbxUseOldImage.TabIndex = 9
        Me.ckbxUseOldImage.Text = "古いイメージを使う"
        Me.ckbxUseOldImage.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "新"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(98, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "旧"
        '
        'ATSPfrmSaveAsOasx
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(376, 319)
        Me.Controls.Add(Me.txbFileName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ckbxUseOldImage)
        Me.Controls.Add(Me.pbxOasxImageOld)
        Me.Controls.Add(Me.btnClearTag)
        Me.Controls.Add(Me.pbxOasxImageNew)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSetFileName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dgvTag)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ATSPfrmSaveAsOasx"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "oasx保存"
        CType(Me.dgvTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxOasxImageNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxOasxImageOld, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvTag As System.Windows.Forms.DataGridView
    Friend WithEvents txbFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSetFileName As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pbxOasxImageNew As System.Windows.Forms.PictureBox
    Friend WithEvents btnClearTag As System.Windows.Forms.Button
    Friend WithEvents pbxOasxImageOld As System.Windows.Forms.PictureBox
    Friend WithEvents ckbxUseOldImage As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
