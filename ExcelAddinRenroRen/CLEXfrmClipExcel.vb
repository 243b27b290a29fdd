Imports System.IO
Imports System.Xml
Imports evnobex
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Keeps a library of Excel sheet parts: a copied cell range is captured from the clipboard as XML
''' Spreadsheet data with a PNG preview and its row heights and column widths, then held on an
''' encrypted whiteboard or saved as .ssx XML files in a folder tree. tvFolder.Nodes(0) is the
''' whiteboard, tagged with m_lstXmlDocMomentary, and Nodes(1) is the data root, whose subtree is
''' tagged with full paths; each dgvParts row is tagged with a cClipFile. Load sets player or
''' product mode from the registry and encrypted settings, and that mode gates the commands. Folder
''' commands only change the disk, and FileSystemWatcher1 events then rebuild the tree.
''' </summary>
Public Class CLEXfrmClipExcel
    '
    'CLEXfrmClipExcel (CLipEXcel)
    '
    Private m_sPassword As String
    Private m_sSalt As String
    ''' <summary>
    ''' Server key and salt are not used in this form except to be handed to the activation dialog.
    ''' </summary>
    Private m_sServerPassword As String
    Private m_sServerSalt As String
    ''' <summary>
    ''' Passed to the activation dialog as its application code.
    ''' </summary>
    Private m_sProductKeyCode As String
    ''' <summary>
    ''' Read from the settings at Load and posted by ShareParts; an empty account makes ShareParts
    ''' ask before an anonymous post.
    ''' </summary>
    Private m_sShareWebAccount As String
    Private m_sShareWebPassword As String
    ''' <summary>
    ''' Default Products value that InitSystemSettingsFile writes into a fresh settings file; Load
    ''' decrypts the Products setting with m_sPassword and m_sSalt.
    ''' </summary>
    Private Const SETTINGS_ENCRYPTED_PRODUCT_XML As String = "tfnkXb7ZRuxGQp4lPRWLbD5vjoIStlBwj+W1DFuuIYjBApOpG3VbS8rd3AJhoLL1v6UNUCYj1UQJZLtF0tHUBfpoNIt5OfUJ8ZvZmaAKVKNznAtaeULGGg8ga9R83WBJ8mxVSzFBThmAw9MTOB7tATjSz3jZW6bDoyCH8+kNYmwDXau5DbM4Sh/CK5pTzaon2qyN+x3cIBYrmGVtuE6AH+vdo5GPa+UuFyI1KkdhriXyLRvojdeRIi07DuHn1PeQzEn9iRdYb5LPwgOM2Tttq8vkq7sQuSGkQDnP3eo2CA5Xxcd8RVaTEuTxbGzu7ZpaG7fqnLupJAe6Q+Kp7d5yNNKrHIQbFG9tjJThtdflc6jaEGV+YGr5DMHcK2vKS0LZHJBudruSlIelt4OyO1yABmRNjjWvJibl4hsmXJlAEReAD4V35iIkPcsAydbKpCdE7N3JTdk5fOI="
    ''' <summary>
    ''' Handed to the activation dialog as the trial key; the form does not read it otherwise.
    ''' </summary>
    Private Const SETTINGS_TRIAL_PRODUCT_KEY As String = "YOUR_TRIAL_PRODUCT_KEY"
    ''' <summary>
    ''' Registry path under the current user's 64-bit view, read at Load and again after a
    ''' successful activation; the value named below reads 0 for trial and 1 for full use in
    ''' ActivateItems, and -1 when it cannot be read.
    ''' </summary>
    Private Const REGISTRY_ACTIVATE_KEY As String = "SOFTWARE\WeOffice\Excel"
    Private Const REGISTRY_ACTIVATE_VALUE As String = "ClipExcel"

    ''' <summary>
    ''' Created at Load if missing; holds the settings file and is also the MyFolder path used when
    ''' the saved MyFolder node cannot be found.
    ''' </summary>
    Private m_sDataPath As String
    ''' <summary>
    ''' Settings over SystemSettingsClipExcel.xml with Products, DataFolder, MyFolder and the share
    ''' account keys; the same object is handed to the activation dialog.
    ''' </summary>
    Private p_SysSettings As evnobex.evnobexSettings
    Private m_sSysSettingsFile As String
    ''' <summary>
    ''' Encrypted whiteboard file written by SaveWhiteBoard and read by RestoreWhiteBoard.
    ''' </summary>
    Private m_sWhiteboardFile As String

    ''' <summary>
    ''' Data root shown as tvFolder.Nodes(1); replaced by the base-folder setting and by renaming or
    ''' deleting the root on disk, and each of these writes it back to DataFolder.
    ''' </summary>
    Private m_sRootFolder As String
    ''' <summary>
    ''' Parent of the root, so that renaming or deleting the root folder itself still raises watcher
    ''' events.
    ''' </summary>
    Private m_sWatchFolder As String
    ''' <summary>
    ''' Node the My Folder button selects; it is re-resolved after every tree rebuild because the
    ''' old nodes are discarded.
    ''' </summary>
    Private m_tvNodeMyFolder As TreeNode
    Private m_sMyFolder As String

    ''' <summary>
    ''' Written into the oper attribute of the clipboard payload; PasteClipFile deletes the source
    ''' file only for Cut.
    ''' </summary>
    Private Const CLIP_FILE_OPER_CUT As String = "Cut"
    Private Const CLIP_FILE_OPER_COPY As String = "Copy"
    ''' <summary>
    ''' Private clipboard format for the file payload; its presence is what enables the paste
    ''' commands.
    ''' </summary>
    Private Const CLIPBOARD_ITEM_NAME As String = "WeClipExcelItem"


    ''' <summary>
    ''' Set by dgvParts_KeyDown while Shift is held and cleared on any key release.
    ''' </summary>
    Private m_bShift As Boolean
    ''' <summary>
    ''' Node shaded silver when the tree lost focus, with its earlier back colour in m_colorBackup,
    ''' restored when focus returns.
    ''' </summary>
    Private m_tvNodeFocus As TreeNode
    Private m_colorBackup As Color

    ''' <summary>
    ''' Whiteboard contents; in each document the first child of the root is a Spreadsheet element,
    ''' and while the whiteboard is shown its order matches the grid row order.
    ''' </summary>
    Private m_lstXmlDocMomentary As List(Of XmlDocument)
    ''' <summary>
    ''' Set by CreateFolder and consumed by FileSystemWatcher1_Created, which selects the new
    ''' folder's node and starts its rename.
    ''' </summary>
    Private m_CreatedFolder As DirectoryInfo

    ''' <summary>
    ''' False means player mode: no saving into folders, no capture into folders, and at most 20
    ''' whiteboard items.
    ''' </summary>
    Private m_bProduct As Boolean
    ''' <summary>
    ''' Expiry from the settings or the activation dialog; the trial title shows it.
    ''' </summary>
    Private m_dExpiredDate As DateTime

    ''' <summary>
    ''' Paste form currently open; while it is set SetClipboardAndTable does nothing, Load clears
    ''' it, and PasteToSheet lets other code replace or clear it.
    ''' </summary>
    Private m_CLEXfrmPasteToSheet As CLEXfrmPasteToSheet

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    ''' Row tag of dgvParts pairing a part document with its file; FilePath is empty for whiteboard
    ''' rows, which have no file.
    ''' </summary>
    Class cClipFile
        Private m_sFilePath As String
        Private m_xmlDoc As XmlDocument
        Public Property FilePath() As String
            Get
                Return m_sFilePath
            End Get
            Set(ByVal value As String)
                m_sFilePath = value
            End Set
        End Property
        Public Property xmlDoc() As XmlDocument
            Get
                Return m_xmlDoc
            End Get
            Set(ByVal value As XmlDocument)
                m_xmlDoc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' These write-only setters only store values; Load and the save methods read them, so they
    ''' must be assigned before the form is shown.
    ''' </summary>
    Public WriteOnly Property Password As String
        Set(ByVal value As String)
            m_sPassword = value
        End Set
    End Property

    Public WriteOnly Property Salt As String
        Set(ByVal value As String)
            m_sSalt = value
        End Set
    End Property

    Public WriteOnly Property ServerPassword As String
        Set(ByVal value As String)
            m_sServerPassword = value
        End Set
    End Property

    Public WriteOnly Property ServerSalt As String
        Set(ByVal value As String)
            m_sServerSalt = value
        End Set
    End Property

    Public WriteOnly Property ProductKeyCode As String
        Set(ByVal value As String)
            m_sProductKeyCode = value
        End Set
    End Property

    Public WriteOnly Property DataPath As String
        Set(ByVal value As String)
            m_sDataPath = value
        End Set
    End Property

    Public WriteOnly Property WhiteBoardFile As String
        Set(ByVal value As String)
            m_sWhiteboardFile = value
        End Set
    End Property

    ''' <summary>
    ''' Gives outside code access to the open paste form; setting it back to Nothing is what lets
    ''' SetClipboardAndTable open another one.
    ''' </summary>
    Public Property PasteToSheet As CLEXfrmPasteToSheet
        Get
            Return m_CLEXfrmPasteToSheet
        End Get
        Set(ByVal value As CLEXfrmPasteToSheet)
            m_CLEXfrmPasteToSheet = value
        End Set
    End Property

    Private Sub CLEXfrmClipExcel_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The watcher is no component of the form: it stops with the window, whose events it raised.
        FileSystemWatcher1.EnableRaisingEvents = False
        ' Writing on close also stores in-memory whiteboard edits, such as renamed parts, that
        ' CellValueChanged does not save.
        SaveWhiteBoard()
        ' The owner must be a frmWeControl or DirectCast throws; it is notified only after the
        ' whiteboard has been written.
        DirectCast(Me.Owner, frmWeControl).ExcelClearReferer()
    End Sub

    ''' <summary>
    ''' Packs every whiteboard document's Spreadsheet element into one new document, encrypts its
    ''' XML and writes the Base64 text over the whiteboard file; RestoreWhiteBoard reverses each
    ''' step.
    ''' </summary>
    Private Sub SaveWhiteBoard()
        Dim fendaNix As New fendaNix
        For Each xmlDoc In m_lstXmlDocMomentary
            ' Nothing entries are skipped, so they are lost on the next restore.
            If xmlDoc IsNot Nothing Then
                Dim xmlElm As XmlElement
                ' Finds the first Spreadsheet child of the root; it must be imported because it
                ' belongs to a different XmlDocument than the one being built.
                xmlElm = xmlDoc.DocumentElement.SelectSingleNode("Spreadsheet")
                Dim xmlElmChild As XmlElement
                xmlElmChild = fendaNix.xmlDocument.ImportNode(xmlElm, True)
                fendaNix.ElementRoot.AppendChild(xmlElmChild)
            End If
        Next
        Dim sXml As String
        sXml = fendaNix.xmlDocument.OuterXml
        Dim welleTra As ICryptor
        ' The same arguments as RestoreWhiteBoard uses, which it needs to read the file back.
        welleTra = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
        welleTra.Encrypt(sXml)
        ' When encryption reports a nonzero code, nothing is written and the previous file is left
        ' as it was.
        If welleTra.Result.Code = 0 Then
            Try
                ' False overwrites rather than appends; the shift_jis encoding matches the reader
                ' in RestoreWhiteBoard, and write errors are swallowed, so a failed save shows
                ' nothing.
                Using sWriter As New StreamWriter(m_sWhiteboardFile, False, System.Text.Encoding.GetEncoding("shift_jis"))
                    sWriter.Write(welleTra.EncryptedSourceBase64)
                    sWriter.Close()
                End Using
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Decides player or product mode, loads the data root and watcher, creates the whiteboard node
    ''' and restores its contents; the folder tree itself is added later in Shown.
    ''' </summary>
    Private Sub frmWeClipExcel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_bProduct = False
        m_CreatedFolder = Nothing
        m_CLEXfrmPasteToSheet = Nothing

        If Not Directory.Exists(m_sDataPath) Then
            Directory.CreateDirectory(m_sDataPath)
        End If
        ' The settings file lives in the data path, which the step above guarantees exists.
        m_sSysSettingsFile = m_sDataPath & "\SystemSettingsClipExcel.xml"

        ' -1 stands for "could not read" and is kept if anything below throws.
        Dim nRegValue As Integer = -1
        Try
            ' A missing key makes key Nothing, so the following call throws and is swallowed,
            ' leaving -1; a missing value returns the -1 default.
            Dim ope As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            Dim key As RegistryKey = ope.OpenSubKey(REGISTRY_ACTIVATE_KEY)
            nRegValue = key.GetValue(REGISTRY_ACTIVATE_VALUE, -1)
            key.Close()
            ope.Close()
        Catch ex As Exception
        End Try

        Dim activationInfo As cActivation

        m_bProduct = False
        ' Fixed default expiry, kept when the Products setting cannot be decrypted; it is only
        ' shown when product mode is reached.
        m_dExpiredDate = "2000/01/01"
        If Not File.Exists(m_sSysSettingsFile) Then
            InitSystemSettingsFile()
        End If

        ' The settings file is read only after the step above has made sure it exists.
        activationInfo = New cActivation(m_sPassword)

        p_SysSettings = New evnobex.evnobexSettings(m_sSysSettingsFile)
        Dim sProducts As String = p_SysSettings.GetValue("Products")

        ' Every failed check below jumps to lblEnd with m_bProduct still False, so the form opens
        ' in player mode.
        If activationInfo.DecryptSettingData(sProducts, m_sPassword, m_sSalt).Code <> 0 Then
            GoTo lblEnd
        End If

        Dim sVolumeSerial As String
        sVolumeSerial = activationInfo.GetOSVolumeSerial

        m_dExpiredDate = activationInfo.dSettingExpiredDate

        ' The decrypted settings must name this machine's OS volume serial and a non-empty product
        ' key; settings copied from another machine fail here.
        If activationInfo.sSettingOSVolumeSerial <> sVolumeSerial OrElse activationInfo.sSettingProductKey.Length = 0 Then
            GoTo lblEnd
        End If

        ' With no registry value, the settings file is rewritten with its defaults, which resets
        ' Products, DataFolder and MyFolder, and the form stays in player mode.
        If nRegValue = -1 Then
            InitSystemSettingsFile()
            GoTo lblEnd
        End If

        ' Only 0 (trial) and 1 (full) are accepted; ActivateItems branches on the same two values.
        If nRegValue <> 0 AndAlso nRegValue <> 1 Then
            GoTo lblEnd
        End If

        ' Compare is negative only when the expiry lies before today, so a licence that expires
        ' today still counts.
        If DateTime.Compare(m_dExpiredDate, Today) < 0 Then
            GoTo lblEnd
        End If

        m_bProduct = True

lblEnd:
        ' Runs on every path, so the title and Save commands always reflect the outcome.
        ActivateItems(m_bProduct, nRegValue, m_dExpiredDate)

        Dim xmlDoc As New XmlDocument()
        ' Reloaded because InitSystemSettingsFile may have rewritten the file after the first read
        ' above.
        p_SysSettings = New evnobex.evnobexSettings(m_sSysSettingsFile)
        m_sRootFolder = p_SysSettings.GetValue("DataFolder")
        ' An empty or vanished DataFolder falls back to the Personal folder, which is stored so
        ' later loads use it.
        If m_sRootFolder.Length = 0 OrElse Not Directory.Exists(m_sRootFolder) Then
            m_sRootFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
        End If
        ' Mono: the default folder is written with backslashes, which are no separator there.
        m_sRootFolder = m_sRootFolder.Replace("\"c, Path.DirectorySeparatorChar)

        m_sShareWebAccount = p_SysSettings.GetValue("ShareWebAccount")
        m_sShareWebPassword = p_SysSettings.GetValue("ShareWebPassword")

        m_bShift = False
        m_tvNodeFocus = Nothing
        ' Watch folder is the root's parent: "C:\Users\a\Documents" gives "C:\Users\a", while
        ' "D:\Parts" cuts to "D:", which gets a backslash so the watcher gets the drive root.
        Dim nLastIndex As Integer = m_sRootFolder.LastIndexOf(Path.DirectorySeparatorChar)
        m_sWatchFolder = m_sRootFolder.Substring(0, nLastIndex)
        If m_sWatchFolder.Substring(m_sWatchFolder.Length - 1, 1) = ":" Then
            m_sWatchFolder += "\"
        End If

        FileSystemWatcher1.Path = m_sWatchFolder
        FileSystemWatcher1.Filter = ""
        FileSystemWatcher1.IncludeSubdirectories = True
        ' Only directory-name changes are reported, so adding or editing .ssx files does not
        ' refresh the list on its own.
        FileSystemWatcher1.NotifyFilter = IO.NotifyFilters.DirectoryName
        FileSystemWatcher1.EnableRaisingEvents = True

        SetColumns()
        dgvParts.RowHeadersVisible = False

        ' The whiteboard node must be added here, before Shown adds the root, so that it is
        ' Nodes(0) and the root is Nodes(1).
        Dim tvNode As New TreeNode("ホワイトボード")
        tvNode.ImageKey = "momentary"
        tvNode.SelectedImageKey = "momentary"
        m_lstXmlDocMomentary = New List(Of XmlDocument)
        ' The Tag holds the same list instance that the whiteboard methods change, not a copy.
        tvNode.Tag = m_lstXmlDocMomentary
        tvFolder.Nodes.Add(tvNode)

        ' Needs the list created just above, since RestoreWhiteBoard appends to it.
        RestoreWhiteBoard()

        cAddinUtility.LocateCenter(Me)

        tsslMessage.Text = ""
    End Sub

    ''' <summary>
    ''' Sets the title and the Save commands from the activation result; in player mode the commands
    ''' are left as they stand.
    ''' </summary>
    Private Sub ActivateItems(ByVal bProduct As Boolean, ByVal nRegValue As Integer, ByVal dExpiredDate As DateTime)
        If bProduct = False Then
            Me.Text = "Excelシート部品管理 - プレイヤー"
            Exit Sub
        End If

        tsbtnSave.Enabled = True
        tsmiSaveParts.Enabled = True

        ' Any value other than 0 or 1 leaves the title and the licence menus unchanged even though
        ' saving is enabled.
        Select Case nRegValue
            Case 0
                tsmiSettingsTrial.Visible = False
                ' The trial title shows the expiry as yyyy/MM/dd, so an expiry of the 5th of March
                ' of some year shows as year/03/05.
                Me.Text = "Excelシート部品管理" & " - 試用中(" & dExpiredDate.ToString("yyyy/MM/dd") & "まで)"
            Case 1
                tsmiSettingsActivation.Visible = False
                tsmiSettingsTrial.Visible = False
                Me.Text = "Excelシート部品管理"
        End Select
    End Sub

    ''' <summary>
    ''' Writes a complete settings file with three entries, replacing any existing one; each
    ''' AddAttribute follows the CreateElement it belongs to.
    ''' </summary>
    Private Sub InitSystemSettingsFile()
        Dim sFolder As String
        Dim fendaNix As New fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "Products")
        fendaNix.AddAttribute("value", SETTINGS_ENCRYPTED_PRODUCT_XML)

        fendaNix.CreateElement(fendaNix.ElementRoot, "DataFolder")
        ' The default data folder below the Personal folder is created if needed so that
        ' DataFolder points at a real directory.
        sFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\WeOffice\Excel\WeClipExcel\Data"
        If Not Directory.Exists(sFolder) Then
            Directory.CreateDirectory(sFolder)
        End If
        fendaNix.AddAttribute("value", sFolder)

        fendaNix.CreateElement(fendaNix.ElementRoot, "MyFolder")
        ' An empty MyFolder makes SetMyFolderFromSettings fall back to the root node.
        fendaNix.AddAttribute("value", "")

        fendaNix.Save(m_sSysSettingsFile)
    End Sub


    ''' <summary>
    ''' Appends the decrypted whiteboard items to m_lstXmlDocMomentary without clearing it, so a
    ''' caller reloading the whiteboard must clear the list first, as SyncRefreshPartsList does.
    ''' </summary>
    Private Sub RestoreWhiteBoard()
        Dim sCryptText As String
        Dim welleTra As ICryptor
        Dim sXml As String
        Dim fendaNix As fendaNix
        If File.Exists(m_sWhiteboardFile) Then
            Dim sReader As New StreamReader(m_sWhiteboardFile, System.Text.Encoding.GetEncoding("shift_jis"))
            sCryptText = sReader.ReadToEnd()
            sReader.Close()
            welleTra = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            welleTra.Decrypt(sCryptText)
            ' A missing file or a failed decryption adds nothing, and the whiteboard starts empty.
            If welleTra.Result.Code = 0 Then
                sXml = welleTra.SourceTextPlane
                fendaNix = New fendaNix
                fendaNix.xmlDocument.LoadXml(sXml)
                ' Each Spreadsheet is wrapped in its own new document so that every list entry has
                ' a Spreadsheet as the first child of its root, the shape RefreshPartsList,
                ' SetImage and SaveWhiteBoard read.
                For Each xePart As XmlElement In fendaNix.ElementRoot.SelectNodes("Spreadsheet")
                    Dim evnobexX As New fendaNix
                    Dim xeWk As XmlElement = evnobexX.xmlDocument.ImportNode(xePart, True)
                    evnobexX.ElementRoot.AppendChild(xeWk)
                    m_lstXmlDocMomentary.Add(evnobexX.xmlDocument)
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' The root subtree is added after Load, so it lands at index 1 behind the whiteboard; MyFolder
    ''' is resolved only afterwards because it searches that subtree.
    ''' </summary>
    Private Sub CLEXfrmClipExcel_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        AddNode(tvFolder.Nodes, m_sRootFolder)
        tvFolder.Nodes(1).Expand()
        SetMyFolderFromSettings()
    End Sub

    ''' <summary>
    ''' Clearing the columns also drops every row; the column indices set here are fixed elsewhere,
    ''' with 1 and 2 editable and written back by CellValueChanged.
    ''' </summary>
    Private Sub SetColumns()
        dgvParts.Columns.Clear()
        dgvParts.Columns.Add("No", "No")
        dgvParts.Columns.Add("部品名", "部品名")
        dgvParts.Columns.Add("説明", "説明")
        dgvParts.Columns.Add("ファイル名", "ファイル名")
        dgvParts.RowHeadersWidth = 30
        dgvParts.Columns(0).Width = 30
        dgvParts.Columns(0).ReadOnly = True
        dgvParts.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvParts.Columns(1).Width = 140
        dgvParts.Columns(2).Width = 230
        dgvParts.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgvParts.Columns(3).Width = 130
        dgvParts.Columns(3).ReadOnly = True
    End Sub

    ''' <summary>
    ''' Adds a node for sFolder and, recursively, one for every subdirectory, so a deep root is
    ''' scanned completely each time the tree is built.
    ''' </summary>
    Public Sub AddNode(ByVal Nodes As TreeNodeCollection, ByVal sFolder As String)
        Dim sFolderName As String
        sFolderName = Path.GetFileName(sFolder)
        ' GetFileName returns empty for a drive root, so "D:\" is labelled "D:\" itself.
        If sFolderName.Length = 0 Then
            sFolderName = sFolder
        End If
        Dim tnsFolder As TreeNode = Nodes.Add(sFolderName)
        tnsFolder.SelectedImageKey = "ordinary"
        tnsFolder.ImageKey = "ordinary"
        ' The full path in Tag is what SearchTvNode matches and what the folder commands act on.
        tnsFolder.Tag = sFolder
        Dim sFolderSub As String
        Try
            For Each sFolderSub In My.Computer.FileSystem.GetDirectories(sFolder)
                AddNode(tnsFolder.Nodes, sFolderSub)
            Next
        Catch evae As UnauthorizedAccessException
            tnsFolder.ToolTipText = evae.Message
            tnsFolder.ForeColor = Color.Red
        End Try
    End Sub

    ' tvFolderからデータフォルダ設定画面でのデータフォルダー設定。
    Private Sub SetMyFolderFromSettings()
        ' Looks up the stored MyFolder path in the root subtree; an empty, moved or deleted path
        ' finds no node.
        m_sMyFolder = p_SysSettings.GetValue("MyFolder")
        m_tvNodeMyFolder = SearchTvNode(tvFolder.Nodes(1), m_sMyFolder)
        If m_tvNodeMyFolder Is Nothing Then
            ' The fallback path is the data path while the node is the data root, so the two can
            ' differ.
            m_sMyFolder = m_sDataPath
            m_tvNodeMyFolder = tvFolder.Nodes(1)
        End If
    End Sub

    '
    ' From Clipboard
    '
    Private Sub tsbtnFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFromClipboard.Click
        tsslMessage.Text = ""
        Dim sMessage As String
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim evnobexReturns As evnobexReturns
        evnobexReturns = FromClipBoard()
        ' Only positive codes are reported; -1 from a cancelled dialog or a clipboard without XML
        ' Spreadsheet data passes silently.
        If evnobexReturns.Code > 0 Then
            sMessage = evnobexReturns.ErrorMessage
            MsgBox(sMessage, MsgBoxStyle.Exclamation, "部品登録")
        End If
    End Sub

    ''' <summary>
    ''' Copies the Excel selection, then routes to the whiteboard or folder path depending on the
    ''' selected node and the mode; on success it selects the new row and shows its preview.
    ''' </summary>
    Private Function FromClipBoard() As evnobexReturns
        Dim evnobexReturns As New evnobexReturns
        Dim rngSelected As Excel.Range
        ' Reading the selection as a Range fails when there is nothing usable selected, and that
        ' is reported as code 100 with a message.
        Try
            rngSelected = Globals.ThisAddIn.Application.Selection()
        Catch ex As Exception
            evnobexReturns.AddErrorMessage("セル範囲を選択して下さい。")
            evnobexReturns.Code = 100
            Return evnobexReturns
        End Try
        ' Copying puts both the picture and the XML Spreadsheet format on the clipboard, which
        ' CreateInnerXmlDoc reads next.
        rngSelected.Copy()

        Dim evnobexReturns2 As evnobexReturns
        evnobexReturns2 = Nothing
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      ' ホワイトボード選択の場合
            If m_bProduct = False Then
                ' Player limit: with 20 items on the whiteboard the 21st capture is refused;
                ' product mode has no limit.
                If m_lstXmlDocMomentary.Count >= 20 Then
                    evnobexReturns.AddErrorMessage("プレイヤーでのホワイトボードへの登録は20個までです。")
                    evnobexReturns.Code = 1
                    evnobexReturns2 = evnobexReturns
                Else
                    evnobexReturns2 = AddFromClipboardToMomentary()
                End If
            Else
                evnobexReturns2 = AddFromClipboardToMomentary()
            End If
        Else
            ' Capture into folders is product-only; in player mode this branch ends with the
            ' refusal message.
            If m_bProduct = False Then
                If Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                    evnobexReturns.AddErrorMessage("この機能はプレイヤーでは使用できません。")
                    evnobexReturns.Code = 1
                    evnobexReturns2 = evnobexReturns
                Else
                    evnobexReturns2 = AddFromClipboard()
                End If
            Else
                evnobexReturns2 = AddFromClipboard()
            End If
        End If


        ' Excel's copy mode is cancelled after every capture, whatever the outcome.
        Globals.ThisAddIn.Application.Application.CutCopyMode = 0
        ' Value holds the new row's index; the outer result is returned on success and the inner
        ' one, with its code and message, on failure.
        If evnobexReturns2.Code = 0 Then       ' 登録成功の場合
            InitToolButtons()
            Dim nIndex As Integer = evnobexReturns2.Value
            dgvParts.Rows(nIndex).Cells(0).Selected = True
            SetImage()
            Return evnobexReturns
        Else
            Return evnobexReturns2
        End If
    End Function

    ''' <summary>
    ''' Builds the part, appends it both as a grid row and to m_lstXmlDocMomentary, and writes the
    ''' whiteboard file at once.
    ''' </summary>
    Private Function AddFromClipboardToMomentary() As evnobexReturns
        Dim evnobexReturns As New evnobexReturns
        evnobexReturns.Value = 0
        Dim evnobexReturns2 As evnobexReturns

        evnobexReturns2 = CreateInnerXmlDoc()
        If evnobexReturns2.Code <> 0 Then
            Return evnobexReturns2
        End If

        Dim fendaNix As fendaNix = evnobexReturns2.Value

        Dim xmlElm As XmlElement = fendaNix.ElementRoot.SelectSingleNode("Spreadsheet[1]")
        Dim dgvr As New DataGridViewRow
        dgvr.CreateCells(dgvParts)
        ' Numbering is 1-based: with 4 rows shown the new row gets 5.
        dgvr.Cells(0).Value = dgvParts.Rows.Count + 1
        dgvr.Cells(1).Value = xmlElm.GetAttribute("name")
        dgvr.Cells(2).Value = xmlElm.GetAttribute("notice")
        dgvr.Cells(3).Value = "ホワイトボード"
        Dim cf As New cClipFile
        cf.FilePath = ""
        cf.xmlDoc = fendaNix.xmlDocument
        dgvr.Tag = cf
        dgvParts.Rows.Add(dgvr)
        dgvParts.CommitEdit(DataGridViewDataErrorContexts.Commit)
        ' Row and list entry are added together so that row index and list index stay equal, which
        ' SaveAsPartsFile relies on.
        m_lstXmlDocMomentary.Add(fendaNix.xmlDocument)

        evnobexReturns.Value = dgvr.Index
        If evnobexReturns2.Code = 0 Then
            ' Writes the whiteboard immediately so a capture survives even if the form is not
            ' closed normally.
            SaveWhiteBoard()
        End If
        Return evnobexReturns
    End Function

    ''' <summary>
    ''' Builds the part, asks for file name and properties, writes the .ssx file, and then either
    ''' updates the grid or switches to the folder the file went to.
    ''' </summary>
    Private Function AddFromClipboard() As evnobexReturns
        Dim evnobexReturns As New evnobexReturns

        Dim evnobexReturns2 As evnobexReturns
        evnobexReturns2 = CreateInnerXmlDoc()       ' 部品データ作成。

        If evnobexReturns2.Code <> 0 Then
            ' Creation errors are shown here; the caller may show a positive code's message again.
            MsgBox(evnobexReturns2.ErrorMessage, MsgBoxStyle.Critical, "部品データ生成")
            Return evnobexReturns2
        End If

        Dim fendaNix As fendaNix = evnobexReturns2.Value

        Dim fmSaveParts As New ExcelAddinRenroRen.CLEXfrmSaveParats
        ' The dialog starts in the selected folder and receives the new part document.
        fmSaveParts.sFolder = tvFolder.SelectedNode.Tag()
        fmSaveParts.xmlDocParts = fendaNix.xmlDocument
        Dim sFilePath As String
        If fmSaveParts.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            ' -1 marks a cancel, which the callers do not report.
            evnobexReturns.Code = -1
            Return evnobexReturns
        End If

        sFilePath = fmSaveParts.txbFileName.Text.Trim
        ' Extension is checked case-insensitively: "a.SSX" is kept, "a" becomes "a.ssx", "a.txt"
        ' becomes "a.txt.ssx".
        If Path.GetExtension(sFilePath).ToLower() <> ".ssx" Then
            sFilePath = sFilePath + ".ssx"
        End If
        Dim sFileName As String = Path.GetFileName(sFilePath)

        fendaNix.DefaultFileName = sFilePath
        ' Checked before the save below, which creates the file and would make this test always
        ' find it.
        Dim bNewFile As Boolean = True
        If File.Exists(sFilePath) Then
            bNewFile = False
        End If

        ' Writes name, notice and tags into the document and saves it to the file name set above.
        evnobexReturns2 = SavePropertys(fendaNix, fmSaveParts.txbPartsName.Text.Trim, fmSaveParts.txbNotice.Text.Trim, fmSaveParts.dgvTag)
        If evnobexReturns2.Code <> 0 Then
            Return evnobexReturns2
        End If

        Dim sInDirectory As String = tvFolder.SelectedNode.Tag
        Dim sTargetDirectory As String = Path.GetDirectoryName(sFilePath)
        ' Saved into the folder already shown: a new file gets a row, an overwritten file has its
        ' row's document and texts replaced.
        If sInDirectory = sTargetDirectory Then
            Dim nRowIndex As Integer = 0
            Dim xmlElm As XmlElement = fendaNix.ElementRoot.SelectSingleNode("Spreadsheet[1]")
            Dim dgvr As DataGridViewRow = dgvParts.CurrentRow

            If bNewFile Then    ' 新規ファイルの場合
                dgvr = New DataGridViewRow
                dgvr.CreateCells(dgvParts)
                dgvr.Cells(0).Value = dgvParts.Rows.Count + 1
                dgvr.Cells(1).Value = xmlElm.GetAttribute("name")
                dgvr.Cells(2).Value = xmlElm.GetAttribute("notice")
                dgvr.Cells(3).Value = sFileName
                Dim cf As New cClipFile
                cf.FilePath = sFilePath
                cf.xmlDoc = fendaNix.xmlDocument
                dgvr.Tag = cf
                dgvParts.Rows.Add(dgvr)
                nRowIndex = dgvr.Index
            Else
                Dim bFound As Boolean = False
                ' The row whose path equals the overwritten file is found; if none matches,
                ' nothing is replaced and index 0 is returned.
                For Each dgvr In dgvParts.Rows
                    Dim cf As cClipFile = dgvr.Tag
                    If cf.FilePath = sFilePath Then
                        nRowIndex = dgvr.Index
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    Dim cf As New cClipFile
                    cf.FilePath = sFilePath
                    cf.xmlDoc = fendaNix.xmlDocument
                    dgvr.Tag = cf
                    dgvr.Cells(1).Value = xmlElm.GetAttribute("name")
                    dgvr.Cells(2).Value = xmlElm.GetAttribute("notice")
                End If
            End If
            evnobexReturns.Value = nRowIndex
            Return evnobexReturns
        Else
            ' Changing the selection raises AfterSelect, whose RefreshPartsList loads the target
            ' folder including the new file.
            Dim tns As TreeNode = SearchTvNode(tvFolder.Nodes(1), sTargetDirectory)
            tvFolder.SelectedNode = tns
            Return evnobexReturns
        End If

    End Function

    ' 部品として保存。
    Private Function SavePropertys(ByVal pFendaNixParts As fendaNix, ByVal sPartsName As String, ByVal sNotice As String, ByVal dgvTag As DataGridView) As evnobexReturns
        ' Edits the first Spreadsheet element in place and saves; each caller sets DefaultFileName
        ' on the fendaNix before calling.
        Dim xmlElmSpreadsheet As XmlElement = pFendaNixParts.ElementRoot.SelectSingleNode("Spreadsheet[1]")
        xmlElmSpreadsheet.SetAttribute("name", sPartsName)
        xmlElmSpreadsheet.SetAttribute("notice", sNotice)
        Dim xmlElmList As XmlNodeList = xmlElmSpreadsheet.SelectNodes("Tag")
        ' All old Tag children are removed so the dialog's tags replace rather than add to them:
        ' three old tags and two grid entries leave two Tag elements.
        For iOld As Integer = xmlElmList.Count - 1 To 0 Step -1
            xmlElmSpreadsheet.RemoveChild(xmlElmList(iOld))
        Next
        ' タグノードの作成。
        Dim nTagIndex As Integer = 0
        For Each dgvr As DataGridViewRow In dgvTag.Rows
            ' The grid's blank entry row is skipped, so it never becomes an empty Tag.
            If dgvr.IsNewRow = False Then
                pFendaNixParts.CreateElement(xmlElmSpreadsheet, "Tag")
                pFendaNixParts.AddAttribute("value", dgvr.Cells(0).Value)
                nTagIndex += 1
            End If
        Next
        pFendaNixParts.Save()
        ' The save's result is returned, and callers treat a nonzero code as failure.
        Return pFendaNixParts.Result
    End Function

    ''' <summary>
    ''' Builds a new part document whose root holds one Spreadsheet element with the clipboard's XML
    ''' Spreadsheet bytes, the preview PNG, empty name and notice, and a CELL_SIZE child with a ROW
    ''' per row and a COL per column.
    ''' </summary>
    Private Function CreateInnerXmlDoc() As evnobexReturns
        Dim evnobexReturns As New evnobexReturns
        evnobexReturns.Value = Nothing

        Dim bm As Bitmap = Clipboard.GetImage()
        ' When the clipboard offers no bitmap, cAddinUtility.ClipboardPng is tried before giving
        ' up.
        If bm Is Nothing Then bm = cAddinUtility.ClipboardPng()
        ' Code 100 means no picture could be obtained; no message is attached.
        If bm Is Nothing Then
            evnobexReturns.Code = 100
            Return evnobexReturns
        End If

        Dim iData As IDataObject = Clipboard.GetDataObject()

        ' Check for XML Spreadsheet data
        If Not iData.GetDataPresent("XML Spreadsheet") Then
            ' -1 lets callers stay silent when the clipboard content did not come from a cell
            ' range.
            evnobexReturns.Code = -1
            Return evnobexReturns
        End If

        Dim xmlNewItem As System.Xml.XmlElement = Nothing

        Dim ms As System.IO.MemoryStream
        ms = CType(iData.GetData("XML Spreadsheet"), System.IO.MemoryStream)
        ' Code 100 here means the format was announced but no stream was returned.
        If ms Is Nothing Then
            evnobexReturns.Code = 100
            Return evnobexReturns
        End If
        Dim sBase64 As String
        ' The raw clipboard bytes are stored unchanged as Base64 in the value attribute.
        sBase64 = Convert.ToBase64String(ms.ToArray())

        Dim fendaNix As New fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "Spreadsheet")
        fendaNix.AddAttribute("value", sBase64)
        ' xmlElmFocus is the Spreadsheet element just created, which the attributes below go onto.
        xmlNewItem = fendaNix.xmlElmFocus

        Dim msImage As New IO.MemoryStream
        bm.Save(msImage, Imaging.ImageFormat.Png)
        sBase64 = Convert.ToBase64String(msImage.ToArray())

        xmlNewItem.SetAttribute("image", sBase64)
        xmlNewItem.SetAttribute("name", "")
        xmlNewItem.SetAttribute("notice", "")

        ' シートの行数、列数、行高さ、列幅を記録。
        fendaNix.CreateElement(xmlNewItem, "CELL_SIZE")
        Dim celSize As XmlElement = fendaNix.xmlElmFocus

        Dim rngSelected As Excel.Range
        ' The current selection is read again; it must still be the range copied in FromClipBoard
        ' for the sizes to match the data.
        rngSelected = Globals.ThisAddIn.Application.Selection()

        Dim nRows As Integer = rngSelected.Rows.Count
        Dim nRow As Integer
        ' A 3-row by 2-column selection yields three ROW elements with heights followed by two COL
        ' elements with widths.
        For nRow = 1 To nRows
            fendaNix.CreateElement(celSize, "ROW")
            Dim xmlElmRow As XmlElement = fendaNix.xmlElmFocus
            fendaNix.AddAttribute("value", rngSelected.Rows(nRow).RowHeight)
        Next


        ' 列幅。
        Dim nColumns As Integer = rngSelected.Columns.Count
        Dim nColumn As Integer
        For nColumn = 1 To nColumns
            fendaNix.CreateElement(celSize, "COL")
            fendaNix.AddAttribute("value", rngSelected.Columns(nColumn).ColumnWidth)
        Next

        ' Value carries the whole fendaNix, not only its document, so callers can save it and read
        ' its root.
        evnobexReturns.Value = fendaNix
        Return evnobexReturns

    End Function

    Private Sub tsbtnShowWhiteBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnShowWhiteBoard.Click
        tvFolder.SelectedNode = tvFolder.Nodes(0)
    End Sub

    Private Sub tsbtnFavorit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnMyFolder.Click
        ' Selecting the node triggers AfterSelect, which loads that folder's parts.
        tvFolder.SelectedNode = m_tvNodeMyFolder
    End Sub

    Private Sub tsbSetClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSetClipboard.Click
        SetClipboardAndTable()
    End Sub

    ' 部品をシートにコピー。
    Private Sub dgvParts_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvParts.CellMouseDoubleClick
        ' Only a double-click on the No column copies the part, so the editable name and notice
        ' cells can still be edited by double-click.
        If e.ColumnIndex = 0 And e.RowIndex >= 0 Then
            SetClipboardAndTable()
        End If
    End Sub

    ' 部品をシートにコピー。
    Private Sub pbxImage1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxImage1.DoubleClick
        SetClipboardAndTable()
    End Sub

    Private Sub tsbtnTagEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnTagEdit.Click
        PropertyEdit()

    End Sub

    ''' <summary>
    ''' Opens the properties dialog for a folder part and writes the changed name, notice and tags
    ''' back into its file; whiteboard parts are excluded.
    ''' </summary>
    Private Sub PropertyEdit()
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Exit Sub
        End If

        If dgvParts.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If dgvParts.CurrentRow.Tag Is Nothing Then
            Exit Sub
        End If

        Dim cf As cClipFile = dgvParts.CurrentRow.Tag
        If cf.xmlDoc Is Nothing Then
            Exit Sub
        End If
        Dim fendaNix As New fendaNix(cf.xmlDoc)

        Dim fmSaveParats As New ExcelAddinRenroRen.CLEXfrmSaveParats
        fmSaveParats.Text = "プロパティ"
        ' The dialog is put in property mode: folder and file name are fixed, and only the
        ' properties can change.
        fmSaveParats.sFolder = Path.GetDirectoryName(cf.FilePath)
        fmSaveParats.btnFileNameSave.Visible = False
        fmSaveParats.txbFileName.ReadOnly = True
        fmSaveParats.txbFileName.Text() = cf.FilePath
        fmSaveParats.xmlDocParts = cf.xmlDoc
        ' Only Cancel aborts; any other dialog result goes on to save.
        If fmSaveParats.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            fmSaveParats.Dispose()
            Exit Sub
        End If
        fendaNix.DefaultFileName = fmSaveParats.txbFileName.Text

        ' The save result is not checked, so the grid is updated even if writing failed.
        SavePropertys(fendaNix, fmSaveParats.txbPartsName.Text.Trim, fmSaveParats.txbNotice.Text.Trim, fmSaveParats.dgvTag)
        ' Setting these cells raises CellValueChanged, which also writes name and notice into the
        ' row's document and saves the file again.
        dgvParts.CurrentRow.Cells(1).Value = fmSaveParats.txbPartsName.Text.Trim
        dgvParts.CurrentRow.Cells(2).Value = fmSaveParats.txbNotice.Text.Trim
    End Sub

    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        If m_bProduct = False Then
            MsgBox("この機能はプレイヤーでは使用できません。", MsgBoxStyle.Critical, "フォルダへの部品登録")
            Exit Sub
        End If
        SaveAsPartsFile()
    End Sub

    ''' <summary>
    ''' Moves the current whiteboard item into a .ssx file chosen in the dialog and removes it from
    ''' the whiteboard; it works only while the whiteboard is selected.
    ''' </summary>
    Private Sub SaveAsPartsFile()
        tsslMessage.Text = ""
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Exit Sub
        End If

        If dgvParts.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim xmlDoc As XmlDocument
        xmlDoc = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc

        Dim fmSaveParts As New ExcelAddinRenroRen.CLEXfrmSaveParats

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            fmSaveParts.sFolder = m_sRootFolder
        Else
            fmSaveParts.sFolder = tvFolder.SelectedNode.Tag()
        End If

        ' The dialog is prefilled with the row's current name and notice.
        fmSaveParts.txbPartsName.Text = dgvParts.CurrentRow().Cells(1).Value
        fmSaveParts.txbNotice.Text = dgvParts.CurrentRow().Cells(2).Value

        fmSaveParts.xmlDocParts = xmlDoc

        If fmSaveParts.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim sFilePath As String
        sFilePath = fmSaveParts.txbFileName.Text

        Dim fendaNix As New fendaNix(xmlDoc)
        fendaNix.DefaultFileName = sFilePath
        ' On failure the whiteboard item is kept and the fendaNix error is shown.
        If SavePropertys(fendaNix, fmSaveParts.txbPartsName.Text.Trim, fmSaveParts.txbNotice.Text.Trim, fmSaveParts.dgvTag).Code <> 0 Then
            MsgBox(fendaNix.Result.ErrorMessage, MsgBoxStyle.Critical, "シート部品ファイル保存")
            Exit Sub
        End If

        Dim nId As Integer
        nId = dgvParts.CurrentRow.Index()
        ' The row index is used as list index, which holds because whiteboard rows are built in
        ' list order.
        m_lstXmlDocMomentary.RemoveAt(nId)
        dgvParts.Rows.Remove(dgvParts.CurrentRow)

        ' An empty grid collapses the preview box to zero size.
        If dgvParts.RowCount = 0 Then
            pbxImage1.Width = 0
            pbxImage1.Height = 0
        Else
            dgvParts.Rows(0).Cells(0).Selected = True
        End If

        Dim sDirectoryName As String = Path.GetDirectoryName(sFilePath)
        ' If the target folder is in the tree it is selected and its list reloaded; otherwise the
        ' whiteboard stays shown.
        Dim tvn As TreeNode = SearchTvNode(tvFolder.Nodes(1), sDirectoryName)
        If tvn IsNot Nothing Then
            tvFolder.SelectedNode = tvn
        End If
        tsslMessage.Text = "ファイルとして保存しました。"
    End Sub

    Private Sub tsbtnSaveAsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSaveAsImage.Click
        SaveAsImageFile()
    End Sub

    ''' <summary>
    ''' Writes the current part's preview image to a PNG file chosen by the user, starting in the
    ''' data root.
    ''' </summary>
    Private Sub SaveAsImageFile()

        tsslMessage.Text = ""
        If dgvParts.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim sfd As New SaveFileDialog
        sfd.InitialDirectory = tvFolder.Nodes(1).Tag
        sfd.Filter = "PNGファイル(*.png)|*.png"
        sfd.Title = "画像ファイルとして保存"
        sfd.RestoreDirectory = True
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim xmlElm As XmlElement
            ' The first child of the root is the Spreadsheet element, whose image attribute holds
            ' the Base64 PNG.
            xmlElm = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc.DocumentElement.ChildNodes(0)
            Dim sBase64 As String
            sBase64 = xmlElm.GetAttribute("image")
            Dim byt As Byte()
            byt = Convert.FromBase64String(sBase64)
            Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(byt), True)
            img.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
            tsslMessage.Text = "画像ファイルとして保存しました。"
        End If
    End Sub

    ''' <summary>
    ''' Posts the current part's XML together with the share account to the share server and reports
    ''' the server's answer.
    ''' </summary>
    Private Sub ShareParts()
        Dim sParts As String = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc.OuterXml()
        ' The whole part document, including data and preview, is sent as one UTF-8 URL-encoded
        ' field.
        sParts = System.Web.HttpUtility.UrlEncode(sParts, System.Text.Encoding.UTF8)
        Dim sPostUrl As String = "http://www.valnotor.example/we/Office/SheetPartsAdd.aspx"
        Dim sPostXml As String = ""

        ' With no account the user is asked first; only Yes continues with an anonymous post, and
        ' the prompt is skipped when an account exists.
        If m_sShareWebAccount.Length = 0 AndAlso MsgBox("部品シェアWebのアカウントが設定されていません。" & vbCrLf & vbCrLf & "無記名登録しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "部品シェア") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Try
            Dim cli As New System.Net.WebClient

            Dim vvs As New System.Collections.Specialized.NameValueCollection
            vvs.Add("d", sParts)
            vvs.Add("u", m_sShareWebAccount)
            vvs.Add("p", m_sShareWebPassword)
            vvs.Add("dummy", "dummy")

            'サーバーにデータを送信し、また受信する
            Dim resByte As Byte() = cli.UploadValues(sPostUrl, vvs)
            cli.Dispose()

            sPostXml = System.Text.Encoding.UTF8().GetString(resByte)
        Catch ex As Exception
            MsgBox("部品シェアに失敗しました。" & vbCrLf & vbCrLf & "ネットワークエラー", MsgBoxStyle.Critical, "部品をシェア")
            Exit Sub
        End Try
        Dim xmlDoc As New XmlDocument
        ' No resolver is set, so the reply cannot make the parser fetch external resources.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(sPostXml)
        Dim xmlElm As XmlElement
        xmlElm = xmlDoc.DocumentElement.SelectSingleNode("STATUS")
        ' A STATUS value of "0" means success; any other value shows the ERROR_MESSAGE text from
        ' the reply.
        If xmlElm.GetAttribute("value") <> "0" Then
            xmlElm = xmlDoc.DocumentElement.SelectSingleNode("ERROR_MESSAGE")
            MsgBox("部品シェアに失敗しました。" & vbCrLf & vbCrLf & xmlElm.GetAttribute("value"), MsgBoxStyle.Critical, "部品をシェア")
            Exit Sub
        End If
        MsgBox("部品をシェアしました。", MsgBoxStyle.Information, "部品をシェア")
    End Sub

    Private Sub tsbtnFileCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFileCopy.Click
        ClipFile(CLIP_FILE_OPER_COPY)
    End Sub

    Private Sub tsbtnFileCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFileCut.Click
        ClipFile(CLIP_FILE_OPER_CUT)
    End Sub

    Private Sub tsbtnFilePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFilePaste.Click
        PasteClipFile()
    End Sub

    Private Sub tsbtnDeleteAutoShape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnDeleteAutoShape.Click
        RemoveParts()
    End Sub

    Private Sub tsbtnSearchOasx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSearchOasx.Click
        ' This window is hidden through the owner before the search window opens.
        DirectCast(Me.Owner, frmWeControl).Execute("WeClipExcel", "Hide")

        Dim fmSearchFile As New CLEXfrmSearchFile
        fmSearchFile.sDataFolder = m_sRootFolder
        ' The search form gets the same whiteboard list instance, so items it adds go straight
        ' into this form's whiteboard.
        fmSearchFile.lstXmlDocMomentary = m_lstXmlDocMomentary
        If tvFolder.SelectedNode IsNot Nothing AndAlso Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' Searching starts in the selected folder, or in the root when the whiteboard or
            ' nothing is selected.
            fmSearchFile.sDataFolder = tvFolder.SelectedNode.Tag()
        End If
        fmSearchFile.Show(Me)
        SetImage()
    End Sub

    Private Sub tsbtnRenewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnRenewFolder.Click
        RebuildFolderTree()
    End Sub

    ''' <summary>
    ''' Opens the paste form for the current part; at most one is open, and this window is hidden
    ''' while it is used.
    ''' </summary>
    Public Sub SetClipboardAndTable()
        tsslMessage.Text = ""
        If dgvParts.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If dgvParts.CurrentRow.Tag Is Nothing Then
            Exit Sub
        End If

        ' While a paste form is recorded, further requests are ignored until PasteToSheet is
        ' cleared.
        If Not (m_CLEXfrmPasteToSheet Is Nothing) Then
            Exit Sub
        End If

        DirectCast(Me.Owner, frmWeControl).Execute("WeClipExcel", "Hide")

        Dim xmlElm As XmlElement
        ' The paste form receives the Spreadsheet element itself, which holds the data, preview
        ' and cell sizes.
        xmlElm = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc.DocumentElement.ChildNodes(0)

        m_CLEXfrmPasteToSheet = New CLEXfrmPasteToSheet
        m_CLEXfrmPasteToSheet.xmlElmParts = xmlElm
        m_CLEXfrmPasteToSheet.Show(Me)
    End Sub


    Private Sub tvFolder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvFolder.AfterSelect
        ' Fires also for the programmatic selections used throughout this form, so every
        ' SelectedNode assignment reloads the grid.
        RefreshPartsList()
    End Sub

    ' ホワイトボードの更新。
    Public Sub SyncRefreshPartsList()
        ' Only a shown whiteboard is reloaded; the list is cleared first because RestoreWhiteBoard
        ' appends to it.
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      ' ホワイトボード選択の場合
            m_lstXmlDocMomentary.Clear()
            RestoreWhiteBoard()
            RefreshPartsList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for the selected node, from m_lstXmlDocMomentary for the whiteboard or
    ''' from the .ssx files of the folder, then selects the first row and shows its preview.
    ''' </summary>
    Private Sub RefreshPartsList()
        tsbtnTagEdit.Enabled = False
        tsbtnSave.Enabled = False
        tsbtnDeleteAutoShape.Enabled = False
        tsbtnSaveAsImage.Enabled = False
        tsbtnSetClipboard.Enabled = False


        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      ' ホワイトボード選択の場合
            If m_bProduct = True Then
                tsbtnSave.Enabled = True
            Else
                tsbtnSave.Enabled = False
            End If
        Else
            tsbtnSave.Enabled = False
        End If

        ' Clearing the columns discards the old rows, and the first InitToolButtons then sees an
        ' empty grid.
        SetColumns()
        InitToolButtons()

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      ' ホワイトボード選択の場合
            Dim nId As Integer = 1
            For Each xDoc As XmlDocument In m_lstXmlDocMomentary
                Dim xmlElm As XmlElement
                ' Whiteboard rows get an empty FilePath, which keeps file operations away from
                ' them.
                xmlElm = xDoc.DocumentElement.ChildNodes(0)

                Dim cf As New cClipFile
                cf.FilePath = ""
                cf.xmlDoc = xDoc

                Dim dgvr As New DataGridViewRow
                dgvr.CreateCells(dgvParts)
                dgvr.Cells(0).Value = nId
                dgvr.Cells(1).Value = xmlElm.GetAttribute("name")
                dgvr.Cells(2).Value = xmlElm.GetAttribute("notice")
                dgvr.Cells(3).Value = "ホワイトボード"
                dgvr.Tag = cf
                dgvParts.Rows.Add(dgvr)
                dgvParts.CommitEdit(DataGridViewDataErrorContexts.Commit)
                nId += 1
            Next
        Else
            Dim sFolder As String = tvFolder.SelectedNode.Tag
            Dim xmlElm As XmlElement
            Dim xmlDoc As XmlDocument
            Dim sFilePath As String
            Dim nId As Integer = 1

            ' Only the folder itself is listed, not its subfolders, and numbering counts only the
            ' files that load.
            For Each sFilePath In Directory.GetFiles(sFolder, "*.ssx")
                xmlDoc = New XmlDocument
                ' No resolver is set, so part files cannot make the parser fetch external
                ' resources.
                xmlDoc.XmlResolver = Nothing
                Try
                    xmlDoc.Load(sFilePath)
                Catch ex As XmlException
                    Continue For
                End Try
                xmlElm = xmlDoc.DocumentElement.ChildNodes(0)

                Dim cf As New cClipFile
                cf.FilePath = sFilePath
                cf.xmlDoc = xmlDoc

                Dim dgvr As New DataGridViewRow
                dgvr.CreateCells(dgvParts)
                dgvr.Cells(0).Value = nId
                dgvr.Cells(1).Value = xmlElm.GetAttribute("name")
                dgvr.Cells(2).Value = xmlElm.GetAttribute("notice")
                dgvr.Cells(3).Value = Path.GetFileName(sFilePath)
                dgvr.Tag = cf
                dgvParts.Rows.Add(dgvr)
                dgvParts.CommitEdit(DataGridViewDataErrorContexts.Commit)
                nId += 1
            Next
        End If

        ' Called again now that the rows exist, since several buttons depend on the row count.
        InitToolButtons()

        If dgvParts.RowCount > 0 Then
            dgvParts.Rows(0).Cells(0).Selected = True
            SetImage()
        Else
            pbxImage1.Image = Nothing
            pbxImage1.Refresh()
        End If
        ' Focus goes back to the tree, so its selection highlight stays visible.
        tvFolder.Focus()
    End Sub

    ''' <summary>
    ''' Returns the file-name cell of the first row whose column 3 equals sFileName, or Nothing; on
    ''' the whiteboard every row has the same label, so the first row matches.
    ''' </summary>
    Private Function SearchDgvParts(ByVal sFileName As String) As DataGridViewCell
        Dim Row As DataGridViewRow
        For Each Row In dgvParts.Rows
            If Row.Cells(3).Value = sFileName Then
                SearchDgvParts = Row.Cells(3)
                Exit Function
            End If
        Next
        SearchDgvParts = Nothing
    End Function

    ''' <summary>
    ''' Enables the toolbar from three inputs: product mode, whether the whiteboard is selected, and
    ''' whether the grid has rows; paste also depends on the clipboard at the time of the call.
    ''' </summary>
    Private Sub InitToolButtons()
        If m_bProduct = True Then
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                Dim nRows As Integer
                nRows = dgvParts.Rows.Count
                If nRows > 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = True
                    tsbtnTagEdit.Enabled = False
                    ' Saving a whiteboard item to a folder needs product mode and at least one
                    ' row.
                    tsbtnSave.Enabled = True
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    tsbtnFilePaste.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnFolderOperNew.Enabled = False
                    tsbtnFolderOperRename.Enabled = False
                    tsbtnFolderOperDelete.Enabled = False
                    tsbtnFolderMyFolderSetting.Enabled = False
                    tsbtnFolderOperLaunchExplorer.Enabled = False
                ElseIf nRows = 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = False
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    tsbtnFilePaste.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnFolderOperNew.Enabled = False
                    tsbtnFolderOperRename.Enabled = False
                    tsbtnFolderOperDelete.Enabled = False
                    tsbtnFolderMyFolderSetting.Enabled = False
                    tsbtnFolderOperLaunchExplorer.Enabled = False
                End If
            Else
                Dim nRows As Integer
                nRows = dgvParts.Rows.Count
                If nRows > 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = True
                    tsbtnTagEdit.Enabled = True
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnFileCopy.Enabled = True
                    tsbtnFileCut.Enabled = True
                    ' Paste is offered only while the clipboard holds this form's file payload.
                    If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                        tsbtnFilePaste.Enabled = False
                    Else
                        tsbtnFilePaste.Enabled = True
                    End If

                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnFolderOperNew.Enabled = True
                    tsbtnFolderOperRename.Enabled = True
                    tsbtnFolderOperDelete.Enabled = True
                    tsbtnFolderMyFolderSetting.Enabled = True
                    tsbtnFolderOperLaunchExplorer.Enabled = True
                ElseIf nRows = 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = False
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                        tsbtnFilePaste.Enabled = False
                    Else
                        tsbtnFilePaste.Enabled = True
                    End If

                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnFolderOperNew.Enabled = True
                    tsbtnFolderOperRename.Enabled = True
                    tsbtnFolderOperDelete.Enabled = True
                    tsbtnFolderMyFolderSetting.Enabled = True
                    tsbtnFolderOperLaunchExplorer.Enabled = True
                End If
            End If
        Else
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                Dim nRows As Integer
                nRows = dgvParts.Rows.Count
                If nRows > 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = True
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    tsbtnFilePaste.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnFolderOperNew.Enabled = False
                    tsbtnFolderOperRename.Enabled = False
                    tsbtnFolderOperDelete.Enabled = False
                    tsbtnFolderMyFolderSetting.Enabled = False
                    tsbtnFolderOperLaunchExplorer.Enabled = False
                ElseIf nRows = 0 Then
                    tsbtnFromClipboard.Enabled = True
                    tsbtnSetClipboard.Enabled = False
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    tsbtnFilePaste.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnFolderOperNew.Enabled = False
                    tsbtnFolderOperRename.Enabled = False
                    tsbtnFolderOperDelete.Enabled = False
                    tsbtnFolderMyFolderSetting.Enabled = False
                    tsbtnFolderOperLaunchExplorer.Enabled = False
                End If
            Else
                Dim nRows As Integer
                nRows = dgvParts.Rows.Count
                If nRows > 0 Then
                    ' In player mode parts cannot be captured into folders, though they can still
                    ' be used and managed.
                    tsbtnFromClipboard.Enabled = False
                    tsbtnSetClipboard.Enabled = True
                    tsbtnTagEdit.Enabled = True
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnFileCopy.Enabled = True
                    tsbtnFileCut.Enabled = True
                    If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                        tsbtnFilePaste.Enabled = False
                    Else
                        tsbtnFilePaste.Enabled = True
                    End If

                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnFolderOperNew.Enabled = True
                    tsbtnFolderOperRename.Enabled = True
                    tsbtnFolderOperDelete.Enabled = True
                    tsbtnFolderMyFolderSetting.Enabled = True
                    tsbtnFolderOperLaunchExplorer.Enabled = True
                ElseIf nRows = 0 Then
                    tsbtnFromClipboard.Enabled = False
                    tsbtnSetClipboard.Enabled = False
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                        tsbtnFilePaste.Enabled = False
                    Else
                        tsbtnFilePaste.Enabled = True
                    End If

                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnFolderOperNew.Enabled = True
                    tsbtnFolderOperRename.Enabled = True
                    tsbtnFolderOperDelete.Enabled = True
                    tsbtnFolderMyFolderSetting.Enabled = True
                    tsbtnFolderOperLaunchExplorer.Enabled = True
                End If
            End If
        End If

    End Sub


    Private Sub dgvParts_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvParts.CurrentCellChanged
        SetImage()
    End Sub

    ''' <summary>
    ''' Decodes the current part's preview and shows it, scaling it down when either side is over
    ''' 5000 pixels.
    ''' </summary>
    Private Sub SetImage()
        If dgvParts.CurrentRow IsNot Nothing AndAlso dgvParts.CurrentRow.Tag IsNot Nothing Then
            Dim xmlElm As XmlElement
            xmlElm = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc.DocumentElement.ChildNodes(0)
            Dim byt As Byte()
            byt = Convert.FromBase64String(xmlElm.GetAttribute("image"))
            Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(byt), True)

            Dim nWidth As Integer = img.Width
            Dim nHeight As Integer = img.Height
            Dim dblScale As Double = 1

            Dim nLimmit As Integer = 5000

            ' The longer side is scaled to 5000: 10000×2500 uses 0.5 and gives 5000×1250,
            ' 6000×8000 uses 0.625 and gives 3750×5000.
            If img.Width > nLimmit OrElse img.Height > nLimmit Then      ' 最大サイズ5000を超える場合。
                If img.Width > img.Height Then
                    dblScale = nLimmit / img.Width
                Else
                    dblScale = nLimmit / img.Height
                End If
                nWidth = CInt(img.Width * dblScale)
                nHeight = CInt(img.Height * dblScale)
                pbxImage1.Width = nWidth
                pbxImage1.Height = nHeight
                pbxImage1.SizeMode = PictureBoxSizeMode.Zoom
                pbxImage1.Image = img
            Else
                ' Images within the limit are shown at their own size, and the box grows to fit
                ' them.
                pbxImage1.SizeMode = PictureBoxSizeMode.AutoSize
                pbxImage1.Image = img
            End If

            pbxImage1.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' A right-click on the No column makes that row current and opens the part menu for it.
    ''' </summary>
    Private Sub dgvParts_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvParts.CellMouseClick
        tsslMessage.Text = ""
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.ColumnIndex = 0 And e.RowIndex >= 0 Then
                Dim cell As DataGridViewCell = dgvParts(0, e.RowIndex)
                dgvParts.CurrentCell = dgvParts(0, e.RowIndex)

                Dim cf As cClipFile = dgvParts.CurrentRow.Tag
                ' The menu opens for any whiteboard row, but for folder rows only when a document
                ' is attached.
                If tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse (cf IsNot Nothing AndAlso cf.xmlDoc IsNot Nothing) Then
                    Dim ptCursor As New Point
                    ptCursor = Cursor.Position
                    cmsImageOper.Show(ptCursor)
                End If
            End If
        End If
    End Sub

    Private Sub dgvParts_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvParts.MouseDown
        ' With no rows there is no cell to click, so the menu is opened from the grid itself.
        If dgvParts.Rows.Count <= 0 AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ptCursor As New Point
            ptCursor = Cursor.Position
            cmsImageOper.Show(ptCursor)
        End If
    End Sub


    ''' <summary>
    ''' Writes an edited name or notice into the row's part document; folder parts are saved to
    ''' their file at once.
    ''' </summary>
    Private Sub dgvParts_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvParts.CellValueChanged
        ' Rows without a cClipFile have nothing to write into.
        If dgvParts.Rows(e.RowIndex).Tag Is Nothing Then
            Exit Sub
        End If

        Dim cf As cClipFile = dgvParts.Rows(e.RowIndex).Tag
        Dim xmlDoc As XmlDocument = cf.xmlDoc

        Dim xmlElm As XmlElement
        xmlElm = xmlDoc.DocumentElement.ChildNodes(0)

        Select Case e.ColumnIndex
            Case 1 ' 部品名。
                xmlElm.SetAttribute("name", dgvParts.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

            Case 2 ' 説明。
                xmlElm.SetAttribute("notice", dgvParts.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

        End Select

        ' Mono raises CellValueChanged again on every CommitEdit, so only a pending edit is committed.
        If dgvParts.IsCurrentCellDirty Then dgvParts.CommitEdit(DataGridViewDataErrorContexts.Commit)

        ' Whiteboard edits stay in memory until the next SaveWhiteBoard, for example when the form
        ' closes.
        If Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Try
                xmlDoc.Save(cf.FilePath)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "データ保存")
            End Try
        End If
    End Sub

    Private Sub dgvParts_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvParts.UserDeletedRow
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      'ホワイトボード選択の場合
            ' The list entry is found by document reference, so the deleted row's own item is
            ' removed even if the list order differs.
            m_lstXmlDocMomentary.Remove(CType(e.Row.Tag, cClipFile).xmlDoc)
            SaveWhiteBoard()
            pbxImage1.Width = 0
            pbxImage1.Height = 0
            If dgvParts.RowCount > 0 Then
                dgvParts.Rows(0).Cells(0).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Delete key removes rows only on the whiteboard; folder parts are deleted through
    ''' RemoveParts, which asks first.
    ''' </summary>
    Private Sub dgvParts_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvParts.UserDeletingRow
        If tvFolder.SelectedNode Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        If Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then      'ホワイトボード選択の場合
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub dgvParts_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvParts.KeyDown
        If (e.Modifiers And Keys.Shift) = Keys.Shift Then
            m_bShift = True
        End If
    End Sub

    Private Sub dgvParts_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvParts.KeyUp
        m_bShift = False
    End Sub

    ' アウトオブフォーカス。
    Private Sub tvFolder_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFolder.LostFocus
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' The silver background marks the selected folder while the tree is unfocused; the
        ' original colour is kept for restoring.
        m_colorBackup = tvFolder.SelectedNode.BackColor
        tvFolder.SelectedNode.BackColor = Color.Silver
        m_tvNodeFocus = tvFolder.SelectedNode
    End Sub

    ' フォーカス復帰時。
    Private Sub tvFolder_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFolder.GotFocus
        ' Nothing to restore unless a node was shaded at the last focus loss.
        If m_tvNodeFocus Is Nothing Then
            Exit Sub
        End If

        m_tvNodeFocus.BackColor = m_colorBackup
        m_tvNodeFocus = Nothing
    End Sub

    ''' <summary>
    ''' Adds a node for a directory created below the data root and, after CreateFolder, selects it
    ''' and starts its rename.
    ''' </summary>
    Private Sub FileSystemWatcher1_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        If IsMyFolderElement(e.FullPath) = False Then
            Exit Sub
        End If

        Dim sTarget As String = ""
        ' The current folder selection is remembered before the tree changes, so it can be
        ' restored.
        If tvFolder.SelectedNode IsNot Nothing AndAlso Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            sTarget = tvFolder.SelectedNode.Tag
        End If

        Dim sDirectory As String = Path.GetDirectoryName(e.FullPath)
        Dim sFileName As String = Path.GetFileName(e.FullPath)
        ' The parent must already be in the tree; otherwise the event is ignored.
        Dim tns As TreeNode = SearchTvNode(tvFolder.Nodes(1), sDirectory)
        If tns Is Nothing Then
            Exit Sub
        End If

        ' Only the new node is added, without scanning its subfolders; a folder made by
        ' CreateFolder is empty anyway.
        Dim tn As New TreeNode(sFileName)
        tn.SelectedImageKey = "ordinary"
        tn.ImageKey = "ordinary"
        tn.Tag = e.FullPath
        tns.Nodes.Add(tn)
        Dim tnSelect As TreeNode
        ' Reselection happens only when a folder, not the whiteboard, was selected.
        If sTarget.Length <> 0 Then
            If m_CreatedFolder Is Nothing Then
                tnSelect = SearchTvNode(tvFolder.Nodes(1), sTarget)
                If tnSelect Is Nothing Then
                    tvFolder.SelectedNode = tvFolder.Nodes(1)
                Else
                    tvFolder.SelectedNode = tnSelect
                End If
            Else
                ' The pending folder is cleared before selecting it, and label editing starts so
                ' the user can name it at once.
                tnSelect = SearchTvNode(tvFolder.Nodes(1), m_CreatedFolder.FullName)
                m_CreatedFolder = Nothing
                tvFolder.SelectedNode = tnSelect
                tnSelect.BeginEdit()
            End If

            tsslMessage.Text = "フォルダが作成されました。"

        End If
    End Sub

    ''' <summary>
    ''' True when every path segment of the root matches the start of sCreatedFile: root C:\Data
    ''' accepts C:\Data\x but rejects C:\Data2\x, which a plain text prefix test would accept.
    ''' </summary>
    Private Function IsMyFolderElement(ByVal sCreatedFile As String) As Boolean
        Dim saRootFolder() As String = m_sRootFolder.Split(Path.DirectorySeparatorChar)
        Dim saCreated() As String = sCreatedFile.Split(Path.DirectorySeparatorChar)
        ' A path with fewer segments than the root cannot lie inside it; the root itself has equal
        ' segments and passes.
        If saRootFolder.Length > saCreated.Length Then
            Return False
        End If

        Dim nId As Integer
        For nId = 0 To saRootFolder.Length - 1
            If saRootFolder(nId) <> saCreated(nId) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Creates the first free default-named folder under the selected folder; the node appears
    ''' later through FileSystemWatcher1_Created.
    ''' </summary>
    Private Sub CreateFolder()
        Dim sParentFolder As String

        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then       ' ホワイトボードの場合
            Exit Sub
        End If

        If tvFolder.SelectedNode.Tag Is Nothing Then
            Exit Sub
        End If

        sParentFolder = tvFolder.SelectedNode.Tag
        Dim sFolder As String = ""
        Dim bFound As Boolean = False
        ' The first try has no suffix and later tries add " (n)", so if the plain name and " (2)"
        ' exist, " (3)" is created; after 10000 tries it gives up.
        For nId As Integer = 1 To 10000
            sFolder = sParentFolder & Path.DirectorySeparatorChar & "新しいフォルダー"
            If nId > 1 Then
                sFolder &= " (" & nId & ")"
            End If
            If Not Directory.Exists(sFolder) Then
                bFound = True
                Exit For
            End If
        Next
        If bFound = False Then
            MsgBox("仕様限界です。" & vbCrLf & "「新しいフォルダー」のサフィックス値は10000以内です。", MsgBoxStyle.Exclamation, "仕様限界")
            Exit Sub
        End If

        Try
            ' Stored for FileSystemWatcher1_Created, which uses it to select the new node and
            ' start its rename.
            m_CreatedFolder = Directory.CreateDirectory(sFolder)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the tree after a rename below the root and keeps the same folder selected,
    ''' following it to its new name; a rename of the root itself also updates the stored root.
    ''' </summary>
    Private Sub FileSystemWatcher1_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher1.Renamed
        ' The root's own rename arrives here because the watcher sits on its parent; FullPath is
        ' the new path.
        If e.OldFullPath = tvFolder.Nodes(1).Tag Then
            m_sRootFolder = e.FullPath
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
        End If

        If e.FullPath.Length < m_sRootFolder.Length Then
            Exit Sub
        End If

        ' A plain text prefix test; renames outside the root are ignored.
        If e.FullPath.Substring(0, m_sRootFolder.Length) <> m_sRootFolder Then
            Exit Sub
        End If

        Dim sTarget As String = ""
        If tvFolder.SelectedNode IsNot Nothing AndAlso Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            sTarget = tvFolder.SelectedNode.Tag
        End If
        RebuildFolderTree()

        If sTarget.Length = 0 Then
            Exit Sub
        End If

        ' If the selected folder is the one renamed, its new path is searched instead.
        If e.OldFullPath = sTarget Then
            sTarget = e.FullPath
        End If
        Dim tns As TreeNode = SearchTvNode(tvFolder.Nodes(1), sTarget)
        tvFolder.SelectedNode = tns

        tsslMessage.Text = "フォルダが変更されました。"

    End Sub

    ''' <summary>
    ''' Only starts the label edit; the folder is moved in tvFolder_AfterLabelEdit.
    ''' </summary>
    Private Sub RenameFolder()
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If
        tvFolder.SelectedNode.BeginEdit()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree after a directory under the root is deleted; deleting the root itself
    ''' switches the data root to the Personal folder.
    ''' </summary>
    Private Sub FileSystemWatcher1_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        If IsMyFolderElement(e.FullPath) = False Then
            Exit Sub
        End If

        ' The root's own deletion arrives here because the watcher sits on its parent.
        If e.FullPath = tvFolder.Nodes(1).Tag Then
            m_sRootFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
            ' After this fallback the watcher observes the Personal folder itself rather than its
            ' parent.
            FileSystemWatcher1.Path = m_sRootFolder
            RebuildFolderTree()

            If Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                tvFolder.SelectedNode = tvFolder.Nodes(1)
            End If
        Else
            Dim sTarget As String = ""
            If tvFolder.SelectedNode IsNot Nothing AndAlso Not tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                sTarget = tvFolder.SelectedNode.Tag
            End If
            RebuildFolderTree()

            If sTarget.Length = 0 Then
                Exit Sub
            End If

            ' If the selected folder vanished with the deletion, the root is selected instead.
            Dim tns As TreeNode = SearchTvNode(tvFolder.Nodes(1), sTarget)
            If tns Is Nothing Then
                tvFolder.SelectedNode = tvFolder.Nodes(1)
            Else
                tvFolder.SelectedNode = tns
            End If

            tsslMessage.Text = "フォルダが削除されました。"
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected folder with all its contents after confirmation; the root and the
    ''' whiteboard cannot be deleted, and the tree is updated by the Deleted watcher event.
    ''' </summary>
    Private Sub DeleteFolder()
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(1) Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Exit Sub
        End If

        If tvFolder.SelectedNode.Tag Is Nothing Then
            Exit Sub
        End If

        Dim sFolder As String = tvFolder.SelectedNode.Tag
        Dim sFolderName As String = Path.GetFileName(sFolder)
        If MsgBox(sFolderName & "を削除します。" & vbCrLf & _
                "フォルダに含まれる全てのファイルも削除されますが、よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "フォルダの削除") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim diFolderTarget As New DirectoryInfo(sFolder)
        Try
            ' Read-only flags are cleared first because a recursive delete fails on read-only
            ' entries.
            RemoveReadonlyAttribute(diFolderTarget)
            diFolderTarget.Delete(True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Clears the read-only flag on the folder, its files and, recursively, all subfolders.
    ''' </summary>
    Public Shared Sub RemoveReadonlyAttribute(ByVal dirInfo As DirectoryInfo)
        '読み取り専用属性がある時は、読み取り専用属性を解除する
        If (dirInfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            ' Setting Normal replaces every attribute, so hidden or archive flags are dropped
            ' along with read-only.
            dirInfo.Attributes = FileAttributes.Normal
        End If

        'ディレクトリ内のすべてのファイルの読み取り専用属性を解除する
        Dim fi As FileInfo
        For Each fi In dirInfo.GetFiles()
            If (fi.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                fi.Attributes = FileAttributes.Normal
            End If
        Next

        'ディレクトリ内のすべてのディレクトリに対して再帰的に読み取り専用属性を解除する
        Dim di As DirectoryInfo
        For Each di In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(di)
        Next
    End Sub

    Private Sub tvFolder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvFolder.MouseDown
        Dim nodeAt As TreeNode = tvFolder.GetNodeAt(e.X, e.Y)

        ' The folder menu opens only on the node already selected, since a right-click does not
        ' change the selection and the menu commands act on SelectedNode.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso _
            nodeAt IsNot Nothing AndAlso _
            nodeAt Is tvFolder.SelectedNode Then
            Dim ptCursor As New Point
            ptCursor = Cursor.Position
            cmsFolderOper.Show(ptCursor)
        End If
    End Sub

    ''' <summary>
    ''' On the whiteboard only capture stays enabled; on folders capture needs product mode and
    ''' paste needs the payload on the clipboard.
    ''' </summary>
    Private Sub cmsFolderOper_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsFolderOper.Opening
        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            tsmiFromClipboard2.Enabled = True
            tsmiFolderNew.Enabled = False
            tsmiFolderRename.Enabled = False
            tsmiFolderDelete.Enabled = False
            tsmiMyFolderSetting.Enabled = False
            tsmiFolderLaunch.Enabled = False
            tsmiFilePaste2.Enabled = False
        Else
            If m_bProduct Then
                tsmiFromClipboard2.Enabled = True
            Else
                tsmiFromClipboard2.Enabled = False
            End If
            tsmiFolderNew.Enabled = True
            tsmiFolderRename.Enabled = True
            tsmiFolderDelete.Enabled = True
            tsmiFolderLaunch.Enabled = True
            tsmiMyFolderSetting.Enabled = True
            If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                tsmiFilePaste2.Enabled = False
            Else
                tsmiFilePaste2.Enabled = True
            End If
        End If
    End Sub

    Private Sub tsmiFolderNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFolderNew.Click
        CreateFolder()
    End Sub

    Private Sub tsmiFolderRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFolderRename.Click
        RenameFolder()
    End Sub

    Private Sub tsmiFolderDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFolderDelete.Click
        DeleteFolder()
    End Sub

    Private Sub tsmiMyFolderSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMyFolderSetting.Click
        SetMyFolder()
    End Sub

    ''' <summary>
    ''' Makes the selected folder the My Folder target and stores its path in the settings; the
    ''' whiteboard and untagged nodes are rejected.
    ''' </summary>
    Private Sub SetMyFolder()
        tsslMessage.Text = ""
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            Exit Sub
        End If
        If tvFolder.SelectedNode.Tag Is Nothing Then
            Exit Sub
        End If

        m_tvNodeMyFolder = tvFolder.SelectedNode
        m_sMyFolder = m_tvNodeMyFolder.Tag
        p_SysSettings.SetValue("MyFolder", m_sMyFolder)
        p_SysSettings.Save()
        tsslMessage.Text = "マイフォルダーを設定しました。"
    End Sub


    Private Sub tsmiFolderLaunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFolderLaunch.Click
        LaunchFolder()
    End Sub


    Private Sub tsmiFromClipboard2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFromClipboard2.Click
        tsslMessage.Text = ""
        Dim sMessage As String
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim evnobexReturns As evnobexReturns
        evnobexReturns = FromClipBoard()
        If evnobexReturns.Code > 0 Then
            sMessage = evnobexReturns.ErrorMessage
            MsgBox(sMessage, MsgBoxStyle.Exclamation, "部品登録")
        End If
    End Sub


    ' ファイル：貼り付け。
    Private Sub tsmiFilePaste2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFilePaste2.Click
        PasteClipFile()
    End Sub

    Private Sub RebuildFolderTree()
        tvFolder.Nodes(1).Remove()
        AddNode(tvFolder.Nodes, m_sRootFolder)
        tvFolder.Nodes(1).Expand()
        SetMyFolderFromSettings()
    End Sub


    ' ツリーノードの検索。
    Private Function SearchTvNode(ByVal tvNodeParent As TreeNode, ByVal sFolderTarget As String) As TreeNode
        If tvNodeParent.Tag = sFolderTarget Then
            Return tvNodeParent
        End If

        Dim tnsSub As TreeNode
        For Each tnsChild As TreeNode In tvNodeParent.Nodes
            tnsSub = SearchTvNode(tnsChild, sFolderTarget)
            If tnsSub IsNot Nothing Then
                Return tnsSub
            End If
        Next

        Return Nothing
    End Function

    Private Sub tstsmiFolderNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderOperNew.Click
        CreateFolder()
    End Sub

    Private Sub tstsmiFolderRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderOperRename.Click
        RenameFolder()
    End Sub

    Private Sub tstsmiFolderDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderOperDelete.Click
        DeleteFolder()
    End Sub

    Private Sub tsbtnMyFolderSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderMyFolderSetting.Click
        SetMyFolder()
    End Sub

    Private Sub tstsmiFolderLaunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnFolderOperLaunchExplorer.Click
        LaunchFolder()
    End Sub

    ''' <summary>
    ''' Hands the selected folder's path to the shell to open it; any failure is shown as a message.
    ''' </summary>
    Private Sub LaunchFolder()
        If tvFolder.SelectedNode Is Nothing OrElse _
           tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse _
           tvFolder.SelectedNode.Tag Is Nothing Then
            Exit Sub
        End If

        Dim sTarget As String = tvFolder.SelectedNode.Tag
        Try
            System.Diagnostics.Process.Start(sTarget)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "フォルダ起動")
        End Try
    End Sub

    ' エクスプローラでフォルダ名を指定して編集完了時。
    Private Sub tvFolder_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvFolder.AfterLabelEdit
        ' Label is Nothing when the edit was cancelled or left unchanged, and then nothing
        ' happens.
        If e.Label IsNot Nothing Then
            ' The root and the whiteboard labels cannot be changed.
            If e.Node Is tvFolder.Nodes(1) OrElse e.Node Is tvFolder.Nodes(0) Then
                e.CancelEdit = True
                Exit Sub
            End If

            ' The new path is built from the parent's Tag: parent C:\Data with label Invoices
            ' gives C:\Data\Invoices.
            Dim sNewFolder As String = e.Node.Parent.Tag & Path.DirectorySeparatorChar & e.Label
            Dim ary() As Char = Path.GetInvalidFileNameChars()
            If e.Label.IndexOfAny(ary) >= 0 Then
                MsgBox("フォルダ名に使えない文字が使われています。", MsgBoxStyle.Critical, "フォルダ名異常")
                e.CancelEdit = True
                ' After an invalid name the edit is reopened so the user can correct it.
                e.Node.BeginEdit()
                Exit Sub
            End If

            If Directory.Exists(sNewFolder) Then
                MsgBox("同じフォルダ名が存在しています。", MsgBoxStyle.Critical, "フォルダ名重複")
                e.CancelEdit = True
                e.Node.BeginEdit()
                Exit Sub
            End If

            Dim sOldFolder As String = e.Node.Tag
            Try
                ' On success the node's Tag still holds the old path; the Renamed watcher event
                ' rebuilds the tree with the new paths.
                Directory.Move(sOldFolder, sNewFolder)
            Catch ex As Exception
                ' Cancelling restores the old label when the move fails.
                e.CancelEdit = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose a new data root, stores it, rebuilds the tree under it and moves the
    ''' watcher to its parent.
    ''' </summary>
    Private Sub tsbtnSettingsBaseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSettingsBaseFolder.Click
        Dim fbd As New FolderBrowserDialog
        fbd.Description = "フォルダを指定してください。"
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        fbd.SelectedPath = fbd.RootFolder
        fbd.ShowNewFolderButton = True
        If fbd.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' Drive roots such as "E:\" are refused because the watcher is set on the root's parent.
        If fbd.SelectedPath.Length = 3 AndAlso fbd.SelectedPath.Substring(1, 1) = ":" Then
            MsgBox("ドライブルートは指定できません。", MsgBoxStyle.Exclamation, "データルートフォルダ指定")
            Exit Sub
        End If

        m_sRootFolder = fbd.SelectedPath
        p_SysSettings.SetValue("DataFolder", m_sRootFolder)
        p_SysSettings.Save()
        ' Clears the grid before the old tree is dropped.
        SetColumns()

        tvFolder.Nodes(1).Remove()
        AddNode(tvFolder.Nodes, m_sRootFolder)
        tvFolder.Nodes(1).Expand()
        ' Selecting the new root raises AfterSelect, which loads its parts.
        tvFolder.SelectedNode = tvFolder.Nodes(1)

        ' Same derivation of the parent as in Load: "E:\Parts" gives "E:\".
        Dim nLastIndex As Integer = m_sRootFolder.LastIndexOf(Path.DirectorySeparatorChar)
        m_sWatchFolder = m_sRootFolder.Substring(0, nLastIndex)
        If m_sWatchFolder.Substring(m_sWatchFolder.Length - 1, 1) = ":" Then
            m_sWatchFolder += "\"
        End If

        FileSystemWatcher1.Path = m_sWatchFolder
    End Sub

    ''' <summary>
    ''' Enables the part menu from the row count, whiteboard selection and product mode; saving to a
    ''' folder is offered only for whiteboard items in product mode.
    ''' </summary>
    Private Sub cmsImageOper_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsImageOper.Opening

        If dgvParts.Rows.Count = 0 Then
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                tsmiFromClipboard.Enabled = True
                tsmiFilePaste.Enabled = False

            Else
                If m_bProduct = True Then
                    tsmiFromClipboard.Enabled = True
                Else
                    tsmiFromClipboard.Enabled = False
                End If
                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                    tsmiFilePaste.Enabled = False
                Else
                    tsmiFilePaste.Enabled = True
                End If
            End If
            tsmiTagEdit.Enabled = False
            tsmiCopyImage.Enabled = False
            tsmiPasteFromFile.Enabled = False
            tsmiFileCopy.Enabled = False
            tsmiFileCut.Enabled = False
            tsmiRemove.Enabled = False
            tsmiSaveParts.Enabled = False
            tsmiSaveImage.Enabled = False
        Else
            ' Its document is not checked here; for folder rows the menu is opened only when one
            ' is attached.
            Dim cf As cClipFile = dgvParts.CurrentRow.Tag
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                tsmiFromClipboard.Enabled = True
                tsmiTagEdit.Enabled = False
                tsmiCopyImage.Enabled = True
                tsmiPasteFromFile.Enabled = False
                tsmiFileCopy.Enabled = False
                tsmiFileCut.Enabled = False
                tsmiFilePaste.Enabled = False
                tsmiRemove.Enabled = True
                If m_bProduct = True Then
                    tsmiSaveParts.Enabled = True
                Else
                    tsmiSaveParts.Enabled = False
                End If
                tsmiSaveImage.Enabled = True
            Else
                If m_bProduct = True Then
                    tsmiFromClipboard.Enabled = True
                Else
                    tsmiFromClipboard.Enabled = False
                End If
                tsmiTagEdit.Enabled = True
                tsmiCopyImage.Enabled = True
                tsmiPasteFromFile.Enabled = True
                tsmiFileCopy.Enabled = True
                tsmiFileCut.Enabled = True
                If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
                    tsmiFilePaste.Enabled = False
                Else
                    tsmiFilePaste.Enabled = True
                End If
                tsmiRemove.Enabled = True
                tsmiSaveParts.Enabled = False
                tsmiSaveImage.Enabled = True
            End If
        End If

    End Sub

    Private Sub tsmiPasteFromClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFromClipboard.Click
        tsslMessage.Text = ""
        Dim sMessage As String
        If tvFolder.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim evnobexReturns As evnobexReturns
        evnobexReturns = FromClipBoard()
        If evnobexReturns.Code > 0 Then
            sMessage = evnobexReturns.ErrorMessage
            MsgBox(sMessage, MsgBoxStyle.Exclamation, "部品登録")
        End If
    End Sub

    ' シートにコピー。
    Private Sub tsmCopyImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCopyImage.Click
        SetClipboardAndTable()
    End Sub


    Private Sub tsmiTagEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTagEdit.Click
        PropertyEdit()
    End Sub

    ' ホワイトボード登録。
    Private Sub tsmiPasteFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPasteFromFile.Click
        tsslMessage.Text = ""
        ' The player limit of 20 also applies to items added from folders.
        If m_bProduct = False AndAlso m_lstXmlDocMomentary.Count >= 20 Then
            MsgBox("プレイヤーでのホワイトボードへの登録は20個までです。", MsgBoxStyle.Critical, "ホワイトボード登録")
            Exit Sub
        End If

        If dgvParts.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If dgvParts.CurrentRow.Tag Is Nothing Then
            Exit Sub
        End If

        Dim xmlDoc As XmlDocument
        ' The same XmlDocument object is added, so the folder row and the whiteboard entry share
        ' it until the folder is reloaded.
        xmlDoc = CType(dgvParts.CurrentRow.Tag, cClipFile).xmlDoc

        ' ホワイトボードに追加。
        m_lstXmlDocMomentary.Add(xmlDoc)
        SaveWhiteBoard()
        tsslMessage.Text = "ホワイトボードに追加しました。"
    End Sub

    Private Sub tsmiFileCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileCopy.Click
        ClipFile(CLIP_FILE_OPER_COPY)
    End Sub

    Private Sub tsmiFileCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileCut.Click
        ClipFile(CLIP_FILE_OPER_CUT)
    End Sub

    Private Sub tsmieFilePast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFilePaste.Click
        PasteClipFile()
    End Sub

    ' 部品の削除。
    Private Sub tsmiRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRemove.Click
        RemoveParts()
    End Sub


    Private Sub tsmiSaveParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveParts.Click
        If m_bProduct = False Then
            MsgBox("この機能はプレイヤーでは使用できません。", MsgBoxStyle.Critical, "フォルダへの部品登録")
            Exit Sub
        End If
        SaveAsPartsFile()
    End Sub

    Private Sub tsmiSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveImage.Click
        SaveAsImageFile()
    End Sub


    ''' <summary>
    ''' Puts a small XML payload naming the current part's file and the operation onto the clipboard
    ''' under this form's own format; the file is touched only by PasteClipFile.
    ''' </summary>
    Private Sub ClipFile(ByVal sOper As String)
        If dgvParts.CurrentCell Is Nothing Then
            Exit Sub
        End If

        Dim cf As cClipFile = dgvParts.CurrentRow.Tag

        Dim fendaNix As New fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "DATA")
        ' Whiteboard rows have an empty path here, but their copy and cut commands are disabled.
        fendaNix.AddAttribute("file", cf.FilePath)
        fendaNix.AddAttribute("oper", sOper)
        Dim sData As String = fendaNix.xmlDocument.OuterXml

        Dim iData As New DataObject
        iData.SetData(CLIPBOARD_ITEM_NAME, sData)
        ' True keeps the data on the clipboard after this application exits.
        Clipboard.SetDataObject(iData, True)
        tsbtnFilePaste.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies or moves the file named in the clipboard payload into the selected folder and reloads
    ''' the list.
    ''' </summary>
    Private Sub PasteClipFile()
        tsslMessage.Text = ""
        If Not Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) Then
            tsslMessage.Text = "クリップボードにデータがありません。"
            Exit Sub
        End If

        If tvFolder.SelectedNode Is Nothing Then
            tsslMessage.Text = "フォルダが選択されていません。"
            Exit Sub
        End If

        Dim sXml As String = Clipboard.GetData(CLIPBOARD_ITEM_NAME)
        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(sXml)
        ' Clearing here makes every payload usable for a single paste, and also when a later check
        ' stops the paste.
        Clipboard.Clear()

        Dim xmlElm As XmlElement
        xmlElm = xmlDoc.DocumentElement.SelectSingleNode("DATA")
        Dim sOper As String = xmlElm.GetAttribute("oper")
        Dim sFileSource As String = xmlElm.GetAttribute("file")
        ' Target is the selected folder plus the source file name: C:\A\p.ssx pasted into C:\B
        ' becomes C:\B\p.ssx.
        Dim sFileTarget As String = tvFolder.SelectedNode.Tag & Path.DirectorySeparatorChar & Path.GetFileName(sFileSource)

        If sFileSource = sFileTarget Then
            tsslMessage.Text = "同じフォルダにはコピーできません。"
            Exit Sub
        End If

        If File.Exists(sFileTarget) Then
            If MsgBox("コピー先に同じファイル名があります。" & vbCrLf & vbCrLf & "上書きしますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "上書き確認") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        Try
            ' An existing target is overwritten, since the user has agreed above.
            File.Copy(sFileSource, sFileTarget, True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End Try
        If sOper = CLIP_FILE_OPER_CUT Then
            ' The source is deleted only after the copy succeeded, so a failed cut leaves it in
            ' place.
            File.Delete(sFileSource)
        End If

        tsbtnSetClipboard.Enabled = True
        tsbtnTagEdit.Enabled = True
        tsbtnSaveAsImage.Enabled = True
        tsbtnFileCopy.Enabled = True
        tsbtnFileCut.Enabled = True
        tsbtnFilePaste.Enabled = False
        tsbtnDeleteAutoShape.Enabled = True

        RefreshPartsList()
    End Sub

    ''' <summary>
    ''' Removes the current part: from the whiteboard list and file, or, after confirmation, its
    ''' .ssx file from disk; then renumbers the rows.
    ''' </summary>
    Private Sub RemoveParts()
        If tvFolder.SelectedNode Is Nothing OrElse _
            dgvParts.CurrentCell Is Nothing Then
            Exit Sub
        End If

        Dim cf As cClipFile = dgvParts.CurrentRow.Tag
        If cf.xmlDoc Is Nothing Then
            Exit Sub
        End If

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' Removal is by document reference, so the matching entry goes even if the list order
            ' differs.
            m_lstXmlDocMomentary.Remove(cf.xmlDoc)
        Else
            If MsgBox("Excel部品ファイルを削除します。" & vbCrLf & _
                       "よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "シート部品削除") = MsgBoxResult.No Then
                Exit Sub
            End If

            If File.Exists(cf.FilePath) Then
                File.Delete(cf.FilePath)
            End If
        End If
        dgvParts.Rows.Remove(dgvParts.CurrentRow)
        If dgvParts.CurrentRow IsNot Nothing Then
            dgvParts.CurrentRow.Cells(0).Selected = True
        Else
            pbxImage1.Image = Nothing
        End If

        ' Renumbering keeps No 1-based and gapless: deleting row 2 of 4 leaves 1, 2, 3.
        Dim max As Integer = dgvParts.Rows.Count - 1
        For i As Integer = 0 To max
            dgvParts.Rows(i).Cells(0).Value = i + 1
        Next
        InitToolButtons()

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            ' Only whiteboard removals change the whiteboard file.
            SaveWhiteBoard()
        End If
    End Sub


    ' アクティブ化。
    Private Sub tsmiSettingsActivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSettingsActivation.Click
        Activation(False)
    End Sub

    ' 試用。
    Private Sub tsmiSettingsTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSettingsTrial.Click
        Activation(True)
    End Sub

    ''' <summary>
    ''' Opens the product-key dialog in trial or activation mode with the keys, settings and
    ''' registry location it needs, and applies the result when it reports a successful activation.
    ''' </summary>
    Private Sub Activation(ByVal bTrial As Boolean)
        Dim fmActivationProductKey As New ExcelAddinRenroRen.CLEXfrmActivationProductKey
        fmActivationProductKey.sTrialProductKey = SETTINGS_TRIAL_PRODUCT_KEY
        fmActivationProductKey.sRegistryKey = REGISTRY_ACTIVATE_KEY
        fmActivationProductKey.sRegistryValue = REGISTRY_ACTIVATE_VALUE
        fmActivationProductKey.sAuthURL = "http://valnotor.example/activation/productactivation.aspx"
        fmActivationProductKey.sServerEncryptKey = m_sServerPassword
        fmActivationProductKey.sServerEncryptSalt = m_sServerSalt
        fmActivationProductKey.sSettingsEncryptKey = m_sPassword
        fmActivationProductKey.sSettingsEncryptSalt = m_sSalt
        fmActivationProductKey.SysSettings = p_SysSettings
        fmActivationProductKey.sUserCode = "skb"
        fmActivationProductKey.sApplicationCode = m_sProductKeyCode
        fmActivationProductKey.bProduct = m_bProduct
        fmActivationProductKey.dSettingExpiredDate = m_dExpiredDate
        ' Trial mode disables key entry and OK and allows only the trial button; activation mode
        ' does the reverse.
        If bTrial Then
            fmActivationProductKey.Text = "試用"
            fmActivationProductKey.txbProductKey.Enabled = False
            fmActivationProductKey.btnOK.Enabled = False
            fmActivationProductKey.btnTrial.Enabled = True
        Else
            fmActivationProductKey.Text() = "アクティブ化"
            fmActivationProductKey.txbProductKey.Enabled = True
            fmActivationProductKey.btnOK.Enabled = True
            fmActivationProductKey.btnTrial.Enabled = False
        End If
        fmActivationProductKey.ShowDialog()
        ' On success the form switches to product mode with the expiry the server returned.
        If fmActivationProductKey.bActivation Then
            m_bProduct = True
            m_dExpiredDate = fmActivationProductKey.dServerExpiredDate

            ' The registry value is read again so ActivateItems sees the current trial or full
            ' state; a failed read leaves -1.
            Dim nRegValue As Integer = -1
            Try
                Dim ope As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
                Dim key As RegistryKey = ope.OpenSubKey(REGISTRY_ACTIVATE_KEY)
                nRegValue = key.GetValue(REGISTRY_ACTIVATE_VALUE, -1)
                key.Close()
                ope.Close()
            Catch ex As Exception
            End Try

            ActivateItems(m_bProduct, nRegValue, m_dExpiredDate)
        End If
        fmActivationProductKey.Dispose()
    End Sub

    Private Sub tsbtnSettingsAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSettingsAbout.Click
        Dim fmAbout As New CLEXfrmAbout
        fmAbout.ShowDialog(Me)
        fmAbout.Dispose()
    End Sub
End Class
