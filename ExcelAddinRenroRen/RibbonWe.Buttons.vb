' Declares the ribbon buttons of RibbonWe as fields of a partial class derived from the Office
' tools RibbonBase. Each button is declared Friend, so code anywhere in the same assembly can
' reach it, and WithEvents, so a method of the class can subscribe to that button's events with a
' Handles clause instead of AddHandler. The Imports bring in the Excel and Office interop aliases
' plus the add-in's settings, utility and interface namespaces.
Imports evnobexSettings, fendaNix, welleTra
Imports evnobexSettings.clsSettingIni
Imports evnobexUtility.AutoAssist
Imports Excel = Microsoft.Office.Interop.Excel
Imports evnobexUtility.evnobexUtility
Imports Office = Microsoft.Office.Core
Imports evnobexInterface

Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Each field starts as Nothing. Any Handles clause tied to a field is connected to whatever
    ''' button is later assigned to it, and is disconnected when the field goes back to Nothing. The
    ''' type is written out in full because the Imports do not include the Ribbon namespace.
    ''' </summary>
    Friend WithEvents btnCellSelectSameValueColumn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellSelectSameValueRow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellGotAreaRightBottomColumn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFormatNumberToString As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnExcelRangeTool As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSearch As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAnalyzeFolder As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAreaAutoAdjustWidth As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAreaAutoAdjustHeight As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAreaTextBox As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDataSelecter As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSheetSelecter As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCommentSelecter As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnColorToolBorder As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnActivation As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTrial As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnHyperLink As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphImageLoad As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphImageSave As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphClipboardImagePaste As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphClipboardImageCopy As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphRangeSelect As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnColorToolBack As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnColorToolFore As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnExplorerDisplay As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGraphPaperDefined As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnR1C1Move As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStyleDeleteAll As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' Because these fields are Friend rather than Private, renaming or removing one can break code
    ''' elsewhere in the assembly that refers to it, not just this class.
    ''' </summary>
    Friend WithEvents btnSameWidthColumns As Microsoft.Office.Tools.Ribbon.RibbonButton

End Class
