' Stands in for the VSTO runtime (Microsoft.Office.Tools.Common, Microsoft.Office.Tools.Excel):
' the add-in base class that the runtime starts, the factories, and the ribbon designer's
' controls. The controls keep what the designer and the add-in set on them so that a host can
' draw them, and a host (or a test) raises Load and Click the way Office does.
Namespace Microsoft.Office.Tools

    ''' <summary>The runtime's factory for the items of one host; gives the ribbon factory.</summary>
    Public Class Factory
        Private m_RibbonFactory As New Global.Microsoft.Office.Tools.Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return m_RibbonFactory
        End Function
    End Class

    ''' <summary>
    ''' What a VSTO ThisAddIn derives from. The runtime makes the add-in with its factory and a
    ''' service provider that hands out the host's objects, then calls Initialize, asks for the
    ''' ribbons and calls OnStartup; OnShutdown when the host closes.
    ''' </summary>
    Public MustInherit Class AddInBase
        Private m_ServiceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(ByVal factory As Factory, ByVal serviceProvider As IServiceProvider)
            m_ServiceProvider = serviceProvider
        End Sub

        ''' <summary>Gets a host object (e.g. the Excel Application) from the runtime's service provider.</summary>
        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal primaryCookie As String) As T
            Return CType(m_ServiceProvider.GetService(type), T)
        End Function

        ''' <summary>The runtime calls this first; the generated part gets the host items here.</summary>
        Public Overridable Sub Initialize()
        End Sub

        ''' <summary>The runtime asks the add-in for its ribbons after Initialize.</summary>
        Public Overridable Function CreateRibbonObjects() As Global.Microsoft.Office.Tools.Ribbon.RibbonBase()
            Return New Global.Microsoft.Office.Tools.Ribbon.RibbonBase() {}
        End Function

        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    ''' <summary>The factory the runtime hands to an Excel add-in (Globals.Factory).</summary>
    Public Class ApplicationFactory
        Inherits Global.Microsoft.Office.Tools.Factory
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType = RibbonControlIdType.Custom
    End Class

    ''' <summary>Load's arguments.</summary>
    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Click's arguments: the control that was clicked.</summary>
    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Private m_Control As RibbonControl

        Public Sub New(ByVal control As RibbonControl)
            m_Control = control
        End Sub

        Public ReadOnly Property Control() As RibbonControl
            Get
                Return m_Control
            End Get
        End Property
    End Class

    ''' <summary>Anything the designer lays out: a name and the layout calls (which do nothing here).</summary>
    Public MustInherit Class RibbonComponent
        Public Property Name As String = ""

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        Public Property Visible As Boolean = True
    End Class

    Public Class RibbonTab
        Inherits RibbonControl

        Public ReadOnly Property ControlId As New RibbonControlId()
        Public Property Label As String = ""
        Public ReadOnly Property Groups As IList(Of RibbonGroup) = New List(Of RibbonGroup)()
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl

        Public Property Label As String = ""
        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
    End Class

    Public Class RibbonBox
        Inherits RibbonControl

        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl

        Public Property Label As String = ""
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl

        Public Property Label As String = ""
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Property ScreenTip As String = ""
        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Property Label As String = ""
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Property ShowLabel As Boolean = True
        Public Property ScreenTip As String = ""
        Public Property SuperTip As String = ""
        Public Property ControlSize As Global.Microsoft.Office.Core.RibbonControlSize = Global.Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeRegular

        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What Office does when the user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    ''' <summary>Makes the designer's controls (Me.Factory.CreateRibbonButton etc.).</summary>
    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox()
        End Function

        Public Function CreateRibbonButtonGroup() As RibbonButtonGroup
            Return New RibbonButtonGroup()
        End Function

        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel()
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function
    End Class

    ''' <summary>The base of a designer ribbon (RibbonWe): its tabs and its Load event.</summary>
    Public Class RibbonBase
        Inherits System.ComponentModel.Component

        Private m_Factory As RibbonFactory

        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Public Sub New(ByVal factory As RibbonFactory)
            m_Factory = factory
        End Sub

        Public ReadOnly Property Factory() As RibbonFactory
            Get
                Return m_Factory
            End Get
        End Property

        Public Property Name As String = ""
        Public Property RibbonType As String = ""
        Public ReadOnly Property Tabs As IList(Of RibbonTab) = New List(Of RibbonTab)()

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub

        ''' <summary>What Office does when it has loaded the ribbon.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    ''' <summary>
    ''' The base of the generated ThisRibbonCollection: makes each ribbon class once, on the first
    ''' request, and keeps it.
    ''' </summary>
    Public MustInherit Class RibbonCollectionBase
        Private m_Ribbons As New Dictionary(Of Type, RibbonBase)()

        ''' <summary>Each ribbon takes the factory from Globals in its own constructor.</summary>
        Protected Sub New(ByVal factory As RibbonFactory)
        End Sub

        Protected Function GetRibbon(Of T As {RibbonBase, New})() As T
            Dim ribbon As RibbonBase = Nothing
            If Not m_Ribbons.TryGetValue(GetType(T), ribbon) Then
                ribbon = New T()
                m_Ribbons.Add(GetType(T), ribbon)
            End If
            Return CType(ribbon, T)
        End Function
    End Class

End Namespace
