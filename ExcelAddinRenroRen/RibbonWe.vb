' Defines a ribbon component for an Office add-in, holding its ribbon controls and a set of
' private state fields. The parameterless constructor builds the base from the add-in's ribbon
' factory and then runs InitializeComponent. The container overload chains to it and then
' registers the instance, so disposing the container also disposes this ribbon. Dispose releases
' the components container before the base cleanup.
Imports Microsoft.Office.Tools.Ribbon
Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Stays Nothing unless assigned elsewhere, which is why Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ' Tab

    ' Group

    ' Menu

    Friend WithEvents Box1 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents grpExternalDataTool As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Label5 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Box3 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents grpActivation As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents mnuRuler As Microsoft.Office.Tools.Ribbon.RibbonMenu

    Friend WithEvents mnuSelecter As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents Menu1 As Microsoft.Office.Tools.Ribbon.RibbonMenu

    Friend WithEvents Box2 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents Label2 As Microsoft.Office.Tools.Ribbon.RibbonLabel

    Friend WithEvents grpPartsManagement As Microsoft.Office.Tools.Ribbon.RibbonGroup

    ''' <summary>
    ''' Compile-time constants paired for settings encryption; changing either changes whatever is
    ''' derived from them.
    ''' </summary>
    Const SETTINGS_ENCRYPT_KEY As String = "<SETTINGS_ENCRYPT_KEY>"
    Const SETTINGS_ENCRYPT_SALT As String = "<SETTINGS_ENCRYPT_SALT>"

    Private m_bProduct As Boolean

    Private m_sPassword As String
    Private m_sSalt As String
    Private m_dExpiredDate As Date

    Private m_sSysSettingsFile As String
    Private p_SysSettings As evnobex.evnobexSettings
    Private m_sDataPath As String

    Private m_nRowCount As Integer
    Private m_nMaxColumn As Integer

    Private m_frmWeToolControl As frmWeToolControl
    Private m_frmWeControl As frmWeControl

    Private m_arrAreaBackUp() As Byte

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass calls this class's own parameterless constructor, so the controls exist before
        ' the container receives the instance.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            ' A Nothing container is allowed and simply skips registration.
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base ribbon needs the factory before InitializeComponent can create controls.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes base disposal run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
