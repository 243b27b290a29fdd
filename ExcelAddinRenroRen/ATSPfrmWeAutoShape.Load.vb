' Runs the auto-shape form's load and close steps. Load resets state, reads the activation value
' from the registry and the encrypted "Products" setting, and decides whether full-product
' features are enabled. It then sets the data folder, font list, folder watcher and image grid,
' and adds the whiteboard tree node whose Tag is the list that RestoreWhiteBoard fills. On
' closing, SaveWhiteBoard writes that same list back as one encrypted file, and the owner form is
' told to drop its reference.
Imports System.Xml
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Win32

Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These write-only setters feed fields that Load and SaveWhiteBoard read, so they must be set
    ''' before the form is shown; later values do not change what Load already decided.
    ''' </summary>
    Public WriteOnly Property Password() As String
        Set(value As String)
            m_sPassword = value
        End Set
    End Property

    Public WriteOnly Property Salt() As String
        Set(value As String)
            m_sSalt = value
        End Set
    End Property

    Public WriteOnly Property ServerPassword() As String
        Set(value As String)
            m_sServerPassword = value
        End Set
    End Property

    Public WriteOnly Property ServerSalt() As String
        Set(value As String)
            m_sServerSalt = value
        End Set
    End Property

    Public WriteOnly Property ProductKeyCode() As String
        Set(value As String)
            m_sProductKeyCode = value
        End Set
    End Property

    Public WriteOnly Property DataPath() As String
        Set(value As String)
            m_sDataPath = value
        End Set
    End Property

    Public WriteOnly Property WhiteBoardFile() As String
        Set(value As String)
            m_sWhiteboardFile = value
        End Set
    End Property

    Public Property PasteToSheet() As ATSPfrmPasteToSheet
        Set(value As ATSPfrmPasteToSheet)
            m_ATSPfrmPasteToSheet = value
        End Set
        Get
            Return m_ATSPfrmPasteToSheet
        End Get
    End Property

#Region " Closing "

    ''' <summary>
    ''' The whiteboard is saved before the owner is notified; the Owner must be a frmWeControl, or
    ''' the CType cast throws.
    ''' </summary>
    Private Sub frmWeAutoShape_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        SaveWhiteBoard()

        ' 呼び出し元Formに対し、未登録状態にする.
        CType(Me.Owner, frmWeControl).AutoShapeClearReferer()

    End Sub

    ''' <summary>
    ''' Builds one XML document holding an element for each entry in the whiteboard list, in list
    ''' order, then encrypts it and writes it to the whiteboard file.
    ''' </summary>
    Private Sub SaveWhiteBoard()
        Dim whiteBoardXml As New evnobex.fendaNix()
        Dim xmlDoc As XmlDocument
        Dim recNode As XmlElement

        Dim xmlNodeTemp As XmlElement
        Dim iLoopCount As Integer

        For iLoopCount = 0 To m_lstXmlDocMomentary.Count - 1

            xmlDoc = m_lstXmlDocMomentary(iLoopCount).xmlDocAutoShape

            If xmlDoc Is Nothing Then
                ' An entry with no document still gets an element of the same name, carrying
                ' disable="True".
                whiteBoardXml.CreateElement(whiteBoardXml.ElementRoot, REGISTRY_ACTIVATE_VALUE)
                whiteBoardXml.AddAttribute("disable", "True")
            Else
                recNode = CType(xmlDoc.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE), XmlElement)
                ' The node belongs to another XmlDocument, so it is deep-imported before
                ' AppendChild, which would reject a foreign node.
                xmlNodeTemp = CType(whiteBoardXml.xmlDocument.ImportNode(recNode, True), XmlElement)
                whiteBoardXml.ElementRoot.AppendChild(xmlNodeTemp)
            End If
        Next

        ' ホワイトボードのXMLをファイルに書き出す.
        Dim content As String = whiteBoardXml.xmlDocument.OuterXml

        Dim cryptor3DES As evnobex.ICryptor = New evnobex.welleTra3DES(m_sPassword, 192, 64, m_sSalt)
        cryptor3DES.Encrypt(content)
        ' Nothing is written unless encryption reports success, so a failed encryption leaves the
        ' previous file in place.
        If cryptor3DES.Result.Code = evnobex.evnobexReturns.CODE_SUCCESS Then
            Try
                ' False overwrites the file, and the Base64 text is written as shift_jis; write
                ' errors are swallowed so closing is never blocked.
                Using sw As New StreamWriter(m_sWhiteboardFile, False, System.Text.Encoding.GetEncoding("shift_jis"))
                    sw.Write(cryptor3DES.EncryptedSourceBase64)
                    sw.Close()
                End Using
            Catch ex As Exception
                ' - pass -
            End Try
        End If

    End Sub
#End Region

#Region " Load "

    Private Sub frmWeAutoShape_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Flags are reset on each load, because the checks below only ever set m_bProduct to True.
        m_bProduct = False
        m_bMouseRight = False
        m_CreatedFolder = Nothing
        m_ATSPfrmPasteToSheet = Nothing

        If Not System.IO.Directory.Exists(m_sDataPath) Then
            System.IO.Directory.CreateDirectory(m_sDataPath)
        End If

        ' ShapeProductファイル
        m_sSysSettingsFile = m_sDataPath & "\SystemSettingsAutoShape.xml"

        ' レジストリからActivate状態を取得し、グロバール変数にRegistryValueとして保存
        Dim RegValue As Integer = -1
        ' Reads the 64-bit view of the current-user hive. A missing key makes RegKey2 Nothing and
        ' the call throws, while a missing value returns the -1 default; both leave RegValue at
        ' -1.
        Try
            Dim RegKey As RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                                            Microsoft.Win32.RegistryHive.CurrentUser, _
                                            Microsoft.Win32.RegistryView.Registry64)
            Dim RegKey2 As RegistryKey = RegKey.OpenSubKey(REGISTRY_ACTIVATE_KEY)
            RegValue = CInt(RegKey2.GetValue(REGISTRY_ACTIVATE_VALUE, -1))
            RegKey2.Close()
            RegKey.Close()
        Catch ex As Exception
            ' - pass -
        End Try

        ' Activate on Local
        Dim oActivation As cActivation

        m_bProduct = False
        ' A past baseline date means that, unless decryption supplies another, the expiry check
        ' below cannot pass.
        m_dExpiredDate = CDate("2000/01/01")

        If Not IO.File.Exists(m_sSysSettingsFile) Then
            InitSystemSettingsFile()
        End If

        oActivation = New cActivation(m_sPassword)

        p_SysSettings = New evnobex.evnobexSettings(m_sSysSettingsFile)
        Dim WeAutoShapeInfo As String = p_SysSettings.GetValue("Products")

        ' Products is treated as licensed only if it decrypts, its stored volume serial equals
        ' this machine's, and its product key is non-empty.
        If oActivation.DecryptSettingData(WeAutoShapeInfo, m_sPassword, m_sSalt).Code = evnobex.evnobexReturns.CODE_SUCCESS Then

            ' Activate
            Dim sOSVolumeSerial As String = oActivation.GetOSVolumeSerial()

            m_dExpiredDate = oActivation.dSettingExpiredDate

            If oActivation.sSettingOSVolumeSerial = sOSVolumeSerial AndAlso _
                oActivation.sSettingProductKey.Length > 0 Then
                ' The Product has been activated.
                If RegValue <> -1 Then
                    ' Either value 0 or 1 passes when the stored expiry is today or later, because
                    ' >= counts the expiry day itself; any other registry value leaves m_bProduct
                    ' False.
                    Select Case RegValue
                        Case 0, 1
                            ' - Value(0) Trial / Value(1) -
                            If m_dExpiredDate >= Today Then
                                m_bProduct = True
                            End If
                    End Select
                Else
                    ' Init registry settings.
                    InitSystemSettingsFile()
                End If
            End If
        End If

        ActivateItems(m_bProduct, RegValue, m_dExpiredDate)

        ' The settings object is re-created so that DataFolder is read from the file as it stands
        ' after any InitSystemSettingsFile call above.
        p_SysSettings = New evnobex.evnobexSettings(m_sSysSettingsFile)

        m_sRootFolder = p_SysSettings.GetValue("DataFolder")

        ' An empty or vanished data folder falls back to My Documents, and the fallback is saved
        ' so the next load uses it.
        If m_sRootFolder.Length = 0 OrElse Not System.IO.Directory.Exists(m_sRootFolder) Then
            m_sRootFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
        End If

        m_tvNodeFocus = Nothing

        Dim fontFile As String = m_sDataPath & "\Font.xml"

        ' A missing Font.xml is created from an empty fendaNix document; if that save fails the
        ' whole application exits, since the font list below depends on the file.
        If Not IO.File.Exists(fontFile) Then
            Dim myFont As New evnobex.fendaNix
            myFont.Save(fontFile)
            If myFont.Result.Code <> evnobex.evnobexReturns.CODE_SUCCESS Then
                MsgBox(myFont.Result.ErrorMessage, MsgBoxStyle.Critical, "初期化")
                Application.Exit()
                Exit Sub
            End If
        End If

        p_fendaNixFont = New evnobex.fendaNix
        p_fendaNixFont.DefaultFileName = fontFile
        p_fendaNixFont.Load(fontFile)

        Dim fonts As XmlNodeList
        ' Each Font element under the root adds its name attribute to the font combo box.
        fonts = p_fendaNixFont.ElementRoot.SelectNodes("Font")
        For Each font As XmlElement In fonts
            tscbxFont.Items.Add(font.GetAttribute("name"))
        Next

        ' The parent of the root folder is watched. For example, "C:\Shapes\Parts" gives
        ' "C:\Shapes", and "D:\Shapes" gives "D:", which becomes "D:\" because "D:" alone is
        ' drive-relative. The root folder must contain a separator (a slash under Mono).
        Dim iLastPos As Integer = m_sRootFolder.LastIndexOfAny("\/".ToCharArray())
        m_sWatchFolder = m_sRootFolder.Substring(0, iLastPos)
        If m_sWatchFolder.Substring(m_sWatchFolder.Length - 1, 1) = ":" Then
            m_sWatchFolder &= "\"
        End If

        ' An empty Filter matches every name, and only directory-name changes are reported, across
        ' the whole tree below the watch folder.
        Me.FileSystemWatcher1.Path = m_sWatchFolder
        Me.FileSystemWatcher1.Filter = ""
        Me.FileSystemWatcher1.IncludeSubdirectories = True
        Me.FileSystemWatcher1.NotifyFilter = System.IO.NotifyFilters.DirectoryName
        Me.FileSystemWatcher1.EnableRaisingEvents = True

        SetColumns()
        dgvImage.RowTemplate.Height = 64
        dgvImage.ColumnHeadersVisible = False
        dgvImage.RowHeadersVisible = False
        dgvImage.RowHeadersWidth = 30
        dgvImage.AllowUserToResizeColumns = False
        dgvImage.AllowUserToResizeRows = False

        ' ホワイトボードLoad
        Dim whiteboard As New TreeNode("ホワイトボード")
        whiteboard.ImageKey = "whiteboard"
        whiteboard.SelectedImageKey = "whiteboard"
        m_lstXmlDocMomentary = New List(Of cAutoShapeInfo)
        whiteboard.Tag = m_lstXmlDocMomentary
        tvFolder.Nodes.Add(whiteboard)

        RestoreWhiteBoard()

        cAddinUtility.LocateCenter(Me)

    End Sub

    ''' <summary>
    ''' Without a product, only the player title is set and the save and tag-edit buttons are left
    ''' in their designer state. Value 0 shows the trial expiry in the title as yyyy/MM/dd and hides
    ''' the trial menu item, and value 1 hides both the trial and activation items.
    ''' </summary>
    Private Sub ActivateItems(ByVal bProduct As Boolean, ByVal nRegValue As Integer, ByVal dExpiredDate As DateTime)
        If bProduct = False Then
            Me.Text = "Excel図形部品管理 - プレイヤー"
            Exit Sub
        End If

        tsbtnSave.Enabled = True
        tsbtnFolderTagEdit.Enabled = True

        Select Case nRegValue
            Case 0
                tsmiSettingsTrial.Visible = False
                Me.Text = "Excel図形部品管理 - 試用中(" & dExpiredDate.ToString("yyyy/MM/dd") & "まで)"
            Case 1
                tsmiSettingsActivation.Visible = False
                tsmiSettingsTrial.Visible = False
                Me.Text = "Excel図形部品管理"
        End Select
    End Sub

#End Region

End Class
