'------------------------------------------------------------------------------
' The generated part of ThisAddIn: the runtime makes the add-in with its factory and a service
' provider, Initialize gets the Excel Application from the host, and the ribbons are made through
' ThisRibbonCollection. Globals gives the add-in's code the add-in, the factory and the ribbons.
'------------------------------------------------------------------------------

Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider)
        Globals.Factory = factory
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Excel.Application)(GetType(Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {Globals.Ribbons.RibbonWe}
    End Function

End Class

<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class Globals

    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn

    Friend Shared Property Factory() As Microsoft.Office.Tools.Excel.ApplicationFactory

    Friend Shared Property Ribbons() As ThisRibbonCollection

End Class
