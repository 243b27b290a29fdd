<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgHeaderFooter
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txbLeftHeader = New System.Windows.Forms.TextBox()
        Me.txbCenterHeader = New System.Windows.Forms.TextBox()
        Me.txbRightHeader = New System.Windows.Forms.TextBox()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.txbLeftFooter = New System.Windows.Forms.TextBox()
        Me.txbCenterFooter = New System.Windows.Forms.TextBox()
        Me.txbRightFooter = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(12, 15)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Text = "ヘッダー"
        '
        'txbLeftHeader
        '
        Me.txbLeftHeader.Location = New System.Drawing.Point(80, 12)
        Me.txbLeftHeader.Name = "txbLeftHeader"
        Me.txbLeftHeader.Size = New System.Drawing.Size(150, 19)
        '
        'txbCenterHeader
        '
        Me.txbCenterHeader.Location = New System.Drawing.Point(236, 12)
        Me.txbCenterHeader.Name = "txbCenterHeader"
        Me.txbCenterHeader.Size = New System.Drawing.Size(150, 19)
        '
        'txbRightHeader
        '
        Me.txbRightHeader.Location = New System.Drawing.Point(392, 12)
        Me.txbRightHeader.Name = "txbRightHeader"
        Me.txbRightHeader.Size = New System.Drawing.Size(150, 19)
        '
        'lblFooter
        '
        Me.lblFooter.AutoSize = True
        Me.lblFooter.Location = New System.Drawing.Point(12, 45)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Text = "フッター"
        '
        'txbLeftFooter
        '
        Me.txbLeftFooter.Location = New System.Drawing.Point(80, 42)
        Me.txbLeftFooter.Name = "txbLeftFooter"
        Me.txbLeftFooter.Size = New System.Drawing.Size(150, 19)
        '
        'txbCenterFooter
        '
        Me.txbCenterFooter.Location = New System.Drawing.Point(236, 42)
        Me.txbCenterFooter.Name = "txbCenterFooter"
        Me.txbCenterFooter.Size = New System.Drawing.Size(150, 19)
        '
        'txbRightFooter
        '
        Me.txbRightFooter.Location = New System.Drawing.Point(392, 42)
        Me.txbRightFooter.Name = "txbRightFooter"
        Me.txbRightFooter.Size = New System.Drawing.Size(150, 19)
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(314, 78)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(395, 78)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.Text = "キャンセル"
        '
        'dlgHeaderFooter
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(484, 113)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.txbLeftHeader)
        Me.Controls.Add(Me.txbCenterHeader)
        Me.Controls.Add(Me.txbRightHeader)
        Me.Controls.Add(Me.lblFooter)
        Me.Controls.Add(Me.txbLeftFooter)
        Me.Controls.Add(Me.txbCenterFooter)
        Me.Controls.Add(Me.txbRightFooter)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgHeaderFooter"
        Me.ShowInTaskbar = False
        Me.Text = "全ヘッダー・フッター"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txbLeftHeader As System.Windows.Forms.TextBox
    Friend WithEvents txbCenterHeader As System.Windows.Forms.TextBox
    Friend WithEvents txbRightHeader As System.Windows.Forms.TextBox
    Friend WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents txbLeftFooter As System.Windows.Forms.TextBox
    Friend WithEvents txbCenterFooter As System.Windows.Forms.TextBox
    Friend WithEvents txbRightFooter As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
