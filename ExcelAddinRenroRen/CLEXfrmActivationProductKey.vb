' A licence dialog that reads a recorded mode from the current user's 64-bit registry view, shows
' the status from it, and lets the user either activate with a typed product key or start a trial
' with a preset key. The caller must set the write-only properties before the form loads, because
' the Load handler and Activation read those fields directly. After the dialog closes, the caller
' reads bActivation and dServerExpiredDate. Both buttons lead to Activation, which validates the
' key and queries the server through cActivation. On success it saves encrypted key data under
' "Products" and writes the mode (0 trial, 1 activated) to the registry value that Load reads next
' time.
Imports Microsoft.Win32
Imports evnobex
Public Class CLEXfrmActivationProductKey
    ' 入力変数（プロパティで取得）
    Private m_sRegistryKey As String                ' レジストリキー
    Private m_sRegistryValue As String              ' レジストリ値
    Private m_sAuthURL As String                    ' 認証サーバーURL
    Private m_sServerEncryptKey As String           ' サーバー電文暗号化キー格納場所
    Private m_sServerEncryptSalt As String          ' サーバー電文暗号化ソルト
    Private m_sSettingsEncryptKey As String         ' 環境設定暗号化キー
    Private m_sSettingsEncryptSalt As String        ' 環境設定暗号化ソルト
    ''' <summary>
    ''' Activation always writes "Products" here and saves it, while Load reads it only when
    ''' m_bProduct is True, so it must be set before either button is used.
    ''' </summary>
    Private p_SysSettings As evnobexSettings            ' システム設定ファイル
    Private m_sUserCode As String                   ' ユーザコード
    Private m_sApplicationCode As String            ' 本ソフトのアプリケーションコード
    ''' <summary>
    ''' Chooses Load's branch: True shows the status of the stored key, False only decides whether
    ''' the trial button is available.
    ''' </summary>
    Private m_bProduct As Boolean                   ' 本製品かどうか（False:試用扱い)
    Private m_dSettingExpiredDate As Date           ' 本製品：設定に書いてある期限
    ''' <summary>
    ''' The trial button passes this key to Activation, which skips the length check for it, but it
    ''' must still start with the application code and pass IsProductKey.
    ''' </summary>
    Private m_sTrialProductKey As String            ' 試用モードの時に使うプロダクトキー
    ''' <summary>
    ''' Copied from the server's expiry only after the server check, the expiry check and the
    ''' settings save have all succeeded.
    ''' </summary>
    Private m_dServerExpiredDate As Date            ' サーバーにあるプロダクトキーの有効期限
    ''' <summary>
    ''' Load resets this to False, and only the last step of a successful Activation sets it True.
    ''' </summary>
    Private m_bActivation As Boolean                ' アクティベーションしたかどうか

    Public WriteOnly Property sRegistryKey As String
        Set(Value As String)
            m_sRegistryKey = Value
        End Set
    End Property

    Public WriteOnly Property sRegistryValue As String
        Set(Value As String)
            m_sRegistryValue = Value
        End Set
    End Property
    Public WriteOnly Property SysSettings As evnobexSettings
        Set(Value As evnobexSettings)
            p_SysSettings = Value
        End Set
    End Property
    Public WriteOnly Property sServerEncryptKey As String
        Set(Value As String)
            m_sServerEncryptKey = Value
        End Set
    End Property
    Public WriteOnly Property sServerEncryptSalt As String
        Set(Value As String)
            m_sServerEncryptSalt = Value
        End Set
    End Property
    Public WriteOnly Property sSettingsEncryptKey As String
        Set(Value As String)
            m_sSettingsEncryptKey = Value
        End Set
    End Property
    Public WriteOnly Property sSettingsEncryptSalt As String
        Set(Value As String)
            m_sSettingsEncryptSalt = Value
        End Set
    End Property
    Public WriteOnly Property sUserCode As String
        Set(Value As String)
            m_sUserCode = Value
        End Set
    End Property
    Public WriteOnly Property sApplicationCode As String
        Set(Value As String)
            m_sApplicationCode = Value
        End Set
    End Property
    Public WriteOnly Property bProduct As Boolean
        Set(Value As Boolean)
            m_bProduct = Value
        End Set
    End Property
    Public WriteOnly Property dSettingExpiredDate As Date
        Set(Value As Date)
            m_dSettingExpiredDate = Value
        End Set
    End Property
    Public WriteOnly Property sAuthURL As String
        Set(Value As String)
            m_sAuthURL = Value
        End Set
    End Property
    Public WriteOnly Property sTrialProductKey As String
        Set(Value As String)
            m_sTrialProductKey = Value
        End Set

    End Property

    Public ReadOnly Property bActivation As Boolean
        Get
            Return m_bActivation
        End Get

    End Property
    Public ReadOnly Property dServerExpiredDate As Date
        Get
            Return m_dServerExpiredDate
        End Get
    End Property

    Private Sub frmActivationProductKye_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sMsg As String
        Dim nMode As Integer = -1
        ' 一旦どちらともfalseにする
        m_bActivation = False
        sMsg = ""
        ' レジストリチェック
        Try
            Dim baseKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
            Dim SubKey As RegistryKey
            SubKey = baseKey.OpenSubKey(m_sRegistryKey)
            ' If the subkey is absent, OpenSubKey gives Nothing and the call here throws; the
            ' Catch swallows it and nMode stays -1, which means neither a trial nor an activation
            ' has been recorded.
            nMode = CInt(SubKey.GetValue(m_sRegistryValue, -1))
            SubKey.Close()
            baseKey.Close()
        Catch ex As Exception
            ' 無いはず
        End Try
        If m_bProduct Then
            Dim sEncryption As String
            Dim examActivation As New cActivation(m_sServerEncryptKey)
            ' 本番モード
            sEncryption = p_SysSettings.GetValue("Products")
            examActivation.DecryptSettingData(sEncryption, m_sSettingsEncryptKey, m_sSettingsEncryptSalt)
            ' The stored key is shown in four-character groups, e.g. ABCDEFGHIJKLMNOP becomes
            ' ABCD-EFGH-IJKL-MNOP, so sSettingProductKey needs at least 16 characters.
            Dim sProductKey = examActivation.sSettingProductKey.Substring(0, 4)
            For position = 4 To 12 Step 4
                sProductKey = sProductKey & "-" & examActivation.sSettingProductKey.Substring(position, 4)
            Next

            ' In product mode only 0 and 1 change the form; any other value leaves every control
            ' as designed.
            Select Case nMode
                Case 0
                    ' 試用ボタンを押した後なら制限はない上に、試用をやり直しとかないだろう
                    sMsg = ""
                    sMsg = sMsg & "試用中"
                    sMsg = sMsg & vbCrLf & "有効期限 " & m_dSettingExpiredDate.ToString("yyyy/MM/dd")
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                Case 1
                    ' アクティヴしているのならば閉じるだけ
                    txbProductKey.Text = sProductKey
                    sMsg = ""
                    sMsg = sMsg & "アクティブ化済み"
                    sMsg = sMsg & vbCrLf & "有効期限 " & m_dSettingExpiredDate.ToString("yyyy/MM/dd")
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                    ' With the key box and OK locked, Cancel is the only way out, so bActivation
                    ' stays False when the product was already active.
                    txbProductKey.Enabled = False
                    btnOK.Enabled = False
                Case Else
                    ' 実行してはいけない、というか来ない
            End Select
        Else
            'テストモード
            Select Case nMode
                ' Any recorded trial or activation blocks a new trial; only -1 or another value
                ' enables the button.
                Case 0, 1
                    ' 試用中、または製品版なので試用は無効
                    sMsg = ""
                    sMsg = sMsg & "試用期間は終了しました。"
                    txbMsg.Text = sMsg
                    btnTrial.Enabled = False
                Case Else
                    ' 試用できる。
                    btnTrial.Enabled = True
            End Select
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Hyphens are removed and letters upper-cased before validation, so abcd-efgh-ijkl-mnop is
        ' checked as ABCDEFGHIJKLMNOP.
        Dim sInputProdcutKey As String
        ' 入力されたプロダクトキー
        sInputProdcutKey = txbProductKey.Text.ToUpper.Replace("-", "")
        ' アクティブ化を行う
        Activation(1, sInputProdcutKey)
    End Sub

    Private Sub btnTrial_Click(sender As Object, e As EventArgs) Handles btnTrial.Click
        ' 引数で無いのは試用用のプロダクトキー
        Activation(0, m_sTrialProductKey)
    End Sub

    ''' <summary>
    ''' nMode 1 means a typed key and 0 the trial key; the same value is written to the registry on
    ''' success so Load can tell the two apart later. Every input, server or expiry failure exits
    ''' before the settings or the registry are touched.
    ''' </summary>
    Private Sub Activation(ByVal nMode As Integer, ByVal sInputProdcutKey As String)
        ' 戻り値
        Dim examReturns As evnobexReturns
        Dim sMsg As String
        Dim sEncryption As String
        sMsg = ""
        Dim examActivation As New cActivation(m_sServerEncryptKey)
        ' チェック
        ' アクティブ化ならば入力チェック
        If nMode = 1 Then
            ' For typed keys this guard lets Substring(0, 4) below run; a shorter key shows the
            ' error instead.
            If sInputProdcutKey.Length < 4 Then
                MsgBox("プロダクトキーが間違っています。", vbExclamation, "アクティブ化")
                Exit Sub
            End If
        End If

        ' 先頭の４文字はアプリケーションコード
        If sInputProdcutKey.Substring(0, 4) <> m_sApplicationCode Then
            MsgBox("プロダクトキーが間違っています。", vbExclamation, "アクティブ化")
            Exit Sub
        End If
        ' キーの方コードチェック
        If examActivation.IsProductKey(sInputProdcutKey) = False Then
            MsgBox("プロダクトキーが間違っています。", vbExclamation, "アクティブ化")
            Exit Sub
        End If
        ' 関数がTrueならばsInputProdcutKeyは正しいプロダクトキー
        examActivation.sProductKey = sInputProdcutKey
        examActivation.sAuthURL = m_sAuthURL
        examReturns = examActivation.RequestToServer("ref", m_sUserCode)
        ' A non-zero Code shows the returned ErrorMessage and disables OK, so no other typed key
        ' can be submitted in this session of the dialog.
        If examReturns.Code <> 0 Then
            ' アクティブ化失敗
            sMsg = ""
            sMsg = sMsg & vbCrLf & "アクティブ化に失敗しました。"
            sMsg = sMsg & vbCrLf & vbCrLf & "原因："
            sMsg = sMsg & vbCrLf & examReturns.ErrorMessage
            txbMsg.Text = sMsg
            btnOK.Enabled = False
            Exit Sub
        End If
        ' Today has no time part, so an expiry that falls on today's date still passes and only an
        ' earlier date is refused.
        If examActivation.dServerExpiredDate < Today Then
            ' アクティブ化失敗
            sMsg = ""
            sMsg = sMsg & vbCrLf & "アクティブ化に失敗しました。"
            sMsg = sMsg & vbCrLf & vbCrLf & "原因："
            sMsg = sMsg & vbCrLf & "期限切れです。"
            txbMsg.Text = sMsg
            btnOK.Enabled = False
            Exit Sub
        End If

        ' システム設定ファイルに書き込む
        examReturns = examActivation.MakeSettingData(m_sSettingsEncryptKey, m_sSettingsEncryptSalt)
        sEncryption = CStr(examReturns.Value)
        p_SysSettings.SetValue("Products", sEncryption)
        p_SysSettings.Save()
        If p_SysSettings.Result.Code <> 0 Then
            MsgBox(p_SysSettings.Result.ErrorMessage, vbCritical, "設定ファイル保存")
            Exit Sub
        End If
        ' サーバーにあるプロダクトキーが共通鍵か個人鍵でメッセージが違う
        Select Case examActivation.sServerKeyKind
            Case "Common"
            Case "Individual"
                Threading.Thread.Sleep(1000)
                examReturns = examActivation.RequestToServer("exec", m_sUserCode)

            Case Else
                ' アクティブ化失敗
                MsgBox("システムエラー1", vbCritical, "アクティブ化")
                Exit Sub
        End Select
        m_dServerExpiredDate = examActivation.dServerExpiredDate
        Try
            Dim baseKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
            Dim SubKey As RegistryKey
            ' CreateSubKey opens the key or creates it, so the first activation also creates it; a
            ' failure shows a fatal error and leaves m_bActivation False.
            SubKey = baseKey.CreateSubKey(m_sRegistryKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
            SubKey.SetValue(m_sRegistryValue, nMode)
            SubKey.Close()
            baseKey.Close()
        Catch ex As Exception
            MsgBox("レジストリのオープンでエラーが発生しました。" & vbCrLf & ex.Message, vbCritical, "致命的なエラー")
            Exit Sub
        End Try
        ' Callers pass only 0 or 1; only an activation reports the server's activation count.
        Select Case nMode
            Case 0
                sMsg = sMsg & "試用を開始します。"
                sMsg = sMsg & vbCrLf & "有効期限 " & examActivation.dServerExpiredDate.ToString("yyyy/MM/dd")
            Case 1
                sMsg = sMsg & "アクティブ化しました。"
                sMsg = sMsg & vbCrLf & "有効期限 " & examActivation.dServerExpiredDate.ToString("yyyy/MM/dd")
                sMsg = sMsg & vbCrLf & "アクティベーション回数 " & examActivation.nServerActivationTimes & "回"
            Case Else

        End Select
        txbMsg.Text = sMsg
        ' With OK and trial hidden and Cancel relabelled, only that button remains. Its handler
        ' still returns DialogResult.Cancel, so success must be read from bActivation.
        btnOK.Visible = False
        btnTrial.Visible = False
        btnCancel.Text = "OK"
        m_bActivation = True
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
