Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' Typed access to the add-in's ribbon collection; the RibbonWe ribbon is reached through the base
''' class rather than stored here.
''' </summary>
<System.Diagnostics.DebuggerNonUserCode(), _
 System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property RibbonWe() As RibbonWe
        Get
            ' Lookup is by ribbon type, so it finds the collection's RibbonWe instance.
            Return MyBase.GetRibbon(Of RibbonWe)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        ' The factory goes straight to the base constructor.
        MyBase.New(factory)
    End Sub

End Class
