<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaitMessage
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
    Friend WithEvents txbMessage As System.Windows.Forms.TextBox

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txbMessage = New System.Windows.Forms.TextBox
        Me.txbMessage2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txbMessage
        '
        Me.txbMessage.BackColor = System.Drawing.Color.White
        Me.txbMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbMessage.Location = New System.Drawing.Point(12, 12)
        Me.txbMessage.Multiline = True
        Me.txbMessage.Name = "txbMessage"
        Me.txbMessage.ReadOnly = True
        Me.txbMessage.Size = New System.Drawing.Size(202, 47)
        Me.txbMessage.TabIndex = 0
        Me.txbMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txbMessage2
        '
        Me.txbMessage2.BackColor = System.Drawing.Color.White
        Me.txbMessage2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbMessage2.Location = New System.Drawing.Point(12, 59)
        Me.txbMessage2.Multiline = True
        Me.txbMessage2.Name = "txbMessage2"
        Me.txbMessage2.ReadOnly = True
        Me.txbMessage2.Size = New System.Drawing.Size(202, 24)
        Me.txbMessage2.TabIndex = 1
        Me.txbMessage2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmWaitMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(223, 95)
        Me.Controls.Add(Me.txbMessage2)
        Me.Controls.Add(Me.txbMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmWaitMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmWaitMessage"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txbMessage2 As System.Windows.Forms.TextBox
End Class
