<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ATSPfrmTagEditFolder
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxTag = New System.Windows.Forms.ComboBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnAddTagAllFiles = New System.Windows.Forms.Button()
        Me.btnRemoveTagAllFiles = New System.Windows.Forms.Button()
        Me.ckbxDeepSearch = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txbFolderName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "タグ"
        '
        'cbxTag
        '
        Me.cbxTag.FormattingEnabled = True
        Me.cbxTag.Location = New System.Drawing.Point(63, 88)
        Me.cbxTag.Name = "cbxTag"
        Me.cbxTag.Size = New System.Drawing.Size(215, 20)
        Me.cbxTag.TabIndex = 1
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(284, 86)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(39, 23)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "抽出"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnAddTagAllFiles
        '
        Me.btnAddTagAllFiles.Location = New System.Drawing.Point(15, 128)
        Me.btnAddTagAllFiles.Name = "btnAddTagAllFiles"
        Me.btnAddTagAllFiles.Size = New System.Drawing.Size(54, 23)
        Me.btnAddTagAllFiles.TabIndex = 3
        Me.btnAddTagAllFiles.Text = "全追加"
        Me.btnAddTagAllFiles.UseVisualStyleBackColor = True
        '
        'btnRemoveTagAllFiles
        '
        Me.btnRemoveTagAllFiles.Location = New System.Drawing.Point(75, 128)
        Me.btnRemoveTagAllFiles.Name = "btnRemoveTagAllFiles"
        Me.btnRemoveTagAllFiles.Size = New System.Drawing.Size(54, 23)
        Me.btnRemoveTagAllFiles.TabIndex = 4
        Me.btnRemoveTagAllFiles.Text = "全削除"
        Me.btnRemoveTagAllFiles.UseVisualStyleBackColor = True
        '
        'ckbxDeepSearch
        '
        Me.ckbxDeepSearch.AutoSize = True
        Me.ckbxDeepSearch.Checked = True
        Me.ckbxDeepSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbxDeepSearch.Location = New System.Drawing.Point(10, 66)
        Me.ckbxDeepSearch.Name = "ckbxDeepSearch"
        Me.ckbxDeepSearch.Size = New System.Drawing.Size(154, 16)
        Me.ckbxDeepSearch.TabIndex = 13
        Me.ckbxDeepSearch.Text = "下層フォルダーも対象にする"
        Me.ckbxDeepSearch.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(270, 128)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(54, 23)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txbFolderName
        '
        Me.txbFolderName.Location = New System.Drawing.Point(63, 12)
        Me.txbFolderName.Multiline = True
        Me.txbFolderName.Name = "txbFolderName"
        Me.txbFolderName.ReadOnly = True
        Me.txbFolderName.Size = New System.Drawing.Size(215, 48)
        Me.txbFolderName.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "フォルダー"
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.Location = New System.Drawing.Point(284, 10)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(39, 23)
        Me.btnSelectFolder.TabIndex = 17
        Me.btnSelectFolder.Text = "参照"
        Me.btnSelectFolder.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 163)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(333, 22)
        Me.StatusStrip1.TabIndex = 18
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(119, 17)
        Me.tsslMessage.Text = "ToolStripStatusLabel1"
        '
        'frmTagEditFolder
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 185)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.txbFolderName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSelectFolder)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.ckbxDeepSearch)
        Me.Controls.Add(Me.btnRemoveTagAllFiles)
        Me.Controls.Add(Me.btnAddTagAllFiles)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.cbxTag)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTagEditFolder"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "タグ編集-フォルダー内全ファイル"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxTag As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnAddTagAllFiles As System.Windows.Forms.Button
    Friend WithEvents btnRemoveTagAllFiles As System.Windows.Forms.Button
    Friend WithEvents ckbxDeepSearch As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txbFolderName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSelectFolder As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
End Class
