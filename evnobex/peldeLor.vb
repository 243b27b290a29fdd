' Declares the contracts shared by the program's tree view, list view, drag-and-drop,
' context-menu, encryption, plugin, music and database components. Many operations are
' parameterless Subs, and several interfaces report outcomes through a Result property of type
' evnobexReturns instead of return values. ITreeview ties several contracts together: it holds an
' IDnDOnTv in DnDonTv and receives an ICmsProcOnTv when a context menu is handled. A plugin
' reaches the main form, screen, browser and music player through its IPluginHost.
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Proc receives the tree node that had focus and returns nothing, so its outcome is available only
''' through the read-only Result.
''' </summary>
Public Interface ICmsProcOnTv
    ReadOnly Property Result As evnobexReturns
    Sub Proc(tvNodeFocus As TreeNode)
End Interface
''' <summary>
''' Plain and encrypted data are settable byte-array properties, and SourceTextPlane and
''' EncryptedSourceBase64 are read-only string properties alongside them. Decrypt is overloaded to
''' accept either a byte array or Base64 text.
''' </summary>
Public Interface ICryptor
    Property Result As evnobexReturns
    Property SourceText As Byte()
    ReadOnly Property SourceTextPlane As String
    Property EncryptedSource As Byte()
    ReadOnly Property EncryptedSourceBase64 As String
    Sub Encrypt(sSource As String)
    Sub Decrypt(EncryptedSource As Byte())
    Sub Decrypt(sEncryptedSourceBase64 As String)
End Interface
''' <summary>
''' ItemDrag, DragOver and DragDrop take no arguments. The tree, its ITreeview and the dragged nodes
''' are settable properties on the same object.
''' </summary>
Public Interface IDnDOnTv
    Property tv As TreeView
    Property itv As ITreeview
    Property tvNodeDnDItem As TreeNode
    Property tvNodeDnDItemNow As TreeNode
    ReadOnly Property Result As evnobexReturns
    Sub ItemDrag()
    Sub DragOver()
    Sub DragDrop()
End Interface
''' <summary>
''' Both list contracts expose olvItemParam, ItemTag, AddRow and InsertRow. Only this one takes a
''' settable ListView, while IListview alone adds Load and the check operations.
''' </summary>
Public Interface IListViewOperater
    Property lv As ListView
    Property olvItemParam As Object
    Property ItemTag As Object
    Sub BuildColumns()
    Sub BuildList()
    Sub AddRow()
    Sub InsertRow()
End Interface
Public Interface IListview
    ReadOnly Property Listview As ListView
    Property olvItemParam As Object
    Property ItemTag As Object
    Sub Load()
    Sub AddRow()
    Sub InsertRow()
    Sub CheckAll()
    Sub CheckReverseAll()
End Interface
''' <summary>
''' Values are read and written by property name as strings through GetValue and SetValue. This
''' contract has ErrorCode and ErrorMessage in place of a Result property.
''' </summary>
Public Interface IPluginBce
    ReadOnly Property Name As String
    ReadOnly Property Version As String
    ReadOnly Property Description As String
    Property Host As IPluginHost
    Property Index As String
    ReadOnly Property ErrorCode As String
    ReadOnly Property ErrorMessage As String
    Function GetValue(sPropertyName As String) As String
    Sub SetValue(sPropertyName As String, sValue As String)
    Sub Fill()
    ''' <summary>
    ''' 何らかの設定値を初期状態に戻す、など。ここでは、値の形式を整える意味を持つ
    ''' </summary>
    Sub Reset()
    Sub NextObject()
    Sub Execute(sCommand As String)
End Interface
Public Interface IPluginHost
    ReadOnly Property MainForm As Form
    ReadOnly Property MainScreen As Control
    ReadOnly Property Music As IbptMusic
    ReadOnly Property Browser As WebBrowser
    ReadOnly Property Edition As String
End Interface
''' <summary>
''' Pairs a TreeView with an XmlDocument. InsertAfterNode and InsertBeforeNode take a parent node,
''' an XmlElement and a reference node, and return a TreeNode.
''' </summary>
Public Interface ITreeview
    ReadOnly Property Version As String
    ReadOnly Property tv As TreeView
    ReadOnly Property xmlDoc As XmlDocument
    Property Result As evnobexReturns
    Property tvNodParam As TreeNode
    Property xmlElmParam As XmlElement
    Sub BuildTree()
    Sub AddNode()
    Function InsertAfterNode(tvNodeParent As TreeNode, xmlElm As XmlElement, tvNodeRef As TreeNode) As TreeNode
    Function InsertBeforeNode(tvNodeParent As TreeNode, xmlElm As XmlElement, tvNodeRef As TreeNode) As TreeNode
    Sub UpdateNode(sAttributeName As String, sAttributeValue As String)
    Sub DeleteNode()
    Sub GetKind()
    Sub AddRejectKind(sTagName As String)
    Sub Load()
    Sub MoveTvNode(tvNodeSrc As TreeNode, tvNodeDst As TreeNode)
    Sub ShowCms_MouseDown(e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Only this second handler receives the ContextMenuStrip and the ICmsProcOnTv;
    ''' ShowCms_MouseDown gets just the mouse arguments.
    ''' </summary>
    Sub ShowCms_MousUp(cms As System.Windows.Forms.ContextMenuStrip, e As System.Windows.Forms.MouseEventArgs, ICmsProc As ICmsProcOnTv)
    Property DnDonTv As IDnDOnTv
    Property DnDArg As System.Windows.Forms.DragEventArgs
    Property tvNodeDnDItem As TreeNode
    Property tvNodeDnDItemNow As TreeNode
    Sub DnD_ItemDrag()
    Sub DnD_DragOver()
    Sub DnD_DragDrop()
    Sub GotFocus()
    Sub LostFocus()
End Interface
Public Interface IbptMusic
    Sub Add(sFile As String)
    Sub AddFromCSV(sFile As String)
    Sub AddFromFolder(sFolder As String)
    Sub Play()
    Sub StopPlay()
    Sub Reset()
End Interface
' *** データアクセス機能の提供 ***
Public Interface IbptRDB
    ''' <summary>
    ''' dbReader is typed Object, so the reader's provider type is not fixed by this contract.
    ''' </summary>
    ReadOnly Property dbReader As Object
    ReadOnly Property Result As evnobexReturns
    Sub Connect()
    Sub TransactionStart()
    Sub TransactionCommit()
    Sub TransactionRollback()
    Sub OpenReader(ByVal sSQL As String)
    ''' <summary>
    ''' The WithParams methods take only SQL text. Parameters are added separately through
    ''' AddSqlParams, whose type argument is also Object, and removed with ClearSqlParams.
    ''' </summary>
    Sub OpenReaderWithParams(ByVal sSQL As String)
    Function ReaderRead() As evnobexReturns
    Function ReadValue(ByVal sItemName As String) As evnobexReturns
    Sub Execute(sSQL As String)
    Sub ExecuteWithParams(sSQL As String)
    Sub AddSqlParams(ByVal sName As String, ByVal oValue As Object, ByVal tSqlDbType As Object)
    Sub ClearSqlParams()
    Sub CloseReader()
    Sub Disconnect()
End Interface
