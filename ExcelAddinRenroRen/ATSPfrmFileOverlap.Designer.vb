<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmFileOverlap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ATSPfrmFileOverlap))
        Me.pbxSrcImage = New System.Windows.Forms.PictureBox()
        Me.pbxDstImage = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.pbxSrcImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxDstImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxSrcImage
        '
        Me.pbxSrcImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxSrcImage.Location = New System.Drawing.Point(25, 31)
        Me.pbxSrcImage.Name = "pbxSrcImage"
        Me.pbxSrcImage.Size = New System.Drawing.Size(64, 64)
        Me.pbxSrcImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxSrcImage.TabIndex = 0
        Me.pbxSrcImage.TabStop = False
        '
        'pbxDstImage
        '
        Me.pbxDstImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxDstImage.Location = New System.Drawing.Point(158, 31)
        Me.pbxDstImage.Name = "pbxDstImage"
        Me.pbxDstImage.Size = New System.Drawing.Size(64, 64)
        Me.pbxDstImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxDstImage.TabIndex = 1
        Me.pbxDstImage.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "コピー元図形"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(156, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "コピー先図形"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(105, 46)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 4
        Me.PictureBox3.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(50, 122)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "上書きする"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(46, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "取消"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmFileOverlap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(249, 163)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbxDstImage)
        Me.Controls.Add(Me.pbxSrcImage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileOverlap"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "コピー先に同じファイル名があります"
        CType(Me.pbxSrcImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxDstImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxSrcImage As System.Windows.Forms.PictureBox
    Friend WithEvents pbxDstImage As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
