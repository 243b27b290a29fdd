<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivationProductKey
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
        Me.txbProductKey = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txbMsg = New System.Windows.Forms.TextBox()
        Me.btnTrial = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txbProductKey
        '
        Me.txbProductKey.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txbProductKey.Location = New System.Drawing.Point(14, 36)
        Me.txbProductKey.Name = "txbProductKey"
        Me.txbProductKey.Size = New System.Drawing.Size(258, 23)
        Me.txbProductKey.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "プロダクトキー"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(93, 161)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "アクティブ化"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(174, 161)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txbMsg
        '
        Me.txbMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbMsg.Location = New System.Drawing.Point(14, 74)
        Me.txbMsg.Multiline = True
        Me.txbMsg.Name = "txbMsg"
        Me.txbMsg.ReadOnly = True
        Me.txbMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txbMsg.Size = New System.Drawing.Size(258, 65)
        Me.txbMsg.TabIndex = 4
        '
        'btnTrial
        '
        Me.btnTrial.Location = New System.Drawing.Point(12, 161)
        Me.btnTrial.Name = "btnTrial"
        Me.btnTrial.Size = New System.Drawing.Size(75, 23)
        Me.btnTrial.TabIndex = 5
        Me.btnTrial.Text = "試用"
        Me.btnTrial.UseVisualStyleBackColor = True
        '
        'frmActivationProductKey
        '
        Me.AcceptButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 205)
        Me.Controls.Add(Me.btnTrial)
        Me.Controls.Add(Me.txbMsg)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txbProductKey)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivationProductKey"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アクティブ化"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txbProductKey As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txbMsg As System.Windows.Forms.TextBox
    Friend WithEvents btnTrial As System.Windows.Forms.Button
End Class
