Partial Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RibbonWe))
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.TabRenroRen = Me.Factory.CreateRibbonTab
        Me.grpPartsManagement = Me.Factory.CreateRibbonGroup
        Me.grpRange = Me.Factory.CreateRibbonGroup
        Me.ButtonGroup1 = Me.Factory.CreateRibbonButtonGroup
        Me.Box1 = Me.Factory.CreateRibbonBox
        Me.Label1 = Me.Factory.CreateRibbonLabel
        Me.Box6 = Me.Factory.CreateRibbonBox
        Me.Label4 = Me.Factory.CreateRibbonLabel
        Me.grpAdjustment = Me.Factory.CreateRibbonGroup
        Me.Box3 = Me.Factory.CreateRibbonBox
        Me.Label5 = Me.Factory.CreateRibbonLabel
        Me.Box2 = Me.Factory.CreateRibbonBox
        Me.Label2 = Me.Factory.CreateRibbonLabel
        Me.grpInternalDataTool = Me.Factory.CreateRibbonGroup
        Me.grpFormula = Me.Factory.CreateRibbonGroup
        Me.grpString = Me.Factory.CreateRibbonGroup
        Me.grpExternalDataTool = Me.Factory.CreateRibbonGroup
        Me.grpActivation = Me.Factory.CreateRibbonGroup
        Me.btnWeClipExcel = Me.Factory.CreateRibbonButton
        Me.btnWeAutoShape = Me.Factory.CreateRibbonButton
        Me.btnUsedAreaSelect = Me.Factory.CreateRibbonButton
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.btnAfterEnterDown = Me.Factory.CreateRibbonButton
        Me.btnAfterEnterRight = Me.Factory.CreateRibbonButton
        Me.btnAfterEnterUp = Me.Factory.CreateRibbonButton
        Me.btnAfterEnterLeft = Me.Factory.CreateRibbonButton
        Me.btnCellGotAreaLeftBottom = Me.Factory.CreateRibbonButton
        Me.btnCellGotAreaRightBottomColumn = Me.Factory.CreateRibbonButton
        Me.btnCellGotAreaRightBottomRow = Me.Factory.CreateRibbonButton
        Me.btnCellGotAreaRightTop = Me.Factory.CreateRibbonButton
        Me.btnCellSelectSameValueRow = Me.Factory.CreateRibbonButton
        Me.btnCellSelectSameValueColumn = Me.Factory.CreateRibbonButton
        Me.btnR1C1Move = Me.Factory.CreateRibbonButton
        Me.btnSetHeaderFooter = Me.Factory.CreateRibbonButton
        Me.btnSelectRangeA1All = Me.Factory.CreateRibbonButton
        Me.btnAreaAutoAdjustWidth = Me.Factory.CreateRibbonButton
        Me.btnAreaAutoAdjustHeight = Me.Factory.CreateRibbonButton
        Me.btnSameWidthColumns = Me.Factory.CreateRibbonButton
        Me.btnSameWidthRows = Me.Factory.CreateRibbonButton
        Me.btnGraphPaperDefined = Me.Factory.CreateRibbonButton
        Me.btnStyleDeleteAll = Me.Factory.CreateRibbonButton
        Me.Menu1 = Me.Factory.CreateRibbonMenu
        Me.btnColorToolBorder = Me.Factory.CreateRibbonButton
        Me.btnColorToolBack = Me.Factory.CreateRibbonButton
        Me.btnColorToolFore = Me.Factory.CreateRibbonButton
        Me.btnColorPIcker = Me.Factory.CreateRibbonButton
        Me.mnuSelecter = Me.Factory.CreateRibbonMenu
        Me.btnDataSelecter = Me.Factory.CreateRibbonButton
        Me.btnSheetSelecter = Me.Factory.CreateRibbonButton
        Me.btnExcelRangeTool = Me.Factory.CreateRibbonButton
        Me.btnCommentSelecter = Me.Factory.CreateRibbonButton
        Me.mnuRuler = Me.Factory.CreateRibbonMenu
        Me.btnGraphImageLoad = Me.Factory.CreateRibbonButton
        Me.btnGraphClipboardImagePaste = Me.Factory.CreateRibbonButton
        Me.btnGraphRangeSelect = Me.Factory.CreateRibbonButton
        Me.btnGraphClipboardImageCopy = Me.Factory.CreateRibbonButton
        Me.btnGraphImageSave = Me.Factory.CreateRibbonButton
        Me.btnAreaTextBox = Me.Factory.CreateRibbonButton
        Me.btnSearch = Me.Factory.CreateRibbonButton
        Me.btnFormatNumber3digit = Me.Factory.CreateRibbonButton
        Me.btnFormatNumberToString = Me.Factory.CreateRibbonButton
        Me.Menu6 = Me.Factory.CreateRibbonMenu
        Me.btnFormatDateYYYYMMDD = Me.Factory.CreateRibbonButton
        Me.btnFormatDateYYMMDD = Me.Factory.CreateRibbonButton
        Me.btnFormatDateJapan = Me.Factory.CreateRibbonButton
        Me.btnFormatTimeJapan = Me.Factory.CreateRibbonButton
        Me.btnRemoveFormat = Me.Factory.CreateRibbonButton
        Me.btnRemoveFormatData = Me.Factory.CreateRibbonButton
        Me.Menu3 = Me.Factory.CreateRibbonMenu
        Me.btnStringTriming = Me.Factory.CreateRibbonButton
        Me.btnStringLFtoCRLF = Me.Factory.CreateRibbonButton
        Me.btnStringRemoveCRLF = Me.Factory.CreateRibbonButton
        Me.btnStringToLower = Me.Factory.CreateRibbonButton
        Me.btnStringToUpper = Me.Factory.CreateRibbonButton
        Me.btnStringToHiragana = Me.Factory.CreateRibbonButton
        Me.btnStringToKatakana = Me.Factory.CreateRibbonButton
        Me.btnStringToHankaku = Me.Factory.CreateRibbonButton
        Me.btnStringToZenkaku = Me.Factory.CreateRibbonButton
        Me.btnStringToHankakuBlank = Me.Factory.CreateRibbonButton
        Me.btnStringToZenkakuBlank = Me.Factory.CreateRibbonButton
        Me.btnStringGMTtoLocalTime = Me.Factory.CreateRibbonButton
        Me.btnStringToSingleLine = Me.Factory.CreateRibbonButton
        Me.btnHyperLink = Me.Factory.CreateRibbonButton
        Me.Menu7 = Me.Factory.CreateRibbonMenu
        Me.btnStringTodayYYYYMMDD = Me.Factory.CreateRibbonButton
        Me.btnStringTodayYYMMDD = Me.Factory.CreateRibbonButton
        Me.btnStringTodayJapan = Me.Factory.CreateRibbonButton
        Me.btnDateNow = Me.Factory.CreateRibbonButton
        Me.btnAnalyzeFolder = Me.Factory.CreateRibbonButton
        Me.btnExplorerDisplay = Me.Factory.CreateRibbonButton
        Me.btnAbout = Me.Factory.CreateRibbonButton
        Me.btnActivation = Me.Factory.CreateRibbonButton
        Me.btnTrial = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.TabRenroRen.SuspendLayout()
        Me.grpPartsManagement.SuspendLayout()
        Me.grpRange.SuspendLayout()
        Me.ButtonGroup1.SuspendLayout()
        Me.Box1.SuspendLayout()
        Me.Box6.SuspendLayout()
        Me.grpAdjustment.SuspendLayout()
        Me.Box3.SuspendLayout()
        Me.Box2.SuspendLayout()
        Me.grpInternalDataTool.SuspendLayout()
        Me.grpFormula.SuspendLayout()
        Me.grpString.SuspendLayout()
        Me.grpExternalDataTool.SuspendLayout()
        Me.grpActivation.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.Label = "TabAddIns"
        Me.Tab1.Name = "Tab1"
        '
        'TabRenroRen
        '
        Me.TabRenroRen.Groups.Add(Me.grpPartsManagement)
        Me.TabRenroRen.Groups.Add(Me.grpRange)
        Me.TabRenroRen.Groups.Add(Me.grpAdjustment)
        Me.TabRenroRen.Groups.Add(Me.grpInternalDataTool)
        Me.TabRenroRen.Groups.Add(Me.grpFormula)
        Me.TabRenroRen.Groups.Add(Me.grpString)
        Me.TabRenroRen.Groups.Add(Me.grpExternalDataTool)
        Me.TabRenroRen.Groups.Add(Me.grpActivation)
        Me.TabRenroRen.Label = "Weツール"
        Me.TabRenroRen.Name = "TabRenroRen"
        '
        'grpPartsManagement
        '
        Me.grpPartsManagement.Items.Add(Me.btnWeClipExcel)
        Me.grpPartsManagement.Items.Add(Me.btnWeAutoShape)
        Me.grpPartsManagement.Items.Add(Me.btnUsedAreaSelect)
        Me.grpPartsManagement.Label = "部品管理"
        Me.grpPartsManagement.Name = "grpPartsManagement"
        '
        'grpRange
        '
        Me.grpRange.Items.Add(Me.ButtonGroup1)
        Me.grpRange.Items.Add(Me.Box1)
        Me.grpRange.Items.Add(Me.Box6)
        Me.grpRange.Label = "移動・範囲選択"
        Me.grpRange.Name = "grpRange"
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.Add(Me.Button1)
        Me.ButtonGroup1.Items.Add(Me.btnAfterEnterDown)
        Me.ButtonGroup1.Items.Add(Me.btnAfterEnterRight)
        Me.ButtonGroup1.Items.Add(Me.btnAfterEnterUp)
        Me.ButtonGroup1.Items.Add(Me.btnAfterEnterLeft)
        Me.ButtonGroup1.Name = "ButtonGroup1"
        '
        'Box1
        '
        Me.Box1.Items.Add(Me.Label1)
        Me.Box1.Items.Add(Me.btnCellGotAreaLeftBottom)
        Me.Box1.Items.Add(Me.btnCellGotAreaRightBottomColumn)
        Me.Box1.Items.Add(Me.btnCellGotAreaRightBottomRow)
        Me.Box1.Items.Add(Me.btnCellGotAreaRightTop)
        Me.Box1.Name = "Box1"
        '
        'Label1
        '
        Me.Label1.Label = "範囲+1移動"
        Me.Label1.Name = "Label1"
        '
        'Box6
        '
        Me.Box6.Items.Add(Me.Label4)
        Me.Box6.Items.Add(Me.btnCellSelectSameValueRow)
        Me.Box6.Items.Add(Me.btnCellSelectSameValueColumn)
        Me.Box6.Items.Add(Me.btnR1C1Move)
        Me.Box6.Name = "Box6"
        '
        'Label4
        '
        Me.Label4.Label = "同一値選択"
        Me.Label4.Name = "Label4"
        '
        'grpAdjustment
        '
        Me.grpAdjustment.Items.Add(Me.btnSetHeaderFooter)
        Me.grpAdjustment.Items.Add(Me.btnSelectRangeA1All)
        Me.grpAdjustment.Items.Add(Me.Box3)
        Me.grpAdjustment.Items.Add(Me.Box2)
        Me.grpAdjustment.Items.Add(Me.btnGraphPaperDefined)
        Me.grpAdjustment.Items.Add(Me.btnStyleDeleteAll)
        Me.grpAdjustment.Label = "調整"
        Me.grpAdjustment.Name = "grpAdjustment"
        '
        'Box3
        '
        Me.Box3.Items.Add(Me.Label5)
        Me.Box3.Items.Add(Me.btnAreaAutoAdjustWidth)
        Me.Box3.Items.Add(Me.btnAreaAutoAdjustHeight)
        Me.Box3.Name = "Box3"
        '
        'Label5
        '
        Me.Label5.Label = "自動調整"
        Me.Label5.Name = "Label5"
        '
        'Box2
        '
        Me.Box2.Items.Add(Me.Label2)
        Me.Box2.Items.Add(Me.btnSameWidthColumns)
        Me.Box2.Items.Add(Me.btnSameWidthRows)
        Me.Box2.Name = "Box2"
        '
        'Label2
        '
        Me.Label2.Label = "同一長"
        Me.Label2.Name = "Label2"
        '
        'grpInternalDataTool
        '
        Me.grpInternalDataTool.Items.Add(Me.Menu1)
        Me.grpInternalDataTool.Items.Add(Me.btnColorPIcker)
        Me.grpInternalDataTool.Items.Add(Me.mnuSelecter)
        Me.grpInternalDataTool.Items.Add(Me.mnuRuler)
        Me.grpInternalDataTool.Items.Add(Me.btnAreaTextBox)
        Me.grpInternalDataTool.Items.Add(Me.btnSearch)
        Me.grpInternalDataTool.Label = "データツール"
        Me.grpInternalDataTool.Name = "grpInternalDataTool"
        '
        'grpFormula
        '
        Me.grpFormula.Items.Add(Me.btnFormatNumber3digit)
        Me.grpFormula.Items.Add(Me.btnFormatNumberToString)
        Me.grpFormula.Items.Add(Me.Menu6)
        Me.grpFormula.Items.Add(Me.btnRemoveFormat)
        Me.grpFormula.Items.Add(Me.btnRemoveFormatData)
        Me.grpFormula.Label = "表示形式"
        Me.grpFormula.Name = "grpFormula"
        '
        'grpString
        '
        Me.grpString.Items.Add(Me.Menu3)
        Me.grpString.Items.Add(Me.btnHyperLink)
        Me.grpString.Items.Add(Me.Menu7)
        Me.grpString.Label = "文字・値"
        Me.grpString.Name = "grpString"
        '
        'grpExternalDataTool
        '
        Me.grpExternalDataTool.Items.Add(Me.btnAnalyzeFolder)
        Me.grpExternalDataTool.Items.Add(Me.btnExplorerDisplay)
        Me.grpExternalDataTool.Items.Add(Me.btnAbout)
        Me.grpExternalDataTool.Label = "その他ツール"
        Me.grpExternalDataTool.Name = "grpExternalDataTool"
        '
        'grpActivation
        '
        Me.grpActivation.Items.Add(Me.btnActivation)
        Me.grpActivation.Items.Add(Me.btnTrial)
        Me.grpActivation.Label = "アクティブ化"
        Me.grpActivation.Name = "grpActivation"
        '
        'btnWeClipExcel
        '
        Me.btnWeClipExcel.Image = CType(resources.GetObject("btnWeClipExcel.Image"), System.Drawing.Image)
        Me.btnWeClipExcel.Label = "シート部品"
        Me.btnWeClipExcel.Name = "btnWeClipExcel"
        Me.btnWeClipExcel.ScreenTip = "シート部品管理ツールを起動/表示"
        Me.btnWeClipExcel.ShowImage = True
        '
        'btnWeAutoShape
        '
        Me.btnWeAutoShape.Image = CType(resources.GetObject("btnWeAutoShape.Image"), System.Drawing.Image)
        Me.btnWeAutoShape.Label = "図形部品"
        Me.btnWeAutoShape.Name = "btnWeAutoShape"
        Me.btnWeAutoShape.ScreenTip = "図形部品管理ツールを起動/表示"
        Me.btnWeAutoShape.ShowImage = True
        '
        'btnUsedAreaSelect
        '
        Me.btnUsedAreaSelect.Image = CType(resources.GetObject("btnUsedAreaSelect.Image"), System.Drawing.Image)
        Me.btnUsedAreaSelect.Label = "使用領域選択"
        Me.btnUsedAreaSelect.Name = "btnUsedAreaSelect"
        Me.btnUsedAreaSelect.ScreenTip = "使用している領域を選択"
        Me.btnUsedAreaSelect.ShowImage = True
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Label = "後"
        Me.Button1.Name = "Button1"
        Me.Button1.ScreenTip = "Enter後のカーソル移動を右から選びます"
        Me.Button1.ShowImage = True
        '
        'btnAfterEnterDown
        '
        Me.btnAfterEnterDown.Image = CType(resources.GetObject("btnAfterEnterDown.Image"), System.Drawing.Image)
        Me.btnAfterEnterDown.Label = "下"
        Me.btnAfterEnterDown.Name = "btnAfterEnterDown"
        Me.btnAfterEnterDown.ScreenTip = "Enter後[下]に移動するように設定"
        Me.btnAfterEnterDown.ShowImage = True
        Me.btnAfterEnterDown.ShowLabel = False
        '
        'btnAfterEnterRight
        '
        Me.btnAfterEnterRight.Image = CType(resources.GetObject("btnAfterEnterRight.Image"), System.Drawing.Image)
        Me.btnAfterEnterRight.Label = "右"
        Me.btnAfterEnterRight.Name = "btnAfterEnterRight"
        Me.btnAfterEnterRight.ScreenTip = "Enter後[右]に移動するように設定"
        Me.btnAfterEnterRight.ShowImage = True
        Me.btnAfterEnterRight.ShowLabel = False
        '
        'btnAfterEnterUp
        '
        Me.btnAfterEnterUp.Image = CType(resources.GetObject("btnAfterEnterUp.Image"), System.Drawing.Image)
        Me.btnAfterEnterUp.Label = "上"
        Me.btnAfterEnterUp.Name = "btnAfterEnterUp"
        Me.btnAfterEnterUp.ScreenTip = "Enter後[上]に移動するように設定"
        Me.btnAfterEnterUp.ShowImage = True
        Me.btnAfterEnterUp.ShowLabel = False
        '
        'btnAfterEnterLeft
        '
        Me.btnAfterEnterLeft.Image = CType(resources.GetObject("btnAfterEnterLeft.Image"), System.Drawing.Image)
        Me.btnAfterEnterLeft.Label = "左"
        Me.btnAfterEnterLeft.Name = "btnAfterEnterLeft"
        Me.btnAfterEnterLeft.ScreenTip = "Enter後[左]に移動するように設定"
        Me.btnAfterEnterLeft.ShowImage = True
        Me.btnAfterEnterLeft.ShowLabel = False
        '
        'btnCellGotAreaLeftBottom
        '
        Me.btnCellGotAreaLeftBottom.Image = CType(resources.GetObject("btnCellGotAreaLeftBottom.Image"), System.Drawing.Image)
        Me.btnCellGotAreaLeftBottom.Label = "選択範囲左下へジャンプ"
        Me.btnCellGotAreaLeftBottom.Name = "btnCellGotAreaLeftBottom"
        Me.btnCellGotAreaLeftBottom.ScreenTip = "選択範囲の[左下セル+1]行のセルに移動"
        Me.btnCellGotAreaLeftBottom.ShowImage = True
        Me.btnCellGotAreaLeftBottom.ShowLabel = False
        '
        'btnCellGotAreaRightBottomColumn
        '
        Me.btnCellGotAreaRightBottomColumn.Image = CType(resources.GetObject("btnCellGotAreaRightBottomColumn.Image"), System.Drawing.Image)
        Me.btnCellGotAreaRightBottomColumn.Label = "選択範囲右下へジャンプ"
        Me.btnCellGotAreaRightBottomColumn.Name = "btnCellGotAreaRightBottomColumn"
        Me.btnCellGotAreaRightBottomColumn.ScreenTip = "選択範囲の[右下セル+1]行のセルに移動"
        Me.btnCellGotAreaRightBottomColumn.ShowImage = True
        Me.btnCellGotAreaRightBottomColumn.ShowLabel = False
        '
        'btnCellGotAreaRightBottomRow
        '
        Me.btnCellGotAreaRightBottomRow.Image = CType(resources.GetObject("btnCellGotAreaRightBottomRow.Image"), System.Drawing.Image)
        Me.btnCellGotAreaRightBottomRow.Label = "選択範囲右下へジャンプ"
        Me.btnCellGotAreaRightBottomRow.Name = "btnCellGotAreaRightBottomRow"
        Me.btnCellGotAreaRightBottomRow.ScreenTip = "選択範囲の[右下セル+1]列のセルに移動"
        Me.btnCellGotAreaRightBottomRow.ShowImage = True
        Me.btnCellGotAreaRightBottomRow.ShowLabel = False
        '
        'btnCellGotAreaRightTop
        '
        Me.btnCellGotAreaRightTop.Image = CType(resources.GetObject("btnCellGotAreaRightTop.Image"), System.Drawing.Image)
        Me.btnCellGotAreaRightTop.Label = "選択範囲右上へジャンプ"
        Me.btnCellGotAreaRightTop.Name = "btnCellGotAreaRightTop"
        Me.btnCellGotAreaRightTop.ScreenTip = "選択範囲の[右上セル+1]列のセルに移動"
        Me.btnCellGotAreaRightTop.ShowImage = True
        Me.btnCellGotAreaRightTop.ShowLabel = False
        '
        'btnCellSelectSameValueRow
        '
        Me.btnCellSelectSameValueRow.Image = CType(resources.GetObject("btnCellSelectSameValueRow.Image"), System.Drawing.Image)
        Me.btnCellSelectSameValueRow.Label = "同一値を行方向へ検索"
        Me.btnCellSelectSameValueRow.Name = "btnCellSelectSameValueRow"
        Me.btnCellSelectSameValueRow.ScreenTip = "選択セルと同一値を右方向に検索し選択"
        Me.btnCellSelectSameValueRow.ShowImage = True
        Me.btnCellSelectSameValueRow.ShowLabel = False
        '
        'btnCellSelectSameValueColumn
        '
        Me.btnCellSelectSameValueColumn.Image = CType(resources.GetObject("btnCellSelectSameValueColumn.Image"), System.Drawing.Image)
        Me.btnCellSelectSameValueColumn.Label = "同一値を列方向へ検索"
        Me.btnCellSelectSameValueColumn.Name = "btnCellSelectSameValueColumn"
        Me.btnCellSelectSameValueColumn.ScreenTip = "選択セルと同一値を下方向に検索し選択"
        Me.btnCellSelectSameValueColumn.ShowImage = True
        Me.btnCellSelectSameValueColumn.ShowLabel = False
        '
        'btnR1C1Move
        '
        Me.btnR1C1Move.Image = CType(resources.GetObject("btnR1C1Move.Image"), System.Drawing.Image)
        Me.btnR1C1Move.Label = "R1C1"
        Me.btnR1C1Move.Name = "btnR1C1Move"
        Me.btnR1C1Move.ScreenTip = "数値座標でセルを選択"
        Me.btnR1C1Move.ShowImage = True
        '
        'btnSetHeaderFooter
        '
        Me.btnSetHeaderFooter.Image = CType(resources.GetObject("btnSetHeaderFooter.Image"), System.Drawing.Image)
        Me.btnSetHeaderFooter.Label = "全ヘッダー・フッター"
        Me.btnSetHeaderFooter.Name = "btnSetHeaderFooter"
        Me.btnSetHeaderFooter.ScreenTip = "全シートのヘッダーフッターに同じ値を設定"
        Me.btnSetHeaderFooter.ShowImage = True
        '
        'btnSelectRangeA1All
        '
        Me.btnSelectRangeA1All.Image = CType(resources.GetObject("btnSelectRangeA1All.Image"), System.Drawing.Image)
        Me.btnSelectRangeA1All.Label = "全シートA1"
        Me.btnSelectRangeA1All.Name = "btnSelectRangeA1All"
        Me.btnSelectRangeA1All.ScreenTip = "全シートの選択セルをA1に設定"
        Me.btnSelectRangeA1All.ShowImage = True
        Me.btnSelectRangeA1All.SuperTip = "Shift+クリックでそアクティブシートのみ"
        '
        'btnAreaAutoAdjustWidth
        '
        Me.btnAreaAutoAdjustWidth.Image = CType(resources.GetObject("btnAreaAutoAdjustWidth.Image"), System.Drawing.Image)
        Me.btnAreaAutoAdjustWidth.Label = "幅自動調整"
        Me.btnAreaAutoAdjustWidth.Name = "btnAreaAutoAdjustWidth"
        Me.btnAreaAutoAdjustWidth.ScreenTip = "選択列の幅を自動調整"
        Me.btnAreaAutoAdjustWidth.ShowImage = True
        Me.btnAreaAutoAdjustWidth.ShowLabel = False
        Me.btnAreaAutoAdjustWidth.SuperTip = "Shift+クリックで幅リセット"
        '
        'btnAreaAutoAdjustHeight
        '
        Me.btnAreaAutoAdjustHeight.Image = CType(resources.GetObject("btnAreaAutoAdjustHeight.Image"), System.Drawing.Image)
        Me.btnAreaAutoAdjustHeight.Label = "幅自動調整"
        Me.btnAreaAutoAdjustHeight.Name = "btnAreaAutoAdjustHeight"
        Me.btnAreaAutoAdjustHeight.ScreenTip = "選択行の高さを自動調整"
        Me.btnAreaAutoAdjustHeight.ShowImage = True
        Me.btnAreaAutoAdjustHeight.ShowLabel = False
        Me.btnAreaAutoAdjustHeight.SuperTip = "Shift+クリックで高さリセット"
        '
        'btnSameWidthColumns
        '
        Me.btnSameWidthColumns.Image = CType(resources.GetObject("btnSameWidthColumns.Image"), System.Drawing.Image)
        Me.btnSameWidthColumns.Label = "Button2"
        Me.btnSameWidthColumns.Name = "btnSameWidthColumns"
        Me.btnSameWidthColumns.ScreenTip = "選択した範囲の列幅を同一にする"
        Me.btnSameWidthColumns.ShowImage = True
        Me.btnSameWidthColumns.ShowLabel = False
        '
        'btnSameWidthRows
        '
        Me.btnSameWidthRows.Image = CType(resources.GetObject("btnSameWidthRows.Image"), System.Drawing.Image)
        Me.btnSameWidthRows.Label = "Button2"
        Me.btnSameWidthRows.Name = "btnSameWidthRows"
        Me.btnSameWidthRows.ScreenTip = "選択した範囲の行高さを同一にする"
        Me.btnSameWidthRows.ShowImage = True
        Me.btnSameWidthRows.ShowLabel = False
        '
        'btnGraphPaperDefined
        '
        Me.btnGraphPaperDefined.Image = CType(resources.GetObject("btnGraphPaperDefined.Image"), System.Drawing.Image)
        Me.btnGraphPaperDefined.Label = "全セルサイズ"
        Me.btnGraphPaperDefined.Name = "btnGraphPaperDefined"
        Me.btnGraphPaperDefined.ScreenTip = "A1のセルサイズを全てのセルに適用"
        Me.btnGraphPaperDefined.ShowImage = True
        '
        'btnStyleDeleteAll
        '
        Me.btnStyleDeleteAll.Image = CType(resources.GetObject("btnStyleDeleteAll.Image"), System.Drawing.Image)
        Me.btnStyleDeleteAll.Label = "全スタイル削除"
        Me.btnStyleDeleteAll.Name = "btnStyleDeleteAll"
        Me.btnStyleDeleteAll.ScreenTip = "累積されたスタイルを一括削除"
        Me.btnStyleDeleteAll.ShowImage = True
        Me.btnStyleDeleteAll.SuperTip = "「セルの書式が多すぎるため、書式を追加できません」エラーが発生する時に使用"
        '
        'Menu1
        '
        Me.Menu1.Image = CType(resources.GetObject("Menu1.Image"), System.Drawing.Image)
        Me.Menu1.Items.Add(Me.btnColorToolBorder)
        Me.Menu1.Items.Add(Me.btnColorToolBack)
        Me.Menu1.Items.Add(Me.btnColorToolFore)
        Me.Menu1.Label = "着色ツール"
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ShowImage = True
        '
        'btnColorToolBorder
        '
        Me.btnColorToolBorder.Image = CType(resources.GetObject("btnColorToolBorder.Image"), System.Drawing.Image)
        Me.btnColorToolBorder.Label = "罫線"
        Me.btnColorToolBorder.Name = "btnColorToolBorder"
        Me.btnColorToolBorder.ScreenTip = "キーボードで色塗りや罫線を簡単に描画"
        Me.btnColorToolBorder.ShowImage = True
        '
        'btnColorToolBack
        '
        Me.btnColorToolBack.Image = CType(resources.GetObject("btnColorToolBack.Image"), System.Drawing.Image)
        Me.btnColorToolBack.Label = "背景色"
        Me.btnColorToolBack.Name = "btnColorToolBack"
        Me.btnColorToolBack.ScreenTip = "キーボードで色塗りや罫線を簡単に描画"
        Me.btnColorToolBack.ShowImage = True
        '
        'btnColorToolFore
        '
        Me.btnColorToolFore.Image = CType(resources.GetObject("btnColorToolFore.Image"), System.Drawing.Image)
        Me.btnColorToolFore.Label = "文字色"
        Me.btnColorToolFore.Name = "btnColorToolFore"
        Me.btnColorToolFore.ScreenTip = "キーボードで色塗りや罫線を簡単に描画"
        Me.btnColorToolFore.ShowImage = True
        '
        'btnColorPIcker
        '
        Me.btnColorPIcker.Image = CType(resources.GetObject("btnColorPIcker.Image"), System.Drawing.Image)
        Me.btnColorPIcker.Label = "簡易着色"
        Me.btnColorPIcker.Name = "btnColorPIcker"
        Me.btnColorPIcker.ShowImage = True
        Me.btnColorPIcker.SuperTip = "背景と文字色の設定ウィンドウを表示"
        '
        'mnuSelecter
        '
        Me.mnuSelecter.Image = CType(resources.GetObject("mnuSelecter.Image"), System.Drawing.Image)
        Me.mnuSelecter.Items.Add(Me.btnDataSelecter)
        Me.mnuSelecter.Items.Add(Me.btnSheetSelecter)
        Me.mnuSelecter.Items.Add(Me.btnExcelRangeTool)
        Me.mnuSelecter.Items.Add(Me.btnCommentSelecter)
        Me.mnuSelecter.Label = "セレクター"
        Me.mnuSelecter.Name = "mnuSelecter"
        Me.mnuSelecter.ShowImage = True
        '
        'btnDataSelecter
        '
        Me.btnDataSelecter.Image = CType(resources.GetObject("btnDataSelecter.Image"), System.Drawing.Image)
        Me.btnDataSelecter.Label = "データセレクター"
        Me.btnDataSelecter.Name = "btnDataSelecter"
        Me.btnDataSelecter.ScreenTip = "選択した範囲をウィンドウにして簡単入力"
        Me.btnDataSelecter.ShowImage = True
        '
        'btnSheetSelecter
        '
        Me.btnSheetSelecter.Image = CType(resources.GetObject("btnSheetSelecter.Image"), System.Drawing.Image)
        Me.btnSheetSelecter.Label = "シートセレクター"
        Me.btnSheetSelecter.Name = "btnSheetSelecter"
        Me.btnSheetSelecter.ScreenTip = "シートをワンクリックで選択"
        Me.btnSheetSelecter.ShowImage = True
        '
        'btnExcelRangeTool
        '
        Me.btnExcelRangeTool.Image = CType(resources.GetObject("btnExcelRangeTool.Image"), System.Drawing.Image)
        Me.btnExcelRangeTool.Label = "レンジセレクター"
        Me.btnExcelRangeTool.Name = "btnExcelRangeTool"
        Me.btnExcelRangeTool.ScreenTip = "名前を付けた範囲をワンクリックで選択"
        Me.btnExcelRangeTool.ShowImage = True
        '
        'btnCommentSelecter
        '
        Me.btnCommentSelecter.Image = CType(resources.GetObject("btnCommentSelecter.Image"), System.Drawing.Image)
        Me.btnCommentSelecter.Label = "コメントセレクター"
        Me.btnCommentSelecter.Name = "btnCommentSelecter"
        Me.btnCommentSelecter.ScreenTip = "コメントをワンクリックで選択"
        Me.btnCommentSelecter.ShowImage = True
        '
        'mnuRuler
        '
        Me.mnuRuler.Image = CType(resources.GetObject("mnuRuler.Image"), System.Drawing.Image)
        Me.mnuRuler.Items.Add(Me.btnGraphImageLoad)
        Me.mnuRuler.Items.Add(Me.btnGraphClipboardImagePaste)
        Me.mnuRuler.Items.Add(Me.btnGraphRangeSelect)
        Me.mnuRuler.Items.Add(Me.btnGraphClipboardImageCopy)
        Me.mnuRuler.Items.Add(Me.btnGraphImageSave)
        Me.mnuRuler.Label = "画像編集"
        Me.mnuRuler.Name = "mnuRuler"
        Me.mnuRuler.ScreenTip = "画像編集関連機能"
        Me.mnuRuler.ShowImage = True
        '
        'btnGraphImageLoad
        '
        Me.btnGraphImageLoad.Image = CType(resources.GetObject("btnGraphImageLoad.Image"), System.Drawing.Image)
        Me.btnGraphImageLoad.Label = "画像ファイル読込み"
        Me.btnGraphImageLoad.Name = "btnGraphImageLoad"
        Me.btnGraphImageLoad.ScreenTip = "画像を読み込む"
        Me.btnGraphImageLoad.ShowImage = True
        '
        'btnGraphClipboardImagePaste
        '
        Me.btnGraphClipboardImagePaste.Image = CType(resources.GetObject("btnGraphClipboardImagePaste.Image"), System.Drawing.Image)
        Me.btnGraphClipboardImagePaste.Label = "貼付け"
        Me.btnGraphClipboardImagePaste.Name = "btnGraphClipboardImagePaste"
        Me.btnGraphClipboardImagePaste.ScreenTip = "クリップボードにある画像を取り込む"
        Me.btnGraphClipboardImagePaste.ShowImage = True
        '
        'btnGraphRangeSelect
        '
        Me.btnGraphRangeSelect.Image = CType(resources.GetObject("btnGraphRangeSelect.Image"), System.Drawing.Image)
        Me.btnGraphRangeSelect.Label = "画像範囲選択"
        Me.btnGraphRangeSelect.Name = "btnGraphRangeSelect"
        Me.btnGraphRangeSelect.ScreenTip = "画像範囲を選択する"
        Me.btnGraphRangeSelect.ShowImage = True
        '
        'btnGraphClipboardImageCopy
        '
        Me.btnGraphClipboardImageCopy.Image = CType(resources.GetObject("btnGraphClipboardImageCopy.Image"), System.Drawing.Image)
        Me.btnGraphClipboardImageCopy.Label = "画像化してコピー"
        Me.btnGraphClipboardImageCopy.Name = "btnGraphClipboardImageCopy"
        Me.btnGraphClipboardImageCopy.ScreenTip = "画像化してクリップボードにセットする"
        Me.btnGraphClipboardImageCopy.ShowImage = True
        '
        'btnGraphImageSave
        '
        Me.btnGraphImageSave.Image = CType(resources.GetObject("btnGraphImageSave.Image"), System.Drawing.Image)
        Me.btnGraphImageSave.Label = "画像ファイル保存"
        Me.btnGraphImageSave.Name = "btnGraphImageSave"
        Me.btnGraphImageSave.ScreenTip = "指定範囲を画像ファイルにして保存する"
        Me.btnGraphImageSave.ShowImage = True
        '
        'btnAreaTextBox
        '
        Me.btnAreaTextBox.Image = CType(resources.GetObject("btnAreaTextBox.Image"), System.Drawing.Image)
        Me.btnAreaTextBox.Label = "閲覧"
        Me.btnAreaTextBox.Name = "btnAreaTextBox"
        Me.btnAreaTextBox.ScreenTip = "セルの内容をウィンドウで表示"
        Me.btnAreaTextBox.ShowImage = True
        '
        'btnSearch
        '
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.Label = "検索"
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.ScreenTip = "正規表現をサポートした検索ツール起動"
        Me.btnSearch.ShowImage = True
        Me.btnSearch.SuperTip = "複数起動可能"
        '
        'btnFormatNumber3digit
        '
        Me.btnFormatNumber3digit.Image = CType(resources.GetObject("btnFormatNumber3digit.Image"), System.Drawing.Image)
        Me.btnFormatNumber3digit.Label = "3桁カンマ"
        Me.btnFormatNumber3digit.Name = "btnFormatNumber3digit"
        Me.btnFormatNumber3digit.ScreenTip = "3桁毎にカンマを表示"
        Me.btnFormatNumber3digit.ShowImage = True
        Me.btnFormatNumber3digit.SuperTip = "Shift+クリックで解除"
        '
        'btnFormatNumberToString
        '
        Me.btnFormatNumberToString.Image = CType(resources.GetObject("btnFormatNumberToString.Image"), System.Drawing.Image)
        Me.btnFormatNumberToString.Label = "文字列"
        Me.btnFormatNumberToString.Name = "btnFormatNumberToString"
        Me.btnFormatNumberToString.ScreenTip = "書式を文字列にする"
        Me.btnFormatNumberToString.ShowImage = True
        '
        'Menu6
        '
        Me.Menu6.Image = CType(resources.GetObject("Menu6.Image"), System.Drawing.Image)
        Me.Menu6.Items.Add(Me.btnFormatDateYYYYMMDD)
        Me.Menu6.Items.Add(Me.btnFormatDateYYMMDD)
        Me.Menu6.Items.Add(Me.btnFormatDateJapan)
        Me.Menu6.Items.Add(Me.btnFormatTimeJapan)
        Me.Menu6.Label = "日付"
        Me.Menu6.Name = "Menu6"
        Me.Menu6.ShowImage = True
        '
        'btnFormatDateYYYYMMDD
        '
        Me.btnFormatDateYYYYMMDD.Image = CType(resources.GetObject("btnFormatDateYYYYMMDD.Image"), System.Drawing.Image)
        Me.btnFormatDateYYYYMMDD.Label = "yyyy/mm/dd"
        Me.btnFormatDateYYYYMMDD.Name = "btnFormatDateYYYYMMDD"
        Me.btnFormatDateYYYYMMDD.ScreenTip = "西暦8桁書式に設定"
        Me.btnFormatDateYYYYMMDD.ShowImage = True
        '
        'btnFormatDateYYMMDD
        '
        Me.btnFormatDateYYMMDD.Image = CType(resources.GetObject("btnFormatDateYYMMDD.Image"), System.Drawing.Image)
        Me.btnFormatDateYYMMDD.Label = "yy/mm/dd"
        Me.btnFormatDateYYMMDD.Name = "btnFormatDateYYMMDD"
        Me.btnFormatDateYYMMDD.ScreenTip = "西暦6桁書式に設定"
        Me.btnFormatDateYYMMDD.ShowImage = True
        '
        'btnFormatDateJapan
        '
        Me.btnFormatDateJapan.Image = CType(resources.GetObject("btnFormatDateJapan.Image"), System.Drawing.Image)
        Me.btnFormatDateJapan.Label = "和暦"
        Me.btnFormatDateJapan.Name = "btnFormatDateJapan"
        Me.btnFormatDateJapan.ScreenTip = "和暦書式に設定"
        Me.btnFormatDateJapan.ShowImage = True
        '
        'btnFormatTimeJapan
        '
        Me.btnFormatTimeJapan.Image = CType(resources.GetObject("btnFormatTimeJapan.Image"), System.Drawing.Image)
        Me.btnFormatTimeJapan.Label = "時刻"
        Me.btnFormatTimeJapan.Name = "btnFormatTimeJapan"
        Me.btnFormatTimeJapan.ScreenTip = "時刻書式に設定"
        Me.btnFormatTimeJapan.ShowImage = True
        '
        'btnRemoveFormat
        '
        Me.btnRemoveFormat.Image = CType(resources.GetObject("btnRemoveFormat.Image"), System.Drawing.Image)
        Me.btnRemoveFormat.Label = "装飾削除"
        Me.btnRemoveFormat.Name = "btnRemoveFormat"
        Me.btnRemoveFormat.ScreenTip = "選択範囲の色・罫線を初期値にする"
        Me.btnRemoveFormat.ShowImage = True
        '
        'btnRemoveFormatData
        '
        Me.btnRemoveFormatData.Image = CType(resources.GetObject("btnRemoveFormatData.Image"), System.Drawing.Image)
        Me.btnRemoveFormatData.Label = "全削除"
        Me.btnRemoveFormatData.Name = "btnRemoveFormatData"
        Me.btnRemoveFormatData.ScreenTip = "選択範囲をデータ・装飾を初期値にする"
        Me.btnRemoveFormatData.ShowImage = True
        '
        'Menu3
        '
        Me.Menu3.Image = CType(resources.GetObject("Menu3.Image"), System.Drawing.Image)
        Me.Menu3.Items.Add(Me.btnStringTriming)
        Me.Menu3.Items.Add(Me.btnStringLFtoCRLF)
        Me.Menu3.Items.Add(Me.btnStringRemoveCRLF)
        Me.Menu3.Items.Add(Me.btnStringToLower)
        Me.Menu3.Items.Add(Me.btnStringToUpper)
        Me.Menu3.Items.Add(Me.btnStringToHiragana)
        Me.Menu3.Items.Add(Me.btnStringToKatakana)
        Me.Menu3.Items.Add(Me.btnStringToHankaku)
        Me.Menu3.Items.Add(Me.btnStringToZenkaku)
        Me.Menu3.Items.Add(Me.btnStringToHankakuBlank)
        Me.Menu3.Items.Add(Me.btnStringToZenkakuBlank)
        Me.Menu3.Items.Add(Me.btnStringGMTtoLocalTime)
        Me.Menu3.Items.Add(Me.btnStringToSingleLine)
        Me.Menu3.Label = "変換"
        Me.Menu3.Name = "Menu3"
        Me.Menu3.ShowImage = True
        '
        'btnStringTriming
        '
        Me.btnStringTriming.Image = CType(resources.GetObject("btnStringTriming.Image"), System.Drawing.Image)
        Me.btnStringTriming.Label = "前後空白除去"
        Me.btnStringTriming.Name = "btnStringTriming"
        Me.btnStringTriming.ScreenTip = "選択範囲の各値の前後半角空白を除去"
        Me.btnStringTriming.ShowImage = True
        '
        'btnStringLFtoCRLF
        '
        Me.btnStringLFtoCRLF.Image = CType(resources.GetObject("btnStringLFtoCRLF.Image"), System.Drawing.Image)
        Me.btnStringLFtoCRLF.Label = "改行文字をCRLFに"
        Me.btnStringLFtoCRLF.Name = "btnStringLFtoCRLF"
        Me.btnStringLFtoCRLF.ScreenTip = "選択範囲の各値の前後半角空白を除去"
        Me.btnStringLFtoCRLF.ShowImage = True
        '
        'btnStringRemoveCRLF
        '
        Me.btnStringRemoveCRLF.Image = CType(resources.GetObject("btnStringRemoveCRLF.Image"), System.Drawing.Image)
        Me.btnStringRemoveCRLF.Label = "改行文字を除去"
        Me.btnStringRemoveCRLF.Name = "btnStringRemoveCRLF"
        Me.btnStringRemoveCRLF.ScreenTip = "選択範囲の各値の前後半角空白を除去"
        Me.btnStringRemoveCRLF.ShowImage = True
        '
        'btnStringToLower
        '
        Me.btnStringToLower.Image = CType(resources.GetObject("btnStringToLower.Image"), System.Drawing.Image)
        Me.btnStringToLower.Label = "小文字に"
        Me.btnStringToLower.Name = "btnStringToLower"
        Me.btnStringToLower.ScreenTip = "選択範囲各値を小文字に変換"
        Me.btnStringToLower.ShowImage = True
        '
        'btnStringToUpper
        '
        Me.btnStringToUpper.Image = CType(resources.GetObject("btnStringToUpper.Image"), System.Drawing.Image)
        Me.btnStringToUpper.Label = "大文字に"
        Me.btnStringToUpper.Name = "btnStringToUpper"
        Me.btnStringToUpper.ScreenTip = "選択範囲各値を大文字に変換"
        Me.btnStringToUpper.ShowImage = True
        '
        'btnStringToHiragana
        '
        Me.btnStringToHiragana.Image = CType(resources.GetObject("btnStringToHiragana.Image"), System.Drawing.Image)
        Me.btnStringToHiragana.Label = "「ひらがな」に"
        Me.btnStringToHiragana.Name = "btnStringToHiragana"
        Me.btnStringToHiragana.ScreenTip = "選択範囲各値を「ひらがな」に変換"
        Me.btnStringToHiragana.ShowImage = True
        '
        'btnStringToKatakana
        '
        Me.btnStringToKatakana.Image = CType(resources.GetObject("btnStringToKatakana.Image"), System.Drawing.Image)
        Me.btnStringToKatakana.Label = "「カタカナ」に"
        Me.btnStringToKatakana.Name = "btnStringToKatakana"
        Me.btnStringToKatakana.ScreenTip = "選択範囲各値を全角カタカナに変換"
        Me.btnStringToKatakana.ShowImage = True
        '
        'btnStringToHankaku
        '
        Me.btnStringToHankaku.Image = CType(resources.GetObject("btnStringToHankaku.Image"), System.Drawing.Image)
        Me.btnStringToHankaku.Label = "半角に"
        Me.btnStringToHankaku.Name = "btnStringToHankaku"
        Me.btnStringToHankaku.ScreenTip = "選択範囲各値を半角に変換"
        Me.btnStringToHankaku.ShowImage = True
        '
        'btnStringToZenkaku
        '
        Me.btnStringToZenkaku.Image = CType(resources.GetObject("btnStringToZenkaku.Image"), System.Drawing.Image)
        Me.btnStringToZenkaku.Label = "全角に"
        Me.btnStringToZenkaku.Name = "btnStringToZenkaku"
        Me.btnStringToZenkaku.ScreenTip = "選択範囲各値を全角に変換"
        Me.btnStringToZenkaku.ShowImage = True
        '
        'btnStringToHankakuBlank
        '
        Me.btnStringToHankakuBlank.Image = CType(resources.GetObject("btnStringToHankakuBlank.Image"), System.Drawing.Image)
        Me.btnStringToHankakuBlank.Label = "全角空白を半角空白に"
        Me.btnStringToHankakuBlank.Name = "btnStringToHankakuBlank"
        Me.btnStringToHankakuBlank.ScreenTip = "選択範囲各値の全角空白を半角空白に変換"
        Me.btnStringToHankakuBlank.ShowImage = True
        '
        'btnStringToZenkakuBlank
        '
        Me.btnStringToZenkakuBlank.Image = CType(resources.GetObject("btnStringToZenkakuBlank.Image"), System.Drawing.Image)
        Me.btnStringToZenkakuBlank.Label = "半角空白を全角空白に"
        Me.btnStringToZenkakuBlank.Name = "btnStringToZenkakuBlank"
        Me.btnStringToZenkakuBlank.ScreenTip = "選択範囲各値の半角空白を全角空白に変換"
        Me.btnStringToZenkakuBlank.ShowImage = True
        '
        'btnStringGMTtoLocalTime
        '
        Me.btnStringGMTtoLocalTime.Image = CType(resources.GetObject("btnStringGMTtoLocalTime.Image"), System.Drawing.Image)
        Me.btnStringGMTtoLocalTime.Label = "GMTをローカル時間に"
        Me.btnStringGMTtoLocalTime.Name = "btnStringGMTtoLocalTime"
        Me.btnStringGMTtoLocalTime.ScreenTip = "選択範囲各値のGMT表記文字をローカル時間に変換"
        Me.btnStringGMTtoLocalTime.ShowImage = True
        '
        'btnStringToSingleLine
        '
        Me.btnStringToSingleLine.Image = CType(resources.GetObject("btnStringToSingleLine.Image"), System.Drawing.Image)
        Me.btnStringToSingleLine.Label = "マルチラインを行に"
        Me.btnStringToSingleLine.Name = "btnStringToSingleLine"
        Me.btnStringToSingleLine.ScreenTip = "選択セルのがマルチラインである場合マルチライン各行をセルに変換"
        Me.btnStringToSingleLine.ShowImage = True
        '
        'btnHyperLink
        '
        Me.btnHyperLink.Image = CType(resources.GetObject("btnHyperLink.Image"), System.Drawing.Image)
        Me.btnHyperLink.Label = "ハイパーリンク"
        Me.btnHyperLink.Name = "btnHyperLink"
        Me.btnHyperLink.ScreenTip = "選択範囲をハイパーリンク化"
        Me.btnHyperLink.ShowImage = True
        Me.btnHyperLink.SuperTip = "Shift+クリックで解除"
        '
        'Menu7
        '
        Me.Menu7.Image = CType(resources.GetObject("Menu7.Image"), System.Drawing.Image)
        Me.Menu7.Items.Add(Me.btnStringTodayYYYYMMDD)
        Me.Menu7.Items.Add(Me.btnStringTodayYYMMDD)
        Me.Menu7.Items.Add(Me.btnStringTodayJapan)
        Me.Menu7.Items.Add(Me.btnDateNow)
        Me.Menu7.Label = "今日"
        Me.Menu7.Name = "Menu7"
        Me.Menu7.ShowImage = True
        '
        'btnStringTodayYYYYMMDD
        '
        Me.btnStringTodayYYYYMMDD.Image = CType(resources.GetObject("btnStringTodayYYYYMMDD.Image"), System.Drawing.Image)
        Me.btnStringTodayYYYYMMDD.Label = "yyyy/mm/dd"
        Me.btnStringTodayYYYYMMDD.Name = "btnStringTodayYYYYMMDD"
        Me.btnStringTodayYYYYMMDD.ScreenTip = "選択範囲各値に今日の日付を設定し、西暦8桁表記にする。"
        Me.btnStringTodayYYYYMMDD.ShowImage = True
        '
        'btnStringTodayYYMMDD
        '
        Me.btnStringTodayYYMMDD.Image = CType(resources.GetObject("btnStringTodayYYMMDD.Image"), System.Drawing.Image)
        Me.btnStringTodayYYMMDD.Label = "yy/mm/dd"
        Me.btnStringTodayYYMMDD.Name = "btnStringTodayYYMMDD"
        Me.btnStringTodayYYMMDD.ScreenTip = "選択範囲各値に今日の日付を設定し、西暦6桁表記にする。"
        Me.btnStringTodayYYMMDD.ShowImage = True
        '
        'btnStringTodayJapan
        '
        Me.btnStringTodayJapan.Image = CType(resources.GetObject("btnStringTodayJapan.Image"), System.Drawing.Image)
        Me.btnStringTodayJapan.Label = "和暦"
        Me.btnStringTodayJapan.Name = "btnStringTodayJapan"
        Me.btnStringTodayJapan.ScreenTip = "選択範囲各値に今日の日付を設定し、和暦表記にする。"
        Me.btnStringTodayJapan.ShowImage = True
        '
        'btnDateNow
        '
        Me.btnDateNow.Image = CType(resources.GetObject("btnDateNow.Image"), System.Drawing.Image)
        Me.btnDateNow.Label = "現時刻（値）"
        Me.btnDateNow.Name = "btnDateNow"
        Me.btnDateNow.ShowImage = True
        '
        'btnAnalyzeFolder
        '
        Me.btnAnalyzeFolder.Image = CType(resources.GetObject("btnAnalyzeFolder.Image"), System.Drawing.Image)
        Me.btnAnalyzeFolder.Label = "フォルダ解析"
        Me.btnAnalyzeFolder.Name = "btnAnalyzeFolder"
        Me.btnAnalyzeFolder.ScreenTip = "指定フォルダ内にあるフォルダそれぞれの使用バイト数を表示し、分布円グラフを作成"
        Me.btnAnalyzeFolder.ShowImage = True
        '
        'btnExplorerDisplay
        '
        Me.btnExplorerDisplay.Image = CType(resources.GetObject("btnExplorerDisplay.Image"), System.Drawing.Image)
        Me.btnExplorerDisplay.Label = "エクスプローラーで表示"
        Me.btnExplorerDisplay.Name = "btnExplorerDisplay"
        Me.btnExplorerDisplay.ShowImage = True
        '
        'btnAbout
        '
        Me.btnAbout.Image = CType(resources.GetObject("btnAbout.Image"), System.Drawing.Image)
        Me.btnAbout.Label = "このプログラムについて"
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.ShowImage = True
        '
        'btnActivation
        '
        Me.btnActivation.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnActivation.Image = CType(resources.GetObject("btnActivation.Image"), System.Drawing.Image)
        Me.btnActivation.Label = "アクティブ化"
        Me.btnActivation.Name = "btnActivation"
        Me.btnActivation.ShowImage = True
        '
        'btnTrial
        '
        Me.btnTrial.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTrial.Image = CType(resources.GetObject("btnTrial.Image"), System.Drawing.Image)
        Me.btnTrial.Label = "試用"
        Me.btnTrial.Name = "btnTrial"
        Me.btnTrial.ShowImage = True
        '
        'RibbonWe
        '
        Me.Name = "RibbonWe"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tabs.Add(Me.TabRenroRen)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.TabRenroRen.ResumeLayout(False)
        Me.TabRenroRen.PerformLayout()
        Me.grpPartsManagement.ResumeLayout(False)
        Me.grpPartsManagement.PerformLayout()
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        Me.ButtonGroup1.ResumeLayout(False)
        Me.ButtonGroup1.PerformLayout()
        Me.Box1.ResumeLayout(False)
        Me.Box1.PerformLayout()
        Me.Box6.ResumeLayout(False)
        Me.Box6.PerformLayout()
        Me.grpAdjustment.ResumeLayout(False)
        Me.grpAdjustment.PerformLayout()
        Me.Box3.ResumeLayout(False)
        Me.Box3.PerformLayout()
        Me.Box2.ResumeLayout(False)
        Me.Box2.PerformLayout()
        Me.grpInternalDataTool.ResumeLayout(False)
        Me.grpInternalDataTool.PerformLayout()
        Me.grpFormula.ResumeLayout(False)
        Me.grpFormula.PerformLayout()
        Me.grpString.ResumeLayout(False)
        Me.grpString.PerformLayout()
        Me.grpExternalDataTool.ResumeLayout(False)
        Me.grpExternalDataTool.PerformLayout()
        Me.grpActivation.ResumeLayout(False)
        Me.grpActivation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
