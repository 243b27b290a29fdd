' Holds the designer half of a Windows Forms dialog for an Excel add-in that manages shapes stored
' as files in folders, with cut, copy and paste, folder actions, thumbnails and trial settings. It
' declares the configuration constants, the private state fields, the toolbar and context-menu
' controls, the constructor and the disposal logic. Every field here starts as its type's default
' until code sets it.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports evnobex
Imports Returns

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    Const SETTINGS_ENCRYPTED_PRODUCT_XML As String = "tfnkXb7ZRuxGQp4lPRWLbD5vjoIStlBwj+W1DFuuIYjBApOpG3VbS8rd3AJhoLL1v6UNUCYj1UQJZLtF0tHUBfpoNIt5OfUJ8ZvZmaAKVKNznAtaeULGGg8ga9R83WBJ8mxVSzFBThmAw9MTOB7tATjSz3jZW6bDoyCH8+kNYmwDXau5DbM4Sh/CK5pTzaon2qyN+x3cIBYrmGVtuE6AH+vdo5GPa+UuFyI1KkdhriXyLRvojdeRIi07DuHn1PeQzEn9iRdYb5LPwgOM2Tttq8vkq7sQuSGkQDnP3eo2CA5Xxcd8RVaTEuTxbGzu7ZpaG7fqnLupJAe6Q+Kp7d5yNNKrHIQbFG9tjJThtdflc6jaEGV+YGr5DMHcK2vKS0LZHJBudruSlIelt4OyO1yABmRNjjWvJibl4hsmXJlAEReAD4V35iIkPcsAydbKpCdE7N3JTdk5fOI="
    ''' <summary>
    ''' It starts with a backslash so it can be appended straight to a base folder path without
    ''' adding a separator.
    ''' </summary>
    Const SETTINGS_DATAFOLDER As String = "\WeOffice\Excel\WeAutoShape\Data"
    Const SETTINGS_TRIAL_PRODUCT_KEY As String = "EAIA1WSIH1DHK9C4"
    ''' <summary>
    ''' Cut and Copy are told apart by these strings; under the default Option Compare Binary, any
    ''' comparison with them is case-sensitive.
    ''' </summary>
    Const CLIP_FILE_OPER_CUT As String = "Cut"
    Const CLIP_FILE_OPER_COPY As String = "Copy"
    Const CLIPBOARD_ITEM_NAME As String = "WeAutoShapeItem"
    ''' <summary>
    ''' This is a fraction below one: a cell dimension of 100 multiplied by it gives 85.
    ''' </summary>
    Const CELL_IMAGE_AREA_RATE As Double = 0.85
    ''' <summary>
    ''' Class-level Dim fields are Private in Visual Basic, so this state is reachable only from
    ''' within this form.
    ''' </summary>
    Dim m_sPassword As String
    Dim m_sSalt As String
    Dim m_sServerPassword As String
    Dim m_sServerSalt As String
    Dim m_sProductKeyCode As String
    Dim m_sDataPath As String
    Dim p_SysSettings As evnobexSettings
    Dim m_sSysSettingsFile As String
    Dim m_sWhiteboardFile As String
    Dim p_fendaNixFont As fendaNix

    Dim m_sRootFolder As String
    Dim m_sMyFolder As String
    Dim m_tvNodeMyFolder As TreeNode

    Dim m_sWatchFolder As String

    Dim m_tvNodeFocus As TreeNode
    Dim m_colorBackup As Color
    ''' <summary>
    ''' A List reference that stays Nothing until a list is assigned, so indexing or iterating it
    ''' before then fails.
    ''' </summary>
    Dim m_lstXmlDocMomentary As List(Of cAutoShapeInfo)

    Dim m_bProduct As Boolean
    Dim m_dExpiredDate As Date

    Dim m_bMouseRight As Boolean

    Dim m_CreatedFolder As IO.DirectoryInfo

    ''' <summary>
    ''' Private reference to a second form; it stays Nothing until an instance is assigned.
    ''' </summary>
    Private m_ATSPfrmPasteToSheet As ATSPfrmPasteToSheet

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form still releases its resources even if disposing
        ' the component container throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' and the Nothing check covers forms whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses, and assigning a new control to any of
    ''' these fields moves those bindings to the new instance.
    ''' </summary>
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiReplaceImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnBuildThumbnail As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiFileCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFilePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnFileCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFilePaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsFolderOper As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiFolderNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFolderRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFolderDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnRenewFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiFileCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFileCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiFolderLaunch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnFolderOper As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtnFolderOperNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderOperRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderOperDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnFolderOperLaunchExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnMyFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiMyFolderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSettingsTrial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPasteFromClipboard2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFilePaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnFolderMyFolderSetting As System.Windows.Forms.ToolStripMenuItem
End Class
