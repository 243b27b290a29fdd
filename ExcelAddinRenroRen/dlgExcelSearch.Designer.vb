<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExcelSearch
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

    'Windows フォーム デザイナーのために必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーのために必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgExcelSearch))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txbQueryStrings = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.rbtnActiveWorksheet = New System.Windows.Forms.RadioButton()
        Me.rbtnAllWorksheet = New System.Windows.Forms.RadioButton()
        Me.rbtnRange = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckbxMatchCase = New System.Windows.Forms.CheckBox()
        Me.ckbxHeadFooter = New System.Windows.Forms.CheckBox()
        Me.ckbxMatchByte = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpNormal = New System.Windows.Forms.TabPage()
        Me.tpRegularExpression = New System.Windows.Forms.TabPage()
        Me.cbxRegx = New System.Windows.Forms.ComboBox()
        Me.btnSetToQueryStrings = New System.Windows.Forms.Button()
        Me.pbxResultSelectAll = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbxGetCellValue = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBookName = New System.Windows.Forms.Label()
        Me.pbxRegxPatternRemove = New System.Windows.Forms.PictureBox()
        Me.pbxRegxPatternAdd = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpNormal.SuspendLayout()
        Me.tpRegularExpression.SuspendLayout()
        CType(Me.pbxResultSelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxGetCellValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxRegxPatternRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxRegxPatternAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索語"
        '
        'txbQueryStrings
        '
        Me.txbQueryStrings.Location = New System.Drawing.Point(57, 10)
        Me.txbQueryStrings.Name = "txbQueryStrings"
        Me.txbQueryStrings.Size = New System.Drawing.Size(226, 19)
        Me.txbQueryStrings.TabIndex = 1
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(311, 8)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(48, 23)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'lvResult
        '
        Me.lvResult.Location = New System.Drawing.Point(2, 209)
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(368, 115)
        Me.lvResult.TabIndex = 3
        Me.lvResult.UseCompatibleStateImageBehavior = False
        Me.lvResult.View = System.Windows.Forms.View.Details
        '
        'rbtnActiveWorksheet
        '
        Me.rbtnActiveWorksheet.AutoSize = True
        Me.rbtnActiveWorksheet.Location = New System.Drawing.Point(8, 18)
        Me.rbtnActiveWorksheet.Name = "rbtnActiveWorksheet"
        Me.rbtnActiveWorksheet.Size = New System.Drawing.Size(112, 16)
        Me.rbtnActiveWorksheet.TabIndex = 0
        Me.rbtnActiveWorksheet.TabStop = True
        Me.rbtnActiveWorksheet.Text = "現在のワークシート"
        Me.rbtnActiveWorksheet.UseVisualStyleBackColor = True
        '
        'rbtnAllWorksheet
        '
        Me.rbtnAllWorksheet.AutoSize = True
        Me.rbtnAllWorksheet.Location = New System.Drawing.Point(126, 18)
        Me.rbtnAllWorksheet.Name = "rbtnAllWorksheet"
        Me.rbtnAllWorksheet.Size = New System.Drawing.Size(109, 16)
        Me.rbtnAllWorksheet.TabIndex = 1
        Me.rbtnAllWorksheet.TabStop = True
        Me.rbtnAllWorksheet.Text = "全てのワークシート"
        Me.rbtnAllWorksheet.UseVisualStyleBackColor = True
        '
        'rbtnRange
        '
        Me.rbtnRange.AutoSize = True
        Me.rbtnRange.Location = New System.Drawing.Point(239, 18)
        Me.rbtnRange.Name = "rbtnRange"
        Me.rbtnRange.Size = New System.Drawing.Size(71, 16)
        Me.rbtnRange.TabIndex = 2
        Me.rbtnRange.TabStop = True
        Me.rbtnRange.Text = "選択範囲"
        Me.rbtnRange.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtnRange)
        Me.GroupBox1.Controls.Add(Me.rbtnActiveWorksheet)
        Me.GroupBox1.Controls.Add(Me.rbtnAllWorksheet)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(322, 41)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索対象"
        '
        'ckbxMatchCase
        '
        Me.ckbxMatchCase.AutoSize = True
        Me.ckbxMatchCase.Location = New System.Drawing.Point(146, 81)
        Me.ckbxMatchCase.Name = "ckbxMatchCase"
        Me.ckbxMatchCase.Size = New System.Drawing.Size(166, 16)
        Me.ckbxMatchCase.TabIndex = 6
        Me.ckbxMatchCase.Text = "大文字と小文字を区別しない"
        Me.ckbxMatchCase.UseVisualStyleBackColor = True
        '
        'ckbxHeadFooter
        '
        Me.ckbxHeadFooter.AutoSize = True
        Me.ckbxHeadFooter.Location = New System.Drawing.Point(10, 81)
        Me.ckbxHeadFooter.Name = "ckbxHeadFooter"
        Me.ckbxHeadFooter.Size = New System.Drawing.Size(132, 16)
        Me.ckbxHeadFooter.TabIndex = 8
        Me.ckbxHeadFooter.Text = "ヘッダー・フッターも検索"
        Me.ckbxHeadFooter.UseVisualStyleBackColor = True
        '
        'ckbxMatchByte
        '
        Me.ckbxMatchByte.AutoSize = True
        Me.ckbxMatchByte.Location = New System.Drawing.Point(6, 6)
        Me.ckbxMatchByte.Name = "ckbxMatchByte"
        Me.ckbxMatchByte.Size = New System.Drawing.Size(142, 16)
        Me.ckbxMatchByte.TabIndex = 7
        Me.ckbxMatchByte.Text = "全角と半角を区別しない"
        Me.ckbxMatchByte.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpNormal)
        Me.TabControl1.Controls.Add(Me.tpRegularExpression)
        Me.TabControl1.Location = New System.Drawing.Point(2, 106)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(370, 81)
        Me.TabControl1.TabIndex = 9
        '
        'tpNormal
        '
        Me.tpNormal.Controls.Add(Me.ckbxMatchByte)
        Me.tpNormal.Location = New System.Drawing.Point(4, 22)
        Me.tpNormal.Name = "tpNormal"
        Me.tpNormal.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNormal.Size = New System.Drawing.Size(362, 55)
        Me.tpNormal.TabIndex = 0
        Me.tpNormal.Text = "一般"
        Me.tpNormal.UseVisualStyleBackColor = True
        '
        'tpRegularExpression
        '
        Me.tpRegularExpression.Controls.Add(Me.cbxRegx)
        Me.tpRegularExpression.Controls.Add(Me.btnSetToQueryStrings)
        Me.tpRegularExpression.Location = New System.Drawing.Point(4, 22)
        Me.tpRegularExpression.Name = "tpRegularExpression"
        Me.tpRegularExpression.Padding = New System.Windows.Forms.Padding(3)
        Me.tpRegularExpression.Size = New System.Drawing.Size(362, 55)
        Me.tpRegularExpression.TabIndex = 1
        Me.tpRegularExpression.Text = "正規表現"
        Me.tpRegularExpression.UseVisualStyleBackColor = True
        '
        'cbxRegx
        '
        Me.cbxRegx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRegx.FormattingEnabled = True
        Me.cbxRegx.Location = New System.Drawing.Point(6, 6)
        Me.cbxRegx.Name = "cbxRegx"
        Me.cbxRegx.Size = New System.Drawing.Size(175, 20)
        Me.cbxRegx.TabIndex = 6
        '
        'btnSetToQueryStrings
        '
        Me.btnSetToQueryStrings.Location = New System.Drawing.Point(212, 6)
        Me.btnSetToQueryStrings.Name = "btnSetToQueryStrings"
        Me.btnSetToQueryStrings.Size = New System.Drawing.Size(94, 23)
        Me.btnSetToQueryStrings.TabIndex = 3
        Me.btnSetToQueryStrings.Text = "検索語へ設定"
        Me.btnSetToQueryStrings.UseVisualStyleBackColor = True
        '
        'pbxResultSelectAll
        '
        Me.pbxResultSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxResultSelectAll.Image = CType(resources.GetObject("pbxResultSelectAll.Image"), System.Drawing.Image)
        Me.pbxResultSelectAll.Location = New System.Drawing.Point(9, 329)
        Me.pbxResultSelectAll.Name = "pbxResultSelectAll"
        Me.pbxResultSelectAll.Size = New System.Drawing.Size(16, 16)
        Me.pbxResultSelectAll.TabIndex = 10
        Me.pbxResultSelectAll.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxResultSelectAll, "検索セルを全て選択")
        '
        'pbxGetCellValue
        '
        Me.pbxGetCellValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxGetCellValue.Image = CType(resources.GetObject("pbxGetCellValue.Image"), System.Drawing.Image)
        Me.pbxGetCellValue.Location = New System.Drawing.Point(289, 12)
        Me.pbxGetCellValue.Name = "pbxGetCellValue"
        Me.pbxGetCellValue.Size = New System.Drawing.Size(16, 16)
        Me.pbxGetCellValue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxGetCellValue.TabIndex = 11
        Me.pbxGetCellValue.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxGetCellValue, "セルの値を取得")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "検索結果 ブック名："
        '
        'lblBookName
        '
        Me.lblBookName.AutoSize = True
        Me.lblBookName.Location = New System.Drawing.Point(111, 190)
        Me.lblBookName.Name = "lblBookName"
        Me.lblBookName.Size = New System.Drawing.Size(43, 12)
        Me.lblBookName.TabIndex = 13
        Me.lblBookName.Text = "Book名"
        '
        'pbxRegxPatternRemove
        '
        Me.pbxRegxPatternRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxRegxPatternRemove.Image = CType(resources.GetObject("pbxRegxPatternRemove.Image"), System.Drawing.Image)
        Me.pbxRegxPatternRemove.Location = New System.Drawing.Point(132, 329)
        Me.pbxRegxPatternRemove.Name = "pbxRegxPatternRemove"
        Me.pbxRegxPatternRemove.Size = New System.Drawing.Size(16, 16)
        Me.pbxRegxPatternRemove.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxRegxPatternRemove.TabIndex = 15
        Me.pbxRegxPatternRemove.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxRegxPatternRemove, "選択しているパターンを削除")
        '
        'pbxRegxPatternAdd
        '
        Me.pbxRegxPatternAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxRegxPatternAdd.Image = CType(resources.GetObject("pbxRegxPatternAdd.Image"), System.Drawing.Image)
        Me.pbxRegxPatternAdd.Location = New System.Drawing.Point(110, 329)
        Me.pbxRegxPatternAdd.Name = "pbxRegxPatternAdd"
        Me.pbxRegxPatternAdd.Size = New System.Drawing.Size(16, 16)
        Me.pbxRegxPatternAdd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxRegxPatternAdd.TabIndex = 14
        Me.pbxRegxPatternAdd.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxRegxPatternAdd, "パターンを追加")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 331)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "パターン操作"
        '
        'dlgExcelSearch
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 351)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbxRegxPatternRemove)
        Me.Controls.Add(Me.pbxRegxPatternAdd)
        Me.Controls.Add(Me.lblBookName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pbxGetCellValue)
        Me.Controls.Add(Me.pbxResultSelectAll)
        Me.Controls.Add(Me.ckbxMatchCase)
        Me.Controls.Add(Me.ckbxHeadFooter)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lvResult)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txbQueryStrings)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExcelSearch"
        Me.ShowIcon = False
        Me.Text = "検索"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpNormal.ResumeLayout(False)
        Me.tpNormal.PerformLayout()
        Me.tpRegularExpression.ResumeLayout(False)
        CType(Me.pbxResultSelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxGetCellValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxRegxPatternRemove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxRegxPatternAdd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txbQueryStrings As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lvResult As System.Windows.Forms.ListView
    Friend WithEvents rbtnActiveWorksheet As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAllWorksheet As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnRange As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ckbxMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents ckbxMatchByte As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpNormal As System.Windows.Forms.TabPage
    Friend WithEvents ckbxHeadFooter As System.Windows.Forms.CheckBox
    Friend WithEvents tpRegularExpression As System.Windows.Forms.TabPage
    Friend WithEvents btnSetToQueryStrings As System.Windows.Forms.Button
    Friend WithEvents pbxResultSelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pbxGetCellValue As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBookName As System.Windows.Forms.Label
    Friend WithEvents pbxRegxPatternRemove As System.Windows.Forms.PictureBox
    Friend WithEvents pbxRegxPatternAdd As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbxRegx As System.Windows.Forms.ComboBox
End Class
