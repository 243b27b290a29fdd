Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents TabRenroRen As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpRange As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnAfterEnterRight As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAfterEnterDown As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAfterEnterLeft As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAfterEnterUp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpInternalDataTool As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpAdjustment As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnStringTriming As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpString As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnSelectRangeA1All As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu3 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnStringToLower As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToUpper As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonGroup1 As Microsoft.Office.Tools.Ribbon.RibbonButtonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSetHeaderFooter As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpFormula As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnFormatNumber3digit As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu6 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnFormatDateYYYYMMDD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFormatDateYYMMDD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFormatDateJapan As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu7 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnStringTodayYYYYMMDD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringTodayYYMMDD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringTodayJapan As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToHiragana As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToKatakana As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToHankakuBlank As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToZenkakuBlank As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToSingleLine As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringGMTtoLocalTime As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToHankaku As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringToZenkaku As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellGotAreaRightTop As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellGotAreaLeftBottom As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellGotAreaRightBottomRow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Box6 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents Label4 As Microsoft.Office.Tools.Ribbon.RibbonLabel
End Class
