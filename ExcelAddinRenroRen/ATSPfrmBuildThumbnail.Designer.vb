Imports Returns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmBuildThumbnail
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ckbxClipboard = New System.Windows.Forms.CheckBox()
        Me.txbFileName = New System.Windows.Forms.TextBox()
        Me.btnSetFileName = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.ckbxFile = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力先"
        '
        'ckbxClipboard
        '
        Me.ckbxClipboard.AutoSize = True
        Me.ckbxClipboard.Location = New System.Drawing.Point(10, 65)
        Me.ckbxClipboard.Name = "ckbxClipboard"
        Me.ckbxClipboard.Size = New System.Drawing.Size(84, 16)
        Me.ckbxClipboard.TabIndex = 1
        Me.ckbxClipboard.Text = "クリップボード"
        Me.ckbxClipboard.UseVisualStyleBackColor = True
        '
        'txbFileName
        '
        Me.txbFileName.Location = New System.Drawing.Point(10, 109)
        Me.txbFileName.Multiline = True
        Me.txbFileName.Name = "txbFileName"
        Me.txbFileName.Size = New System.Drawing.Size(257, 54)
        Me.txbFileName.TabIndex = 3
        '
        'btnSetFileName
        '
        Me.btnSetFileName.Location = New System.Drawing.Point(228, 83)
        Me.btnSetFileName.Name = "btnSetFileName"
        Me.btnSetFileName.Size = New System.Drawing.Size(39, 23)
        Me.btnSetFileName.TabIndex = 4
        Me.btnSetFileName.Text = "参照"
        Me.btnSetFileName.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(152, 182)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(44, 182)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "フォルダ名"
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(67, 9)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(200, 19)
        Me.lblFolder.TabIndex = 25
        Me.lblFolder.Text = "フォルダ名"
        '
        'ckbxFile
        '
        Me.ckbxFile.AutoSize = True
        Me.ckbxFile.Location = New System.Drawing.Point(10, 87)
        Me.ckbxFile.Name = "ckbxFile"
        Me.ckbxFile.Size = New System.Drawing.Size(58, 16)
        Me.ckbxFile.TabIndex = 2
        Me.ckbxFile.Text = "ファイル"
        Me.ckbxFile.UseVisualStyleBackColor = True
        '
        'frmBuildThumbnail
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 222)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnSetFileName)
        Me.Controls.Add(Me.txbFileName)
        Me.Controls.Add(Me.ckbxFile)
        Me.Controls.Add(Me.ckbxClipboard)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBuildThumbnail"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サムネイル作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ckbxClipboard As System.Windows.Forms.CheckBox
    Friend WithEvents txbFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnSetFileName As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents ckbxFile As System.Windows.Forms.CheckBox
End Class
