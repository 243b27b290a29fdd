Imports System.Globalization
Imports System.Runtime.InteropServices
Imports evnobex

''' <summary>
''' Product key activation: the encrypted "Products" settings record and the request to the
''' licence server.
''' The settings record is welleTra3DES(key, 192, 64, salt) over the XML text
''' &lt;Products&gt;&lt;ProductKey/&gt;&lt;OSVolumeSerial/&gt;&lt;ExpiredDate&gt;yyyy/MM/dd&lt;/ExpiredDate&gt;&lt;/Products&gt;,
''' stored as its Base64 form.
''' The server request is the XML text
''' &lt;DOC&gt;&lt;Mode/&gt;&lt;UserCode/&gt;&lt;ProductKey/&gt;&lt;OSVolumeSerial/&gt;&lt;/DOC&gt;, encrypted with the
''' server key given to New (the key is its own salt), posted as the form field "data".
''' The server answers plain XML:
''' &lt;DOC&gt;&lt;Result code="0" message=""/&gt;&lt;ExpiredDate&gt;yyyy/MM/dd&lt;/ExpiredDate&gt;&lt;KeyKind&gt;Common|Individual&lt;/KeyKind&gt;&lt;ActivationTimes&gt;n&lt;/ActivationTimes&gt;&lt;/DOC&gt;,
''' or a refusal &lt;DOC&gt;&lt;Result code="1" message="reason"/&gt;&lt;/DOC&gt;.
''' </summary>
Public Class cActivation

    Private Const DATE_FORMAT As String = "yyyy/MM/dd"

    Private m_sServerEncryptKey As String

    Private m_sProductKey As String
    Private m_sAuthURL As String

    Private m_sSettingProductKey As String
    Private m_sSettingOSVolumeSerial As String
    Private m_dSettingExpiredDate As Date

    Private m_dServerExpiredDate As Date
    Private m_sServerKeyKind As String
    Private m_nServerActivationTimes As Integer

    Private Declare Auto Function GetVolumeInformation Lib "kernel32.dll" (
        ByVal lpRootPathName As String,
        ByVal lpVolumeNameBuffer As System.Text.StringBuilder,
        ByVal nVolumeNameSize As Integer,
        ByRef lpVolumeSerialNumber As UInteger,
        ByRef lpMaximumComponentLength As UInteger,
        ByRef lpFileSystemFlags As UInteger,
        ByVal lpFileSystemNameBuffer As System.Text.StringBuilder,
        ByVal nFileSystemNameSize As Integer) As Boolean

    Public Sub New(ByVal sServerEncryptKey As String)
        m_sServerEncryptKey = sServerEncryptKey
        m_sProductKey = ""
        m_sAuthURL = ""
        m_sSettingProductKey = ""
        m_sSettingOSVolumeSerial = ""
        m_dSettingExpiredDate = Date.MinValue
        m_dServerExpiredDate = Date.MinValue
        m_sServerKeyKind = ""
        m_nServerActivationTimes = 0
    End Sub

    Public WriteOnly Property sProductKey() As String
        Set(ByVal value As String)
            m_sProductKey = value
        End Set
    End Property
    Public WriteOnly Property sAuthURL() As String
        Set(ByVal value As String)
            m_sAuthURL = value
        End Set
    End Property
    Public ReadOnly Property sSettingProductKey() As String
        Get
            Return m_sSettingProductKey
        End Get
    End Property
    Public ReadOnly Property sSettingOSVolumeSerial() As String
        Get
            Return m_sSettingOSVolumeSerial
        End Get
    End Property
    Public ReadOnly Property dSettingExpiredDate() As Date
        Get
            Return m_dSettingExpiredDate
        End Get
    End Property
    Public ReadOnly Property dServerExpiredDate() As Date
        Get
            Return m_dServerExpiredDate
        End Get
    End Property
    Public ReadOnly Property sServerKeyKind() As String
        Get
            Return m_sServerKeyKind
        End Get
    End Property
    Public ReadOnly Property nServerActivationTimes() As Integer
        Get
            Return m_nServerActivationTimes
        End Get
    End Property

    ''' <summary>
    ''' Decrypts the "Products" record. On Code 0 the three sSetting*/dSetting* values are filled;
    ''' on any failure (empty text, bad Base64, wrong key or salt, a record that is not the
    ''' expected XML) they keep their empty values and the Code is 1.
    ''' </summary>
    Public Function DecryptSettingData(ByVal sEncryptedBase64 As String, ByVal sKey As String, ByVal sSalt As String) As evnobexReturns
        Dim rtn As New evnobexReturns

        If String.IsNullOrEmpty(sEncryptedBase64) Then
            rtn.Code = 1
            rtn.AddErrorMessage("プロダクト情報がありません。")
            Return rtn
        End If

        Try
            Dim cry As ICryptor = New welleTra3DES(sKey, 192, 64, sSalt)
            cry.Decrypt(sEncryptedBase64)
            If cry.Result.Code <> 0 Then
                rtn.CopyFrom(cry.Result)
                Return rtn
            End If

            Dim xProducts As XElement = XElement.Parse(cry.SourceTextPlane)
            Dim xProductKey As XElement = xProducts.Element("ProductKey")
            Dim xOSVolumeSerial As XElement = xProducts.Element("OSVolumeSerial")
            Dim xExpiredDate As XElement = xProducts.Element("ExpiredDate")
            If xProducts.Name.LocalName <> "Products" OrElse xProductKey Is Nothing OrElse
                xOSVolumeSerial Is Nothing OrElse xExpiredDate Is Nothing Then
                rtn.Code = 1
                rtn.AddErrorMessage("プロダクト情報の形式が正しくありません。")
                Return rtn
            End If

            Dim dExpiredDate As Date = Date.ParseExact(xExpiredDate.Value, DATE_FORMAT, CultureInfo.InvariantCulture)
            m_sSettingProductKey = xProductKey.Value
            m_sSettingOSVolumeSerial = xOSVolumeSerial.Value
            m_dSettingExpiredDate = dExpiredDate
        Catch ex As Exception
            rtn.Code = 1
            rtn.AddErrorMessage(ex.Message)
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Builds the "Products" record from sProductKey, this machine's volume serial and the expiry
    ''' date the server answered. On Code 0, Value is the Base64 text.
    ''' </summary>
    Public Function MakeSettingData(ByVal sKey As String, ByVal sSalt As String) As evnobexReturns
        Dim rtn As New evnobexReturns

        Try
            Dim xProducts As New XElement("Products",
                New XElement("ProductKey", m_sProductKey),
                New XElement("OSVolumeSerial", GetOSVolumeSerial()),
                New XElement("ExpiredDate", m_dServerExpiredDate.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)))

            Dim cry As ICryptor = New welleTra3DES(sKey, 192, 64, sSalt)
            cry.Encrypt(xProducts.ToString(SaveOptions.DisableFormatting))
            If cry.Result.Code <> 0 Then
                rtn.CopyFrom(cry.Result)
                Return rtn
            End If
            rtn.Value = cry.EncryptedSourceBase64
        Catch ex As Exception
            rtn.Code = 1
            rtn.AddErrorMessage(ex.Message)
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' This machine's id: on Windows the serial of the system volume as 8 hex digits, elsewhere
    ''' the system's machine id (/etc/machine-id), else the machine name.
    ''' </summary>
    Public Function GetOSVolumeSerial() As String
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Try
                Dim sRoot As String = IO.Path.GetPathRoot(Environment.SystemDirectory)
                Dim nSerial As UInteger
                Dim nMaxLength As UInteger
                Dim nFlags As UInteger
                If GetVolumeInformation(sRoot, Nothing, 0, nSerial, nMaxLength, nFlags, Nothing, 0) Then
                    Return nSerial.ToString("X8")
                End If
            Catch ex As Exception
            End Try
        Else
            For Each sFile As String In New String() {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                Try
                    If IO.File.Exists(sFile) Then
                        Dim sId As String = IO.File.ReadAllText(sFile).Trim()
                        If sId.Length > 0 Then
                            Return sId
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' A product key is 16 upper-case letters or digits, the form the dialogs pass after
    ''' removing the dashes of XXXX-XXXX-XXXX-XXXX. The application code prefix is checked by
    ''' the dialogs.
    ''' </summary>
    Public Function IsProductKey(ByVal sKey As String) As Boolean
        If sKey Is Nothing Then
            Return False
        End If
        Return System.Text.RegularExpressions.Regex.IsMatch(sKey, "\A[A-Z0-9]{16}\z")
    End Function

    ''' <summary>
    ''' Asks the server at sAuthURL about sProductKey on this machine: sMode "ref" reads the key's
    ''' state, "exec" records the activation. On Code 0 from "ref" the server's expiry date, key
    ''' kind and activation count are set. A refusal gives the server's Code and reason; a failed
    ''' request or an answer that cannot be read gives a non-zero Code and its message.
    ''' </summary>
    Public Function RequestToServer(ByVal sMode As String, ByVal sUserCode As String) As evnobexReturns
        Dim rtn As New evnobexReturns

        Try
            Dim xRequest As New XElement("DOC",
                New XElement("Mode", sMode),
                New XElement("UserCode", sUserCode),
                New XElement("ProductKey", m_sProductKey),
                New XElement("OSVolumeSerial", GetOSVolumeSerial()))

            Dim cry As ICryptor = New welleTra3DES(m_sServerEncryptKey, 192, 64, m_sServerEncryptKey)
            cry.Encrypt(xRequest.ToString(SaveOptions.DisableFormatting))
            If cry.Result.Code <> 0 Then
                rtn.CopyFrom(cry.Result)
                Return rtn
            End If

            Dim http As New dormeZo
            Dim rtnHttp As evnobexReturns = http.HttpPost(m_sAuthURL, "data=" & Uri.EscapeDataString(cry.EncryptedSourceBase64))
            If rtnHttp.Code <> 0 Then
                rtn.CopyFrom(rtnHttp)
                Return rtn
            End If

            Dim xAnswer As XElement = XElement.Parse(CStr(rtnHttp.Value))
            Dim xResult As XElement = xAnswer.Element("Result")
            If xResult Is Nothing OrElse xResult.Attribute("code") Is Nothing Then
                rtn.Code = 1
                rtn.AddErrorMessage("サーバーの応答が正しくありません。")
                Return rtn
            End If

            Dim nCode As Integer = Integer.Parse(xResult.Attribute("code").Value, CultureInfo.InvariantCulture)
            If nCode <> 0 Then
                rtn.Code = nCode
                If xResult.Attribute("message") IsNot Nothing Then
                    rtn.AddErrorMessage(xResult.Attribute("message").Value)
                Else
                    rtn.AddErrorMessage("サーバーが要求を拒否しました。")
                End If
                Return rtn
            End If

            If xAnswer.Element("ExpiredDate") IsNot Nothing Then
                m_dServerExpiredDate = Date.ParseExact(xAnswer.Element("ExpiredDate").Value, DATE_FORMAT, CultureInfo.InvariantCulture)
            End If
            If xAnswer.Element("KeyKind") IsNot Nothing Then
                m_sServerKeyKind = xAnswer.Element("KeyKind").Value
            End If
            If xAnswer.Element("ActivationTimes") IsNot Nothing Then
                m_nServerActivationTimes = Integer.Parse(xAnswer.Element("ActivationTimes").Value, CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            rtn.Code = 1
            rtn.AddErrorMessage(ex.Message)
        End Try

        Return rtn
    End Function

End Class
