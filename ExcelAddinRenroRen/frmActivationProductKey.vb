' Runs a license activation dialog for the add-in. On load it reads an integer state from a
' per-user 64-bit registry value (0 trial, 1 activated) and, together with the purchase/rental
' flag, sets the message and which buttons stay usable. The OK and Trial buttons both call
' Activation, which checks the key, queries the server through cActivation, writes encrypted
' product data into the shared settings store, may make a second server request, and finally
' records the mode in the registry. The caller sets the write-only properties before showing the
' form and reads bActivation and dServerExpiredDate afterwards.
Imports evnobex

Public Class frmActivationProductKey

    ''' <summary>
    ''' Registry subkey path and value name under HKCU. Load reads the stored mode from them and
    ''' Activation writes it back.
    ''' </summary>
    Private m_sRegistryKey As String
    Private m_sRegistryValue As String
    Private m_sAuthURL As String
    ''' <summary>
    ''' The server key goes to the cActivation constructor, while the settings key and salt encrypt
    ''' and decrypt the "Products" settings entry.
    ''' </summary>
    Private m_sServerEncryptKey As String
    Private m_sServerEncryptSalt As String
    Private m_sSettingsEncryptKey As String
    Private m_sSettingsEncryptSalt As String
    ''' <summary>
    ''' Shared settings store whose "Products" entry holds the encrypted product data that Load
    ''' decrypts and Activation replaces.
    ''' </summary>
    Private p_SysSettings As evnobexSettings

    Private m_sUserCode As String 'ユーザーコード(#の後ろ)
    Private m_sApplicationCode As String 'プロダクト毎のアプリケーションコード
    Private m_bProduct As Boolean 'True:買い切り False:レンタル
    Private m_dSettingExpiredDate As Date 'プロダクト情報の有効期限
    ''' <summary>
    ''' Sent by the Trial button in place of user input; it passes through the same application-code
    ''' and IsProductKey checks as a typed key.
    ''' </summary>
    Private m_sTrialProductKey As String
    Private m_dServerExpiredDate As Date 'サーバーから返された有効期限
    Private m_bActivation As Boolean 'アクティベートしたか？

    '   Ｇｅｔ            Ｓｅｔ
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
    Public WriteOnly Property SysSettings() As evnobexSettings
        Set(sValue As evnobexSettings)
            p_SysSettings = sValue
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
    Public WriteOnly Property dSettingExpiredDate() As Date
        Set(ByVal value As Date)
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
    ''' <summary>
    ''' True only once Activation has passed every check, settings save, server step and registry
    ''' write.
    ''' </summary>
    Public ReadOnly Property bActivation() As Boolean
        Get
            Return m_bActivation
        End Get
    End Property
    ''' <summary>
    ''' Assigned just before the registry write, so it keeps Date's default value if activation
    ''' stopped earlier.
    ''' </summary>
    Public ReadOnly Property dServerExpiredDate() As Date
        Get
            Return m_dServerExpiredDate
        End Get
    End Property

    Private Sub frmActivationProductKye_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Reset on every load so a reopened dialog reports no activation until Activation succeeds
        ' again.
        m_bActivation = False

        Dim sMsg As String = ""
        ' -1 means no stored state. It stays -1 when the subkey or value is missing, because the
        ' resulting exception is swallowed.
        Dim nRegistry As Int32 = -1
        Try
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            Dim regWork As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(m_sRegistryKey)
            nRegistry = CType(regWork.GetValue(m_sRegistryValue, -1), Integer)
            regWork.Close()
            regKey.Close()
        Catch ex As Exception
        End Try

        If m_bProduct Then  '買い取り

            Dim cAC As New cActivation(m_sServerEncryptKey)
            Dim sBase As String = p_SysSettings.GetValue("Products")
            cAC.DecryptSettingData(sBase, m_sSettingsEncryptKey, m_sSettingsEncryptSalt)

            ' Regroups the stored 16-character key into four blocks, for example
            ' "ABCD1234EFGH5678" becomes "ABCD-1234-EFGH-5678" (nx takes 4, 8, 12).
            Dim sProductKey As String = cAC.sSettingProductKey.Substring(0, 4)
            For nx As Int32 = 4 To 13 - 1 Step 4
                sProductKey &= "-" & cAC.sSettingProductKey.Substring(nx, 4)
            Next
            ' Only 0 and 1 are handled; for any other value, such as -1, the message and buttons
            ' keep their designer settings.
            Select Case nRegistry
                Case 0  '試用
                    sMsg = ""
                    sMsg &= "試用中"
                    sMsg &= String.Format(vbCrLf & "有効期限 {0}", m_dSettingExpiredDate.ToString("yyyy/MM/dd"))
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                Case 1  'アクティブ化
                    txbProductKey.Text = sProductKey
                    sMsg = ""
                    sMsg &= "アクティブ化済み"
                    sMsg &= String.Format(vbCrLf & "有効期限 {0}", m_dSettingExpiredDate.ToString("yyyy/MM/dd"))
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                    txbProductKey.Enabled = False
                    btnOK.Enabled = False
            End Select
            ' Purchase mode always returns here, so this method never enables the Trial button in
            ' that mode.
            Exit Sub
        Else    'レンタル
            Select Case nRegistry
                Case 0, 1
                    sMsg = ""
                    sMsg &= "試用期間は終了しました。"
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                    Exit Sub
            End Select
        End If
        ' Reached only in rental mode with no stored state of 0 or 1, meaning no trial or
        ' activation was recorded for this user.
        btnTrial.Enabled = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Dashes and case are removed, so "abcd-1234-efgh-5678" is checked as "ABCD1234EFGH5678".
        Dim sInputProdcutKey As String = txbProductKey.Text.ToUpper.Replace("-", "")
        Activation(1, sInputProdcutKey)
    End Sub

    Private Sub btnTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrial.Click
        Activation(0, m_sTrialProductKey)
    End Sub

    Private Sub Activation(ByVal nMode As Int32, ByVal sInputProdcutKey As String)

        Dim nRet As Int32
        Dim r As evnobexReturns
        Dim sMsg As String = ""

        Dim cAC As New cActivation(m_sServerEncryptKey)
        If nMode = 1 Then   '通常アクティベーション
            ' This length guard applies only to typed keys; the trial key goes straight to the
            ' four-character Substring below.
            If sInputProdcutKey.Length < 4 Then
                MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
                Exit Sub
            End If
        End If
        ' The first four characters must equal the product's application code, so a key for
        ' another product is rejected before any server contact.
        If sInputProdcutKey.Substring(0, 4) <> m_sApplicationCode Then
            MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
            Exit Sub
        End If
        If cAC.IsProductKey(sInputProdcutKey) = False Then
            MsgBox("プロダクトキーが間違っています。", MsgBoxStyle.Exclamation, "アクティブ化")
            Exit Sub
        End If
        cAC.sProductKey = sInputProdcutKey

        cAC.sAuthURL = m_sAuthURL
        ' The steps below read cAC's server expiry date and key kind after this "ref" request.
        r = cAC.RequestToServer("ref", m_sUserCode)
        If r.Code <> 0 Then 'エラー
            sMsg = ""
            sMsg &= vbCrLf & "アクティブ化に失敗しました。"
            sMsg &= vbCrLf & vbCrLf & "原因："
            sMsg &= vbCrLf & r.ErrorMessage
            txbMsg.Text = sMsg
            ' A failure disables OK, so retrying a typed key means reopening the dialog.
            btnOK.Enabled = False
            Exit Sub
        End If

        '有効期限切れチェックを行う
        nRet = Date.Compare(cAC.dServerExpiredDate, Today)
        ' Compare is negative only when the server date is before today; an expiry of today gives
        ' 0 and passes.
        If nRet < 0 Then
            sMsg = ""
            sMsg &= vbCrLf & "アクティブ化に失敗しました。"
            sMsg &= vbCrLf & vbCrLf & "原因："
            sMsg &= vbCrLf & "期限切れです。"
            txbMsg.Text = sMsg
            btnOK.Enabled = False
            Exit Sub
        End If

        ' Settings are saved before the "exec" step, so if that step later fails, the new
        ' "Products" data stays on disk while the registry keeps its old state.
        r = cAC.MakeSettingData(m_sSettingsEncryptKey, m_sSettingsEncryptSalt)
        Dim sBase As String = r.Value
        p_SysSettings.SetValue("Products", sBase)
        p_SysSettings.Save()
        If p_SysSettings.Result.Code <> 0 Then
            MsgBox(p_SysSettings.Result.ErrorMessage, MsgBoxStyle.Critical, "設定ファイル保存")
            Exit Sub
        End If

        ' sServerKeyKind=Common の場合、すでにアクティベートされている。
        If cAC.sServerKeyKind = "Common" Then   'すでにアクティベート済み。
        ElseIf cAC.sServerKeyKind = "Individual" Then   '初回アクティベート。１秒待って実行
            ' Waits one second between the "ref" and "exec" requests to the server.
            Threading.Thread.Sleep(1000)
            r = cAC.RequestToServer("exec", m_sUserCode)
            If r.Code <> 0 Then 'エラー
                sMsg = ""
                sMsg &= vbCrLf & "アクティブ化に失敗しました。"
                sMsg &= vbCrLf & vbCrLf & "原因："
                sMsg &= vbCrLf & r.ErrorMessage
                txbMsg.Text = sMsg
                btnOK.Enabled = False
                Exit Sub
            End If
        Else    'System Error
            ' Any key kind other than "Common" or "Individual" stops here, before the registry
            ' write.
            MsgBox("システムエラー1", MsgBoxStyle.Critical, "アクティブ化")
            Exit Sub
        End If

        m_dServerExpiredDate = cAC.dServerExpiredDate

        'レジストリにアクティベートを保存
        Try
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            ' CreateSubKey opens the key if it already exists, so the first activation also
            ' creates it.
            Dim regWork As Microsoft.Win32.RegistryKey = regKey.CreateSubKey(m_sRegistryKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' The stored mode (0 trial, 1 typed-key activation) is what Load reads as nRegistry
            ' the next time the dialog opens.
            regWork.SetValue(m_sRegistryValue, nMode)
            regWork.Close()
            regKey.Close()
        Catch ex As Exception
            MsgBox("レジストリのオープンでエラーが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "致命的なエラー")
            Exit Sub
        End Try

        Select Case nMode
            Case 0  'トライアル
                ' sMsg is still empty here, because every earlier assignment to it was followed by
                ' Exit Sub.
                sMsg &= "試用を開始します。"
                sMsg &= String.Format(vbCrLf & "有効期限 {0}", cAC.dServerExpiredDate.ToString("yyyy/MM/dd"))
                sMsg &= vbCrLf & vbCrLf & "フルコピー・フル貼付けはExcel再起動後に有効になります。"
            Case 1  '通常アクティベーション
                sMsg &= "アクティブ化しました。"
                sMsg &= String.Format(vbCrLf & "有効期限 {0}", cAC.dServerExpiredDate.ToString("yyyy/MM/dd"))
                sMsg &= vbCrLf & "アクティベーション回数 " & cAC.nServerActivationTimes & "回"
                sMsg &= vbCrLf & vbCrLf & "フルコピー・フル貼付けはExcel再起動後に有効になります。"
        End Select

        txbMsg.Text = sMsg
        ' Hiding both action buttons and relabelling Cancel leaves closing as the only action
        ' after success.
        btnOK.Visible = False
        btnTrial.Visible = False
        btnCancel.Text = "OK"
        m_bActivation = True

        Return

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' DialogResult is Cancel even after success, so callers learn the outcome only from
        ' bActivation.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
