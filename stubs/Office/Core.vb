' Stands in for the Office core type library (office.dll, Microsoft.Office.Core): the ribbon
' interfaces and enums the add-in and the ribbon stand-ins name.
Namespace Microsoft.Office.Core

    ''' <summary>The ribbon user interface handed to a ribbon's onLoad callback.</summary>
    Public Interface IRibbonUI
    End Interface

    ''' <summary>What an add-in implements to hand its ribbon XML to Office.</summary>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace
