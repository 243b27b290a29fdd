<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmR1C1Move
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudColumn = New System.Windows.Forms.NumericUpDown()
        Me.nudRow = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cbxHistory = New System.Windows.Forms.ComboBox()
        CType(Me.nudColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "座標"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(135, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "，"
        '
        'nudColumn
        '
        Me.nudColumn.Location = New System.Drawing.Point(153, 17)
        Me.nudColumn.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudColumn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudColumn.Name = "nudColumn"
        Me.nudColumn.Size = New System.Drawing.Size(67, 19)
        Me.nudColumn.TabIndex = 1
        Me.nudColumn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudColumn.Value = New Decimal(New Integer() {1000000, 0, 0, 0})
        '
        'nudRow
        '
        Me.nudRow.Location = New System.Drawing.Point(62, 17)
        Me.nudRow.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRow.Name = "nudRow"
        Me.nudRow.Size = New System.Drawing.Size(67, 19)
        Me.nudRow.TabIndex = 0
        Me.nudRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRow.Value = New Decimal(New Integer() {1000000, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(226, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "）"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(44, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "（"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(171, 40)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(58, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "移動"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cbxHistory
        '
        Me.cbxHistory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxHistory.FormattingEnabled = True
        Me.cbxHistory.Location = New System.Drawing.Point(14, 42)
        Me.cbxHistory.Name = "cbxHistory"
        Me.cbxHistory.Size = New System.Drawing.Size(121, 20)
        Me.cbxHistory.TabIndex = 8
        '
        'frmR1C1Move
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(249, 70)
        Me.Controls.Add(Me.cbxHistory)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nudRow)
        Me.Controls.Add(Me.nudColumn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmR1C1Move"
        Me.ShowIcon = False
        Me.Text = "数値座標で移動"
        Me.TopMost = True
        CType(Me.nudColumn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents nudColumn As NumericUpDown
    Friend WithEvents nudRow As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents cbxHistory As ComboBox
End Class
