''' <summary>
''' Shows the current activation state and lets the user start a trial or activate with an entered
''' product key. The caller must set the write-only properties before the form loads, because the
''' Load handler uses them to read the stored mode from the registry and to decrypt the "Products"
''' setting. Both buttons feed Activation. It checks the key, queries the server through
''' cActivation, stores the re-encrypted settings and writes the mode (0 for trial, 1 for product)
''' to the current-user registry. Only after all of that does it set bActivation. Once the dialog
''' closes, the caller reads bActivation and dServerExpiredDate to learn the outcome.
''' </summary>
Public Class ATSPfrmActivationProductKey
    Private m_sRegistryKey As String
    Private m_sRegistryValue As String
    Private m_sAuthURL As String
    Private m_sServerEncryptKey As String
    Private m_sServerEncryptSalt As String
    Private m_sSettingsEncryptKey As String
    Private m_sSettingsEncryptSalt As String

    ''' <summary>
    ''' Settings store shared with the caller: its "Products" value is read on load and overwritten
    ''' after a successful server check.
    ''' </summary>
    Private p_SysSettings As evnobex.evnobexSettings

    Private m_sUserCode As String
    Private m_sApplicationCode As String
    ''' <summary>
    ''' When True, Load formats the stored product key and shows the stored state. When False, a
    ''' stored mode of 0 or 1 is reported as an ended trial.
    ''' </summary>
    Private m_bProduct As Boolean
    Private m_dSettingExpiredDate As DateTime

    Private m_sTrialProductKey As String

    ''' <summary>
    ''' Set from the server response only after every step of Activation succeeds, so it keeps its
    ''' default when activation fails.
    ''' </summary>
    Private m_dServerExpiredDate As DateTime
    ''' <summary>
    ''' Reset to False on each load and set to True only at the very end of Activation.
    ''' </summary>
    Private m_bActivation As Boolean


    ''' <summary>
    ''' None of these write-only values is validated here, and all must be set before the form is
    ''' shown so that Load and Activation can use them.
    ''' </summary>
    Public WriteOnly Property sRegistryKey() As String
        Set(ByVal value As String)
            m_sRegistryKey = value
        End Set
    End Property
    Public WriteOnly Property sRegistryValue() As String
        Set(ByVal value As String)
            m_sRegistryValue = value
        End Set
    End Property
    Public WriteOnly Property SysSettings() As evnobex.evnobexSettings
        Set(ByVal Value As evnobex.evnobexSettings)
            p_SysSettings = Value
        End Set
    End Property
    Public WriteOnly Property sServerEncryptKey() As String
        Set(ByVal value As String)
            m_sServerEncryptKey = value
        End Set
    End Property
    Public WriteOnly Property sServerEncryptSalt() As String
        Set(ByVal value As String)
            m_sServerEncryptSalt = value
        End Set
    End Property
    Public WriteOnly Property sSettingsEncryptKey() As String
        Set(ByVal value As String)
            m_sSettingsEncryptKey = value
        End Set
    End Property
    Public WriteOnly Property sSettingsEncryptSalt() As String
        Set(ByVal value As String)
            m_sSettingsEncryptSalt = value
        End Set
    End Property
    Public WriteOnly Property sUserCode() As String
        Set(ByVal value As String)
            m_sUserCode = value
        End Set
    End Property
    Public WriteOnly Property sApplicationCode() As String
        Set(ByVal value As String)
            m_sApplicationCode = value
        End Set
    End Property
    Public WriteOnly Property bProduct() As Boolean
        Set(ByVal value As Boolean)
            m_bProduct = value
        End Set
    End Property
    Public WriteOnly Property dSettingExpiredDate() As DateTime
        Set(ByVal value As DateTime)
            m_dSettingExpiredDate = value
        End Set
    End Property
    Public WriteOnly Property sAuthURL() As String
        Set(ByVal value As String)
            m_sAuthURL = value
        End Set
    End Property
    Public WriteOnly Property sTrialProductKey() As String
        Set(ByVal value As String)
            m_sTrialProductKey = value
        End Set
    End Property
    Public ReadOnly Property bActivation() As Boolean
        Get
            Return m_bActivation
        End Get
    End Property
    Public ReadOnly Property dServerExpiredDate() As DateTime
        Get
            Return m_dServerExpiredDate
        End Get
    End Property


    Private Sub frmActivationProductKye_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_bActivation = False
        Dim s As String = ""
        ' Stays -1 when nothing is stored: a missing value makes GetValue return the -1 default,
        ' and a missing key makes the call fail inside the empty Catch.
        Dim nMode As Integer = -1
        Try
            Dim adbRegKey As Microsoft.Win32.RegistryKey
            ' Uses the 64-bit view of HKEY_CURRENT_USER, the same view Activation writes to, so
            ' the mode written there is what is read back here.
            adbRegKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            Dim regkey As Microsoft.Win32.RegistryKey = adbRegKey.OpenSubKey(m_sRegistryKey)
            nMode = regkey.GetValue(m_sRegistryValue, -1)
            regkey.Close()
            adbRegKey.Close()
        Catch ex As Exception
        End Try
        If (m_bProduct = True) Then
            Dim objActivation As New cActivation(m_sServerEncryptKey)
            Dim sSetting As String = p_SysSettings.GetValue("Products")
            objActivation.DecryptSettingData(sSetting, m_sSettingsEncryptKey, m_sSettingsEncryptSalt)
            ' Splits the 16-character stored key into hyphenated groups of four as ii takes 4, 8
            ' and 12, so ABCDEFGHIJKLMNOP becomes ABCD-EFGH-IJKL-MNOP.
            Dim sProductKey As String = objActivation.sSettingProductKey.Substring(0, 4)
            For ii As Integer = 4 To 12 Step 4
                sProductKey = sProductKey & "-" & objActivation.sSettingProductKey.Substring(ii, 4)
            Next

            ' Mode 0 shows the expiry and blocks a second trial. Mode 1 also shows the key and
            ' disables all input. Any other mode leaves the controls unchanged.
            Select Case nMode
                Case 0
                    s = ""
                    s = s & "試用中"
                    s = s & Chr(13) & Chr(10) & "有効期限 " & m_dSettingExpiredDate.ToString("yyyy/MM/dd")
                    txbMsg.Text = s
                    btnTrial.Enabled = False
                Case 1
                    txbProductKey.Text = sProductKey
                    s = ""
                    s = s & "アクティブ化済み"
                    s = s & Chr(13) & Chr(10) & "有効期限 " & m_dSettingExpiredDate.ToString("yyyy/MM/dd")
                    txbMsg.Text = s
                    btnTrial.Enabled = False
                    txbProductKey.Enabled = False
                    btnOK.Enabled = False
            End Select
        Else
            ' Without the product flag, a stored mode of 0 or 1 means the trial is over, so the
            ' trial button is disabled. Only when no mode is stored is a trial offered.
            If (nMode = 0 OrElse nMode = 1) Then
                s = ""
                s = s & "試用期間は終了しました。"
                txbMsg.Text = s
                btnTrial.Enabled = False
            Else
                btnTrial.Enabled = True
            End If
        End If

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Normalises the input so that abcd-efgh-ijkl-mnop becomes ABCDEFGHIJKLMNOP before
        ' validation.
        Dim sProductKey As String = txbProductKey.Text.ToUpper.Replace("-", "")
        Activation(1, sProductKey)
    End Sub

    Private Sub btnTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrial.Click
        ' The trial uses the key supplied by the caller rather than anything the user typed.
        Activation(0, m_sTrialProductKey)
    End Sub
    ''' <summary>
    ''' Runs activation for mode 0 (trial) or 1 (product). Each failure shows a message and exits
    ''' early, leaving bActivation False and the registry mode unwritten.
    ''' </summary>
    Private Sub Activation(ByVal nMode As Integer, ByVal sInputProdcutKey As String)
        Dim sMsg As String = ""
        Dim objActivation As New cActivation(m_sServerEncryptKey)

        Dim RtnsWork As evnobex.evnobexReturns

        ' The length guard applies only to entered keys, so the Substring below cannot fail on a
        ' short typed key.
        If (nMode = 1) Then
            If (sInputProdcutKey.Length >= 4) Then
            Else
                MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
                Exit Sub
            End If
        End If
        ' The first four characters must equal the application code: with code ABCD, a key
        ' starting ABCD passes and one starting XBCD is rejected.
        If (sInputProdcutKey.Substring(0, 4) <> m_sApplicationCode) Then
            MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
            Exit Sub
        End If
        If (objActivation.IsProductKey(sInputProdcutKey) = False) Then
            MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
            Exit Sub
        Else
            objActivation.sProductKey = sInputProdcutKey
            objActivation.sAuthURL = m_sAuthURL
            ' On success of the "ref" request, cActivation holds the expiry date and key kind used
            ' below. On failure, the server's message is shown and OK is disabled.
            RtnsWork = objActivation.RequestToServer("ref", m_sUserCode)
            If (RtnsWork.Code <> 0) Then
                sMsg = ""
                sMsg = sMsg & Chr(13) & Chr(10) & "アクティブ化に失敗しました。"
                sMsg = sMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "原因："
                sMsg = sMsg & Chr(13) & Chr(10) & RtnsWork.ErrorMessage
                txbMsg.Text = sMsg
                btnOK.Enabled = False
                Exit Sub
            End If
        End If

        ' A negative comparison means the server expiry is before today; an expiry of exactly
        ' today still passes.
        If (DateTime.Compare(objActivation.dServerExpiredDate, Today) < 0) Then
            sMsg = ""
            sMsg = sMsg & Chr(13) & Chr(10) & "アクティブ化に失敗しました。"
            sMsg = sMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "原因："
            sMsg = sMsg & Chr(13) & Chr(10) & "期限切れです。"
            txbMsg.Text = sMsg
            btnOK.Enabled = False
            Exit Sub
        End If

        ' Settings are saved before the "exec" step, so a failing exec request leaves the new
        ' settings stored while the registry mode stays unwritten.
        RtnsWork = objActivation.MakeSettingData(m_sSettingsEncryptKey, m_sSettingsEncryptSalt)
        Dim sSettings As String = RtnsWork.Value
        p_SysSettings.SetValue("Products", sSettings)
        p_SysSettings.Save()
        ' A non-zero Result code after Save stops activation before any further server call or
        ' registry write.
        If (p_SysSettings.Result.Code <> 0) Then
            MsgBox(p_SysSettings.Result.ErrorMessage, MsgBoxStyle.Critical, "設定ファイル保存")
            Exit Sub
        End If

        ' A "Common" key needs no further call, an "Individual" key needs a second "exec" request,
        ' and any other kind ends with a system error.
        Select Case objActivation.sServerKeyKind
            Case "Common"
                '共通キーなのでサーバー認証済み
            Case "Individual"

                ' Pauses one second between the "ref" and "exec" requests.
                System.Threading.Thread.Sleep(1000)

                RtnsWork = objActivation.RequestToServer("exec", m_sUserCode)
                If (RtnsWork.Code <> 0) Then
                    sMsg = ""
                    sMsg = sMsg & Chr(13) & Chr(10) & "アクティブ化に失敗しました。"
                    sMsg = sMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "原因："
                    sMsg = sMsg & Chr(13) & Chr(10) & RtnsWork.ErrorMessage
                    txbMsg.Text = sMsg
                    btnOK.Enabled = False
                    Exit Sub
                End If

            Case Else
                MsgBox("システムエラー1", MsgBoxStyle.Critical, "アクティブ化")
                Exit Sub
        End Select

        ' The server expiry becomes visible to the caller only after every server step has
        ' succeeded.
        m_dServerExpiredDate = objActivation.dServerExpiredDate
        Try
            Dim adbRegKey As Microsoft.Win32.RegistryKey
            adbRegKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            ' CreateSubKey opens the key or creates it when missing, so a first activation also
            ' works. The value written is the mode that Load reads back.
            Dim regkey As Microsoft.Win32.RegistryKey = adbRegKey.CreateSubKey(m_sRegistryKey,
                Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            regkey.SetValue(m_sRegistryValue, nMode)
            regkey.Close()
            adbRegKey.Close()
        Catch ex As Exception
            MsgBox("レジストリのオープンでエラーが発生しました。" & Chr(13) & Chr(10) & ex.Message, MsgBoxStyle.Critical, "致命的なエラー")
            Exit Sub
        End Try

        ' sMsg is still empty here because every path that filled it exited early. Product
        ' activation also reports the server's activation count.
        Select Case nMode
            Case 0
                '試用
                sMsg = sMsg & "試用を開始します。"
                sMsg = sMsg & Chr(13) & Chr(10) & "有効期限 " & objActivation.dServerExpiredDate.ToString("yyyy/MM/dd")
            Case 1
                '本番
                sMsg = sMsg & "アクティブ化しました。"
                sMsg = sMsg & Chr(13) & Chr(10) & "有効期限 " & objActivation.dServerExpiredDate.ToString("yyyy/MM/dd")
                sMsg = sMsg & Chr(13) & Chr(10) & "アクティベーション回数 " & objActivation.nServerActivationTimes & "回"
        End Select
        txbMsg.Text = sMsg
        ' Leaves the relabelled Cancel button as the only action. It still returns
        ' DialogResult.Cancel, so success is known only from bActivation.
        btnOK.Visible = False
        btnTrial.Visible = False
        btnCancel.Text = "OK"
        m_bActivation = True

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
