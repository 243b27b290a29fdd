<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CLEXfrmSaveParats
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします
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
        Me.txbPartsName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txbNotice = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txbFileName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgvTag = New System.Windows.Forms.DataGridView()
        Me.btnFileNameSave = New System.Windows.Forms.Button()
        CType(Me.dgvTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "部品名"
        '
        'txbPartsName
        '
        Me.txbPartsName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txbPartsName.Location = New System.Drawing.Point(71, 52)
        Me.txbPartsName.Name = "txbPartsName"
        Me.txbPartsName.Size = New System.Drawing.Size(258, 19)
        Me.txbPartsName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "説明"
        '
        'txbNotice
        '
        Me.txbNotice.Location = New System.Drawing.Point(16, 94)
        Me.txbNotice.Multiline = True
        Me.txbNotice.Name = "txbNotice"
        Me.txbNotice.Size = New System.Drawing.Size(313, 55)
        Me.txbNotice.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(52, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(172, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txbFileName
        '
        Me.txbFileName.BackColor = System.Drawing.SystemColors.Control
        Me.txbFileName.Location = New System.Drawing.Point(71, 9)
        Me.txbFileName.Multiline = True
        Me.txbFileName.Name = "txbFileName"
        Me.txbFileName.ReadOnly = True
        Me.txbFileName.Size = New System.Drawing.Size(202, 37)
        Me.txbFileName.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "ファイル名"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "タグ"
        '
        'dgvTag
        '
        Me.dgvTag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTag.Location = New System.Drawing.Point(16, 170)
        Me.dgvTag.Name = "dgvTag"
        Me.dgvTag.RowTemplate.Height = 21
        Me.dgvTag.Size = New System.Drawing.Size(313, 96)
        Me.dgvTag.TabIndex = 12
        '
        'btnFileNameSave
        '
        Me.btnFileNameSave.Location = New System.Drawing.Point(279, 7)
        Me.btnFileNameSave.Name = "btnFileNameSave"
        Me.btnFileNameSave.Size = New System.Drawing.Size(50, 23)
        Me.btnFileNameSave.TabIndex = 16
        Me.btnFileNameSave.Text = "参照"
        Me.btnFileNameSave.UseVisualStyleBackColor = True
        '
        'CLEXfrmSaveParats
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 305)
        Me.Controls.Add(Me.btnFileNameSave)
        Me.Controls.Add(Me.dgvTag)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txbFileName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txbNotice)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txbPartsName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CLEXfrmSaveParats"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Excel部品保存"
        CType(Me.dgvTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txbPartsName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txbNotice As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txbFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dgvTag As System.Windows.Forms.DataGridView
    Friend WithEvents btnFileNameSave As System.Windows.Forms.Button
End Class
