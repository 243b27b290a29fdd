<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRulerStyle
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRulerStyle))
        Me.cbxLineStyle = New System.Windows.Forms.ComboBox
        Me.imglstLine = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cbxLineStyle
        '
        Me.cbxLineStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbxLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLineStyle.FormattingEnabled = True
        Me.cbxLineStyle.ItemHeight = 20
        Me.cbxLineStyle.Location = New System.Drawing.Point(7, 9)
        Me.cbxLineStyle.Name = "cbxLineStyle"
        Me.cbxLineStyle.Size = New System.Drawing.Size(90, 26)
        Me.cbxLineStyle.TabIndex = 2
        Me.cbxLineStyle.TabStop = False
        '
        'imglstLine
        '
        Me.imglstLine.ImageStream = CType(resources.GetObject("imglstLine.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstLine.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstLine.Images.SetKeyName(0, "0101xlContinuous.png")
        Me.imglstLine.Images.SetKeyName(1, "0102xlContinuousMedium.png")
        Me.imglstLine.Images.SetKeyName(2, "0103xlContinuousBold.png")
        Me.imglstLine.Images.SetKeyName(3, "0201xlDash.png")
        Me.imglstLine.Images.SetKeyName(4, "0202xlDashBold.png")
        Me.imglstLine.Images.SetKeyName(5, "0301xlDashDot.png")
        Me.imglstLine.Images.SetKeyName(6, "0302xlDashDotBold.png")
        Me.imglstLine.Images.SetKeyName(7, "0401xlDashDotDot.png")
        Me.imglstLine.Images.SetKeyName(8, "0402xlDashDotDotBold.png")
        Me.imglstLine.Images.SetKeyName(9, "0501xlDot.png")
        Me.imglstLine.Images.SetKeyName(10, "0601xlDouble.png")
        Me.imglstLine.Images.SetKeyName(11, "0701xlSlantDashDot.png")
        Me.imglstLine.Images.SetKeyName(12, "0702xlSlantDashDotBold.png")
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(116, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(49, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(171, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmRulerStyle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(251, 46)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cbxLineStyle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRulerStyle"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "線のスタイル"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbxLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents imglstLine As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
