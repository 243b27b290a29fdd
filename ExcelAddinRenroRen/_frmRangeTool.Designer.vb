Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _frmRangeTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_frmRangeTool))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblFormatNumber2decimal = New System.Windows.Forms.Label
        Me.lblFormatNumber1decimal = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblFormatNumberDateJapan = New System.Windows.Forms.Label
        Me.lblFormatNumberPlane = New System.Windows.Forms.Label
        Me.lblFormatNumberDate8 = New System.Windows.Forms.Label
        Me.lblFormatNumber3digitInteger = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbtnSameValueInput = New System.Windows.Forms.RadioButton
        Me.rbtnSameValueLeftTop = New System.Windows.Forms.RadioButton
        Me.txbCellValue = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnInsertNumberTo1 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblAreaCopyInsertColumn = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblAreaCopyInsertRow = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.lblCellGotAreaLeftBottom = New System.Windows.Forms.Label
        Me.lblCellGotAreaRightBottomColumn = New System.Windows.Forms.Label
        Me.lblCellGotAreaRightBottomRow = New System.Windows.Forms.Label
        Me.lblCellGotAreaRightTop = New System.Windows.Forms.Label
        Me.pbxAfterEnterLeft = New System.Windows.Forms.PictureBox
        Me.pbxAfterEnterUp = New System.Windows.Forms.PictureBox
        Me.pbxAfterEnterRight = New System.Windows.Forms.PictureBox
        Me.pbxAfterEnterDown = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.nudInsertNumber = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblAreaInsertRow = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblAreaInsertColumn = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pbxMemoryAreaCopy = New System.Windows.Forms.PictureBox
        Me.pbxMemoryAreaMove = New System.Windows.Forms.PictureBox
        Me.lblAddressRightBottom = New System.Windows.Forms.Label
        Me.lblAddressLeftTop = New System.Windows.Forms.Label
        Me.ckbxAfterRangeSlectNotClose = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.pbxCellMemoryCurrent = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblCellAreaRight = New System.Windows.Forms.Label
        Me.lblCellAreaLeft = New System.Windows.Forms.Label
        Me.lblCellAreaBottom = New System.Windows.Forms.Label
        Me.lblCellAreaTop = New System.Windows.Forms.Label
        Me.lblCellAreaRightTop = New System.Windows.Forms.Label
        Me.lblCellAreaLeftBottom = New System.Windows.Forms.Label
        Me.lblCellAreaRightBottom = New System.Windows.Forms.Label
        Me.lblCellAreaLeftTop = New System.Windows.Forms.Label
        Me.lblCellArea = New System.Windows.Forms.Label
        Me.pbxRangeDelete = New System.Windows.Forms.PictureBox
        Me.pbxRangeCopy = New System.Windows.Forms.PictureBox
        Me.lblAreaInputSameValue4 = New System.Windows.Forms.Label
        Me.lblAreaInputSameValue1 = New System.Windows.Forms.Label
        Me.lblAreaInputSameValue3 = New System.Windows.Forms.Label
        Me.lblAreaInputSameValue2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.pbxClose = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAfterEnterLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAfterEnterUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAfterEnterRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAfterEnterDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudInsertNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.pbxMemoryAreaCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxMemoryAreaMove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxCellMemoryCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxRangeDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxRangeCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblFormatNumber2decimal)
        Me.Panel1.Controls.Add(Me.lblFormatNumber1decimal)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.lblFormatNumberDateJapan)
        Me.Panel1.Controls.Add(Me.lblFormatNumberPlane)
        Me.Panel1.Controls.Add(Me.lblFormatNumberDate8)
        Me.Panel1.Controls.Add(Me.lblFormatNumber3digitInteger)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.pbxRangeDelete)
        Me.Panel1.Controls.Add(Me.pbxRangeCopy)
        Me.Panel1.Controls.Add(Me.lblAreaInputSameValue4)
        Me.Panel1.Controls.Add(Me.lblAreaInputSameValue1)
        Me.Panel1.Controls.Add(Me.lblAreaInputSameValue3)
        Me.Panel1.Controls.Add(Me.lblAreaInputSameValue2)
        Me.Panel1.Location = New System.Drawing.Point(0, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(175, 386)
        Me.Panel1.TabIndex = 1
        '
        'lblFormatNumber2decimal
        '
        Me.lblFormatNumber2decimal.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumber2decimal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumber2decimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumber2decimal.Location = New System.Drawing.Point(133, 336)
        Me.lblFormatNumber2decimal.Name = "lblFormatNumber2decimal"
        Me.lblFormatNumber2decimal.Size = New System.Drawing.Size(39, 15)
        Me.lblFormatNumber2decimal.TabIndex = 45
        Me.lblFormatNumber2decimal.Text = "##0.00"
        Me.lblFormatNumber2decimal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFormatNumber1decimal
        '
        Me.lblFormatNumber1decimal.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumber1decimal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumber1decimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumber1decimal.Location = New System.Drawing.Point(91, 336)
        Me.lblFormatNumber1decimal.Name = "lblFormatNumber1decimal"
        Me.lblFormatNumber1decimal.Size = New System.Drawing.Size(39, 15)
        Me.lblFormatNumber1decimal.TabIndex = 44
        Me.lblFormatNumber1decimal.Text = "##0.0"
        Me.lblFormatNumber1decimal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Gray
        Me.PictureBox4.Location = New System.Drawing.Point(7, 326)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(152, 1)
        Me.PictureBox4.TabIndex = 43
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Gray
        Me.PictureBox3.Location = New System.Drawing.Point(7, 248)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(152, 1)
        Me.PictureBox3.TabIndex = 42
        Me.PictureBox3.TabStop = False
        '
        'lblFormatNumberDateJapan
        '
        Me.lblFormatNumberDateJapan.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumberDateJapan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumberDateJapan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumberDateJapan.Location = New System.Drawing.Point(89, 355)
        Me.lblFormatNumberDateJapan.Name = "lblFormatNumberDateJapan"
        Me.lblFormatNumberDateJapan.Size = New System.Drawing.Size(36, 15)
        Me.lblFormatNumberDateJapan.TabIndex = 41
        Me.lblFormatNumberDateJapan.Text = "和暦"
        Me.lblFormatNumberDateJapan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFormatNumberPlane
        '
        Me.lblFormatNumberPlane.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumberPlane.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumberPlane.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumberPlane.Location = New System.Drawing.Point(47, 336)
        Me.lblFormatNumberPlane.Name = "lblFormatNumberPlane"
        Me.lblFormatNumberPlane.Size = New System.Drawing.Size(39, 15)
        Me.lblFormatNumberPlane.TabIndex = 40
        Me.lblFormatNumberPlane.Text = "##0"
        Me.lblFormatNumberPlane.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFormatNumberDate8
        '
        Me.lblFormatNumberDate8.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumberDate8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumberDate8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumberDate8.Location = New System.Drawing.Point(7, 355)
        Me.lblFormatNumberDate8.Name = "lblFormatNumberDate8"
        Me.lblFormatNumberDate8.Size = New System.Drawing.Size(76, 15)
        Me.lblFormatNumberDate8.TabIndex = 39
        Me.lblFormatNumberDate8.Text = "yyyy/mm/dd"
        Me.lblFormatNumberDate8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFormatNumber3digitInteger
        '
        Me.lblFormatNumber3digitInteger.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblFormatNumber3digitInteger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormatNumber3digitInteger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatNumber3digitInteger.Location = New System.Drawing.Point(6, 336)
        Me.lblFormatNumber3digitInteger.Name = "lblFormatNumber3digitInteger"
        Me.lblFormatNumber3digitInteger.Size = New System.Drawing.Size(39, 15)
        Me.lblFormatNumber3digitInteger.TabIndex = 38
        Me.lblFormatNumber3digitInteger.Text = "#,##0"
        Me.lblFormatNumber3digitInteger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtnSameValueInput)
        Me.GroupBox1.Controls.Add(Me.rbtnSameValueLeftTop)
        Me.GroupBox1.Controls.Add(Me.txbCellValue)
        Me.GroupBox1.Location = New System.Drawing.Point(47, 253)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(123, 65)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "同一値入力"
        '
        'rbtnSameValueInput
        '
        Me.rbtnSameValueInput.AutoSize = True
        Me.rbtnSameValueInput.Location = New System.Drawing.Point(6, 20)
        Me.rbtnSameValueInput.Name = "rbtnSameValueInput"
        Me.rbtnSameValueInput.Size = New System.Drawing.Size(35, 16)
        Me.rbtnSameValueInput.TabIndex = 34
        Me.rbtnSameValueInput.Text = "値"
        Me.rbtnSameValueInput.UseVisualStyleBackColor = True
        '
        'rbtnSameValueLeftTop
        '
        Me.rbtnSameValueLeftTop.AutoSize = True
        Me.rbtnSameValueLeftTop.Checked = True
        Me.rbtnSameValueLeftTop.Location = New System.Drawing.Point(6, 42)
        Me.rbtnSameValueLeftTop.Name = "rbtnSameValueLeftTop"
        Me.rbtnSameValueLeftTop.Size = New System.Drawing.Size(71, 16)
        Me.rbtnSameValueLeftTop.TabIndex = 0
        Me.rbtnSameValueLeftTop.TabStop = True
        Me.rbtnSameValueLeftTop.Text = "範囲左上"
        Me.rbtnSameValueLeftTop.UseVisualStyleBackColor = True
        '
        'txbCellValue
        '
        Me.txbCellValue.Location = New System.Drawing.Point(44, 20)
        Me.txbCellValue.Name = "txbCellValue"
        Me.txbCellValue.Size = New System.Drawing.Size(74, 19)
        Me.txbCellValue.TabIndex = 33
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(172, 213)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnInsertNumberTo1)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.lblAreaCopyInsertColumn)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.lblAreaCopyInsertRow)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.lblCellGotAreaLeftBottom)
        Me.TabPage1.Controls.Add(Me.lblCellGotAreaRightBottomColumn)
        Me.TabPage1.Controls.Add(Me.lblCellGotAreaRightBottomRow)
        Me.TabPage1.Controls.Add(Me.lblCellGotAreaRightTop)
        Me.TabPage1.Controls.Add(Me.pbxAfterEnterLeft)
        Me.TabPage1.Controls.Add(Me.pbxAfterEnterUp)
        Me.TabPage1.Controls.Add(Me.pbxAfterEnterRight)
        Me.TabPage1.Controls.Add(Me.pbxAfterEnterDown)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.nudInsertNumber)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.lblAreaInsertRow)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.lblAreaInsertColumn)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(164, 187)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "基本操作"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnInsertNumberTo1
        '
        Me.btnInsertNumberTo1.Location = New System.Drawing.Point(109, 158)
        Me.btnInsertNumberTo1.Name = "btnInsertNumberTo1"
        Me.btnInsertNumberTo1.Size = New System.Drawing.Size(30, 19)
        Me.btnInsertNumberTo1.TabIndex = 41
        Me.btnInsertNumberTo1.Text = "1"
        Me.btnInsertNumberTo1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Gray
        Me.PictureBox1.Location = New System.Drawing.Point(7, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(152, 1)
        Me.PictureBox1.TabIndex = 40
        Me.PictureBox1.TabStop = False
        '
        'lblAreaCopyInsertColumn
        '
        Me.lblAreaCopyInsertColumn.BackColor = System.Drawing.Color.LightBlue
        Me.lblAreaCopyInsertColumn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaCopyInsertColumn.Location = New System.Drawing.Point(56, 125)
        Me.lblAreaCopyInsertColumn.Name = "lblAreaCopyInsertColumn"
        Me.lblAreaCopyInsertColumn.Size = New System.Drawing.Size(20, 15)
        Me.lblAreaCopyInsertColumn.TabIndex = 28
        Me.lblAreaCopyInsertColumn.Text = "複"
        Me.lblAreaCopyInsertColumn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.LightGray
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label23.Location = New System.Drawing.Point(75, 96)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(20, 15)
        Me.Label23.TabIndex = 39
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.LightGray
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label24.Location = New System.Drawing.Point(75, 65)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(20, 15)
        Me.Label24.TabIndex = 38
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.YellowGreen
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label25.Location = New System.Drawing.Point(75, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 15)
        Me.Label25.TabIndex = 37
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.YellowGreen
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(75, 110)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(20, 15)
        Me.Label29.TabIndex = 36
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.LightGray
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label15.Location = New System.Drawing.Point(37, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 15)
        Me.Label15.TabIndex = 35
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.LightCyan
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label19.Location = New System.Drawing.Point(18, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 15)
        Me.Label19.TabIndex = 34
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.LightCyan
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Location = New System.Drawing.Point(94, 96)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(20, 15)
        Me.Label22.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label2.Location = New System.Drawing.Point(37, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 15)
        Me.Label2.TabIndex = 32
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightCyan
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label10.Location = New System.Drawing.Point(18, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 15)
        Me.Label10.TabIndex = 31
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.YellowGreen
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label11.Location = New System.Drawing.Point(37, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 15)
        Me.Label11.TabIndex = 30
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.YellowGreen
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(18, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 15)
        Me.Label12.TabIndex = 29
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAreaCopyInsertRow
        '
        Me.lblAreaCopyInsertRow.BackColor = System.Drawing.Color.LightGreen
        Me.lblAreaCopyInsertRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaCopyInsertRow.Location = New System.Drawing.Point(113, 79)
        Me.lblAreaCopyInsertRow.Name = "lblAreaCopyInsertRow"
        Me.lblAreaCopyInsertRow.Size = New System.Drawing.Size(26, 18)
        Me.lblAreaCopyInsertRow.TabIndex = 27
        Me.lblAreaCopyInsertRow.Text = "複"
        Me.lblAreaCopyInsertRow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(30, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(17, 12)
        Me.Label28.TabIndex = 26
        Me.Label28.Text = "後"
        '
        'lblCellGotAreaLeftBottom
        '
        Me.lblCellGotAreaLeftBottom.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.lblCellGotAreaLeftBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellGotAreaLeftBottom.Location = New System.Drawing.Point(18, 124)
        Me.lblCellGotAreaLeftBottom.Name = "lblCellGotAreaLeftBottom"
        Me.lblCellGotAreaLeftBottom.Size = New System.Drawing.Size(20, 15)
        Me.lblCellGotAreaLeftBottom.TabIndex = 25
        '
        'lblCellGotAreaRightBottomColumn
        '
        Me.lblCellGotAreaRightBottomColumn.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.lblCellGotAreaRightBottomColumn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellGotAreaRightBottomColumn.Location = New System.Drawing.Point(94, 124)
        Me.lblCellGotAreaRightBottomColumn.Name = "lblCellGotAreaRightBottomColumn"
        Me.lblCellGotAreaRightBottomColumn.Size = New System.Drawing.Size(20, 15)
        Me.lblCellGotAreaRightBottomColumn.TabIndex = 24
        '
        'lblCellGotAreaRightBottomRow
        '
        Me.lblCellGotAreaRightBottomRow.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.lblCellGotAreaRightBottomRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellGotAreaRightBottomRow.Location = New System.Drawing.Point(114, 109)
        Me.lblCellGotAreaRightBottomRow.Name = "lblCellGotAreaRightBottomRow"
        Me.lblCellGotAreaRightBottomRow.Size = New System.Drawing.Size(20, 15)
        Me.lblCellGotAreaRightBottomRow.TabIndex = 23
        '
        'lblCellGotAreaRightTop
        '
        Me.lblCellGotAreaRightTop.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.lblCellGotAreaRightTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellGotAreaRightTop.Location = New System.Drawing.Point(114, 51)
        Me.lblCellGotAreaRightTop.Name = "lblCellGotAreaRightTop"
        Me.lblCellGotAreaRightTop.Size = New System.Drawing.Size(20, 15)
        Me.lblCellGotAreaRightTop.TabIndex = 22
        '
        'pbxAfterEnterLeft
        '
        Me.pbxAfterEnterLeft.Image = CType(resources.GetObject("pbxAfterEnterLeft.Image"), System.Drawing.Image)
        Me.pbxAfterEnterLeft.Location = New System.Drawing.Point(128, 6)
        Me.pbxAfterEnterLeft.Name = "pbxAfterEnterLeft"
        Me.pbxAfterEnterLeft.Size = New System.Drawing.Size(16, 16)
        Me.pbxAfterEnterLeft.TabIndex = 21
        Me.pbxAfterEnterLeft.TabStop = False
        '
        'pbxAfterEnterUp
        '
        Me.pbxAfterEnterUp.Image = CType(resources.GetObject("pbxAfterEnterUp.Image"), System.Drawing.Image)
        Me.pbxAfterEnterUp.Location = New System.Drawing.Point(104, 6)
        Me.pbxAfterEnterUp.Name = "pbxAfterEnterUp"
        Me.pbxAfterEnterUp.Size = New System.Drawing.Size(16, 16)
        Me.pbxAfterEnterUp.TabIndex = 20
        Me.pbxAfterEnterUp.TabStop = False
        '
        'pbxAfterEnterRight
        '
        Me.pbxAfterEnterRight.Image = CType(resources.GetObject("pbxAfterEnterRight.Image"), System.Drawing.Image)
        Me.pbxAfterEnterRight.Location = New System.Drawing.Point(80, 6)
        Me.pbxAfterEnterRight.Name = "pbxAfterEnterRight"
        Me.pbxAfterEnterRight.Size = New System.Drawing.Size(16, 16)
        Me.pbxAfterEnterRight.TabIndex = 19
        Me.pbxAfterEnterRight.TabStop = False
        '
        'pbxAfterEnterDown
        '
        Me.pbxAfterEnterDown.Image = CType(resources.GetObject("pbxAfterEnterDown.Image"), System.Drawing.Image)
        Me.pbxAfterEnterDown.Location = New System.Drawing.Point(56, 6)
        Me.pbxAfterEnterDown.Name = "pbxAfterEnterDown"
        Me.pbxAfterEnterDown.Size = New System.Drawing.Size(16, 16)
        Me.pbxAfterEnterDown.TabIndex = 18
        Me.pbxAfterEnterDown.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 6)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "挿入数"
        '
        'nudInsertNumber
        '
        Me.nudInsertNumber.Location = New System.Drawing.Point(56, 158)
        Me.nudInsertNumber.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudInsertNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInsertNumber.Name = "nudInsertNumber"
        Me.nudInsertNumber.Size = New System.Drawing.Size(47, 19)
        Me.nudInsertNumber.TabIndex = 14
        Me.nudInsertNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudInsertNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.LightCyan
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Location = New System.Drawing.Point(94, 65)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(20, 15)
        Me.Label20.TabIndex = 13
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.YellowGreen
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(94, 51)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(20, 15)
        Me.Label21.TabIndex = 12
        '
        'lblAreaInsertRow
        '
        Me.lblAreaInsertRow.BackColor = System.Drawing.Color.LightGreen
        Me.lblAreaInsertRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInsertRow.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAreaInsertRow.ForeColor = System.Drawing.Color.Goldenrod
        Me.lblAreaInsertRow.Location = New System.Drawing.Point(6, 79)
        Me.lblAreaInsertRow.Name = "lblAreaInsertRow"
        Me.lblAreaInsertRow.Size = New System.Drawing.Size(108, 18)
        Me.lblAreaInsertRow.TabIndex = 11
        Me.lblAreaInsertRow.Text = "▶"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.YellowGreen
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(94, 110)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 15)
        Me.Label16.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.YellowGreen
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(37, 110)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 15)
        Me.Label17.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.YellowGreen
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(18, 110)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(20, 15)
        Me.Label18.TabIndex = 8
        '
        'lblAreaInsertColumn
        '
        Me.lblAreaInsertColumn.BackColor = System.Drawing.Color.LightBlue
        Me.lblAreaInsertColumn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInsertColumn.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAreaInsertColumn.ForeColor = System.Drawing.Color.Goldenrod
        Me.lblAreaInsertColumn.Location = New System.Drawing.Point(56, 35)
        Me.lblAreaInsertColumn.Name = "lblAreaInsertColumn"
        Me.lblAreaInsertColumn.Size = New System.Drawing.Size(20, 90)
        Me.lblAreaInsertColumn.TabIndex = 4
        Me.lblAreaInsertColumn.Text = "▼"
        Me.lblAreaInsertColumn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pbxMemoryAreaCopy)
        Me.TabPage2.Controls.Add(Me.pbxMemoryAreaMove)
        Me.TabPage2.Controls.Add(Me.lblAddressRightBottom)
        Me.TabPage2.Controls.Add(Me.lblAddressLeftTop)
        Me.TabPage2.Controls.Add(Me.ckbxAfterRangeSlectNotClose)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.pbxCellMemoryCurrent)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.lblCellAreaRight)
        Me.TabPage2.Controls.Add(Me.lblCellAreaLeft)
        Me.TabPage2.Controls.Add(Me.lblCellAreaBottom)
        Me.TabPage2.Controls.Add(Me.lblCellAreaTop)
        Me.TabPage2.Controls.Add(Me.lblCellAreaRightTop)
        Me.TabPage2.Controls.Add(Me.lblCellAreaLeftBottom)
        Me.TabPage2.Controls.Add(Me.lblCellAreaRightBottom)
        Me.TabPage2.Controls.Add(Me.lblCellAreaLeftTop)
        Me.TabPage2.Controls.Add(Me.lblCellArea)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(164, 187)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "メモリ"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pbxMemoryAreaCopy
        '
        Me.pbxMemoryAreaCopy.BackColor = System.Drawing.Color.Transparent
        Me.pbxMemoryAreaCopy.Image = CType(resources.GetObject("pbxMemoryAreaCopy.Image"), System.Drawing.Image)
        Me.pbxMemoryAreaCopy.Location = New System.Drawing.Point(7, 163)
        Me.pbxMemoryAreaCopy.Name = "pbxMemoryAreaCopy"
        Me.pbxMemoryAreaCopy.Size = New System.Drawing.Size(16, 16)
        Me.pbxMemoryAreaCopy.TabIndex = 20
        Me.pbxMemoryAreaCopy.TabStop = False
        '
        'pbxMemoryAreaMove
        '
        Me.pbxMemoryAreaMove.BackColor = System.Drawing.Color.Transparent
        Me.pbxMemoryAreaMove.Image = CType(resources.GetObject("pbxMemoryAreaMove.Image"), System.Drawing.Image)
        Me.pbxMemoryAreaMove.Location = New System.Drawing.Point(31, 163)
        Me.pbxMemoryAreaMove.Name = "pbxMemoryAreaMove"
        Me.pbxMemoryAreaMove.Size = New System.Drawing.Size(16, 16)
        Me.pbxMemoryAreaMove.TabIndex = 19
        Me.pbxMemoryAreaMove.TabStop = False
        '
        'lblAddressRightBottom
        '
        Me.lblAddressRightBottom.Location = New System.Drawing.Point(56, 111)
        Me.lblAddressRightBottom.Name = "lblAddressRightBottom"
        Me.lblAddressRightBottom.Size = New System.Drawing.Size(96, 12)
        Me.lblAddressRightBottom.TabIndex = 17
        Me.lblAddressRightBottom.Text = "RightBottom"
        Me.lblAddressRightBottom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddressLeftTop
        '
        Me.lblAddressLeftTop.Location = New System.Drawing.Point(54, 6)
        Me.lblAddressLeftTop.Name = "lblAddressLeftTop"
        Me.lblAddressLeftTop.Size = New System.Drawing.Size(98, 12)
        Me.lblAddressLeftTop.TabIndex = 16
        Me.lblAddressLeftTop.Text = "LeftTop"
        '
        'ckbxAfterRangeSlectNotClose
        '
        Me.ckbxAfterRangeSlectNotClose.AutoSize = True
        Me.ckbxAfterRangeSlectNotClose.Location = New System.Drawing.Point(8, 142)
        Me.ckbxAfterRangeSlectNotClose.Name = "ckbxAfterRangeSlectNotClose"
        Me.ckbxAfterRangeSlectNotClose.Size = New System.Drawing.Size(140, 16)
        Me.ckbxAfterRangeSlectNotClose.TabIndex = 14
        Me.ckbxAfterRangeSlectNotClose.Text = "範囲選択しても閉じない"
        Me.ckbxAfterRangeSlectNotClose.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(5, 127)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(119, 12)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "Shift+クリック：範囲選択"
        '
        'pbxCellMemoryCurrent
        '
        Me.pbxCellMemoryCurrent.Image = CType(resources.GetObject("pbxCellMemoryCurrent.Image"), System.Drawing.Image)
        Me.pbxCellMemoryCurrent.Location = New System.Drawing.Point(8, 6)
        Me.pbxCellMemoryCurrent.Name = "pbxCellMemoryCurrent"
        Me.pbxCellMemoryCurrent.Size = New System.Drawing.Size(32, 32)
        Me.pbxCellMemoryCurrent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxCellMemoryCurrent.TabIndex = 11
        Me.pbxCellMemoryCurrent.TabStop = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(96, 57)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 20)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "A"
        '
        'lblCellAreaRight
        '
        Me.lblCellAreaRight.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaRight.Location = New System.Drawing.Point(136, 43)
        Me.lblCellAreaRight.Name = "lblCellAreaRight"
        Me.lblCellAreaRight.Size = New System.Drawing.Size(16, 46)
        Me.lblCellAreaRight.TabIndex = 9
        '
        'lblCellAreaLeft
        '
        Me.lblCellAreaLeft.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaLeft.Location = New System.Drawing.Point(56, 43)
        Me.lblCellAreaLeft.Name = "lblCellAreaLeft"
        Me.lblCellAreaLeft.Size = New System.Drawing.Size(16, 46)
        Me.lblCellAreaLeft.TabIndex = 8
        '
        'lblCellAreaBottom
        '
        Me.lblCellAreaBottom.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaBottom.Location = New System.Drawing.Point(77, 93)
        Me.lblCellAreaBottom.Name = "lblCellAreaBottom"
        Me.lblCellAreaBottom.Size = New System.Drawing.Size(54, 16)
        Me.lblCellAreaBottom.TabIndex = 7
        '
        'lblCellAreaTop
        '
        Me.lblCellAreaTop.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaTop.Location = New System.Drawing.Point(77, 23)
        Me.lblCellAreaTop.Name = "lblCellAreaTop"
        Me.lblCellAreaTop.Size = New System.Drawing.Size(54, 16)
        Me.lblCellAreaTop.TabIndex = 6
        '
        'lblCellAreaRightTop
        '
        Me.lblCellAreaRightTop.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaRightTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaRightTop.Location = New System.Drawing.Point(136, 23)
        Me.lblCellAreaRightTop.Name = "lblCellAreaRightTop"
        Me.lblCellAreaRightTop.Size = New System.Drawing.Size(16, 16)
        Me.lblCellAreaRightTop.TabIndex = 5
        '
        'lblCellAreaLeftBottom
        '
        Me.lblCellAreaLeftBottom.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaLeftBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaLeftBottom.Location = New System.Drawing.Point(56, 93)
        Me.lblCellAreaLeftBottom.Name = "lblCellAreaLeftBottom"
        Me.lblCellAreaLeftBottom.Size = New System.Drawing.Size(16, 16)
        Me.lblCellAreaLeftBottom.TabIndex = 4
        '
        'lblCellAreaRightBottom
        '
        Me.lblCellAreaRightBottom.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaRightBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaRightBottom.Location = New System.Drawing.Point(136, 93)
        Me.lblCellAreaRightBottom.Name = "lblCellAreaRightBottom"
        Me.lblCellAreaRightBottom.Size = New System.Drawing.Size(16, 16)
        Me.lblCellAreaRightBottom.TabIndex = 3
        '
        'lblCellAreaLeftTop
        '
        Me.lblCellAreaLeftTop.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCellAreaLeftTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellAreaLeftTop.Location = New System.Drawing.Point(56, 23)
        Me.lblCellAreaLeftTop.Name = "lblCellAreaLeftTop"
        Me.lblCellAreaLeftTop.Size = New System.Drawing.Size(16, 16)
        Me.lblCellAreaLeftTop.TabIndex = 2
        '
        'lblCellArea
        '
        Me.lblCellArea.BackColor = System.Drawing.Color.White
        Me.lblCellArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCellArea.Location = New System.Drawing.Point(56, 23)
        Me.lblCellArea.Name = "lblCellArea"
        Me.lblCellArea.Size = New System.Drawing.Size(96, 86)
        Me.lblCellArea.TabIndex = 1
        '
        'pbxRangeDelete
        '
        Me.pbxRangeDelete.Image = CType(resources.GetObject("pbxRangeDelete.Image"), System.Drawing.Image)
        Me.pbxRangeDelete.Location = New System.Drawing.Point(38, 224)
        Me.pbxRangeDelete.Name = "pbxRangeDelete"
        Me.pbxRangeDelete.Size = New System.Drawing.Size(16, 16)
        Me.pbxRangeDelete.TabIndex = 36
        Me.pbxRangeDelete.TabStop = False
        '
        'pbxRangeCopy
        '
        Me.pbxRangeCopy.Image = CType(resources.GetObject("pbxRangeCopy.Image"), System.Drawing.Image)
        Me.pbxRangeCopy.Location = New System.Drawing.Point(14, 224)
        Me.pbxRangeCopy.Name = "pbxRangeCopy"
        Me.pbxRangeCopy.Size = New System.Drawing.Size(16, 16)
        Me.pbxRangeCopy.TabIndex = 35
        Me.pbxRangeCopy.TabStop = False
        '
        'lblAreaInputSameValue4
        '
        Me.lblAreaInputSameValue4.BackColor = System.Drawing.Color.Gold
        Me.lblAreaInputSameValue4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInputSameValue4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAreaInputSameValue4.Location = New System.Drawing.Point(25, 283)
        Me.lblAreaInputSameValue4.Name = "lblAreaInputSameValue4"
        Me.lblAreaInputSameValue4.Size = New System.Drawing.Size(20, 15)
        Me.lblAreaInputSameValue4.TabIndex = 6
        Me.lblAreaInputSameValue4.Text = "A"
        Me.lblAreaInputSameValue4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAreaInputSameValue1
        '
        Me.lblAreaInputSameValue1.BackColor = System.Drawing.Color.Gold
        Me.lblAreaInputSameValue1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInputSameValue1.Location = New System.Drawing.Point(6, 269)
        Me.lblAreaInputSameValue1.Name = "lblAreaInputSameValue1"
        Me.lblAreaInputSameValue1.Size = New System.Drawing.Size(20, 15)
        Me.lblAreaInputSameValue1.TabIndex = 2
        Me.lblAreaInputSameValue1.Text = "A"
        Me.lblAreaInputSameValue1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAreaInputSameValue3
        '
        Me.lblAreaInputSameValue3.BackColor = System.Drawing.Color.Gold
        Me.lblAreaInputSameValue3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInputSameValue3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAreaInputSameValue3.Location = New System.Drawing.Point(6, 283)
        Me.lblAreaInputSameValue3.Name = "lblAreaInputSameValue3"
        Me.lblAreaInputSameValue3.Size = New System.Drawing.Size(20, 15)
        Me.lblAreaInputSameValue3.TabIndex = 5
        Me.lblAreaInputSameValue3.Text = "A"
        Me.lblAreaInputSameValue3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAreaInputSameValue2
        '
        Me.lblAreaInputSameValue2.BackColor = System.Drawing.Color.Gold
        Me.lblAreaInputSameValue2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAreaInputSameValue2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAreaInputSameValue2.Location = New System.Drawing.Point(25, 269)
        Me.lblAreaInputSameValue2.Name = "lblAreaInputSameValue2"
        Me.lblAreaInputSameValue2.Size = New System.Drawing.Size(20, 15)
        Me.lblAreaInputSameValue2.TabIndex = 3
        Me.lblAreaInputSameValue2.Text = "A"
        Me.lblAreaInputSameValue2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 12)
        Me.Label1.TabIndex = 163
        Me.Label1.Text = "レンジツール"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.TabIndex = 162
        Me.PictureBox5.TabStop = False
        '
        'pbxClose
        '
        Me.pbxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxClose.Image = CType(resources.GetObject("pbxClose.Image"), System.Drawing.Image)
        Me.pbxClose.Location = New System.Drawing.Point(152, 0)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(16, 16)
        Me.pbxClose.TabIndex = 161
        Me.pbxClose.TabStop = False
        '
        '_frmRangeTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Turquoise
        Me.ClientSize = New System.Drawing.Size(174, 403)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRangeTool"
        Me.Text = "レンジツール"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAfterEnterLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAfterEnterUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAfterEnterRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAfterEnterDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudInsertNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.pbxMemoryAreaCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxMemoryAreaMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxCellMemoryCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxRangeDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxRangeCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaRight As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaLeft As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaBottom As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaTop As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaRightTop As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaLeftBottom As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaRightBottom As System.Windows.Forms.Label
    Friend WithEvents lblCellAreaLeftTop As System.Windows.Forms.Label
    Friend WithEvents lblCellArea As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblAreaInsertRow As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblAreaInputSameValue4 As System.Windows.Forms.Label
    Friend WithEvents lblAreaInputSameValue3 As System.Windows.Forms.Label
    Friend WithEvents lblAreaInsertColumn As System.Windows.Forms.Label
    Friend WithEvents lblAreaInputSameValue2 As System.Windows.Forms.Label
    Friend WithEvents lblAreaInputSameValue1 As System.Windows.Forms.Label
    Friend WithEvents pbxCellMemoryCurrent As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents nudInsertNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbxAfterEnterDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxAfterEnterLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pbxAfterEnterUp As System.Windows.Forms.PictureBox
    Friend WithEvents pbxAfterEnterRight As System.Windows.Forms.PictureBox
    Friend WithEvents lblCellGotAreaLeftBottom As System.Windows.Forms.Label
    Friend WithEvents lblCellGotAreaRightBottomColumn As System.Windows.Forms.Label
    Friend WithEvents lblCellGotAreaRightBottomRow As System.Windows.Forms.Label
    Friend WithEvents lblCellGotAreaRightTop As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblAreaCopyInsertColumn As System.Windows.Forms.Label
    Friend WithEvents lblAreaCopyInsertRow As System.Windows.Forms.Label
    Friend WithEvents ckbxAfterRangeSlectNotClose As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pbxRangeDelete As System.Windows.Forms.PictureBox
    Friend WithEvents txbCellValue As System.Windows.Forms.TextBox
    Friend WithEvents pbxRangeCopy As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnSameValueInput As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSameValueLeftTop As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblFormatNumberDateJapan As System.Windows.Forms.Label
    Friend WithEvents lblFormatNumberPlane As System.Windows.Forms.Label
    Friend WithEvents lblFormatNumberDate8 As System.Windows.Forms.Label
    Friend WithEvents lblFormatNumber3digitInteger As System.Windows.Forms.Label
    Friend WithEvents lblFormatNumber2decimal As System.Windows.Forms.Label
    Friend WithEvents lblFormatNumber1decimal As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAddressRightBottom As System.Windows.Forms.Label
    Friend WithEvents lblAddressLeftTop As System.Windows.Forms.Label
    Friend WithEvents pbxMemoryAreaMove As System.Windows.Forms.PictureBox
    Friend WithEvents btnInsertNumberTo1 As System.Windows.Forms.Button
    Friend WithEvents pbxMemoryAreaCopy As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
End Class
