<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmFont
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ATSPfrmFont))
        Me.lbxFontInstalled = New System.Windows.Forms.ListBox()
        Me.lbxFontUse = New System.Windows.Forms.ListBox()
        Me.btnFontAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFontRemove = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbxFontInstalled
        '
        Me.lbxFontInstalled.FormattingEnabled = True
        Me.lbxFontInstalled.ItemHeight = 12
        Me.lbxFontInstalled.Location = New System.Drawing.Point(1, 35)
        Me.lbxFontInstalled.Name = "lbxFontInstalled"
        Me.lbxFontInstalled.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbxFontInstalled.Size = New System.Drawing.Size(196, 220)
        Me.lbxFontInstalled.TabIndex = 0
        '
        'lbxFontUse
        '
        Me.lbxFontUse.FormattingEnabled = True
        Me.lbxFontUse.ItemHeight = 12
        Me.lbxFontUse.Location = New System.Drawing.Point(260, 35)
        Me.lbxFontUse.Name = "lbxFontUse"
        Me.lbxFontUse.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbxFontUse.Size = New System.Drawing.Size(196, 220)
        Me.lbxFontUse.TabIndex = 1
        '
        'btnFontAdd
        '
        Me.btnFontAdd.Image = CType(resources.GetObject("btnFontAdd.Image"), System.Drawing.Image)
        Me.btnFontAdd.Location = New System.Drawing.Point(203, 35)
        Me.btnFontAdd.Name = "btnFontAdd"
        Me.btnFontAdd.Size = New System.Drawing.Size(51, 40)
        Me.btnFontAdd.TabIndex = 2
        Me.btnFontAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "インストール済フォント"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(258, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "使用フォント"
        '
        'btnFontRemove
        '
        Me.btnFontRemove.Image = CType(resources.GetObject("btnFontRemove.Image"), System.Drawing.Image)
        Me.btnFontRemove.Location = New System.Drawing.Point(203, 199)
        Me.btnFontRemove.Name = "btnFontRemove"
        Me.btnFontRemove.Size = New System.Drawing.Size(51, 40)
        Me.btnFontRemove.TabIndex = 5
        Me.btnFontRemove.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(137, 261)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(245, 261)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmFont
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(461, 289)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnFontRemove)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnFontAdd)
        Me.Controls.Add(Me.lbxFontUse)
        Me.Controls.Add(Me.lbxFontInstalled)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFont"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "使用フォント名管理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbxFontInstalled As System.Windows.Forms.ListBox
    Friend WithEvents lbxFontUse As System.Windows.Forms.ListBox
    Friend WithEvents btnFontAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFontRemove As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
