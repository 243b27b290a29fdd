Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports Stubs

''' <summary>
''' The three activation dialogs, each opened from where a user starts it (ribbon "アクティブ化"
''' group, ClipExcel and AutoShape settings menus), against the refusing licence server stand-in.
''' No test sets a licence: the tool groups stay hidden and the windows stay "プレイヤー".
''' </summary>
Public Class ActivationTests

    Private Const WRONG_KEY As String = "プロダクトキーが間違っています。"
    Private Const FAILED As String = "アクティブ化に失敗しました。"
    Private Const REGISTRY_KEY As String = "SOFTWARE\WeOffice\Excel"

    ''' <summary>
    ''' A key with another application's prefix, or of the wrong form, and the trial keys that are
    ''' placeholders (ribbon, ClipExcel) give the wrong-key message; nothing reaches the server.
    ''' </summary>
    <Fact>
    Public Sub WrongKeys_SayWrongKeyAndSendNothing()
        Dim server As New LicenceServer
        Dim sURL = StartServer(server)
        Try
            For Each item In {Tuple.Create(RibbonStart(), "EAIC-0123-4567-89AB"),
                              Tuple.Create(ClipExcelStart(), "EAIA-0123-4567-89AB"),
                              Tuple.Create(AutoShapeStart(), "EAIC-0123-4567-89AB")}
                Dim lstMsg As New List(Of String)
                Drive(item.Item1, False, Sub(dlg)
                                             dlg.sAuthURL = sURL
                                             lstMsg.AddRange(TypeKeyAndClickOK(dlg, item.Item2))
                                             lstMsg.AddRange(TypeKeyAndClickOK(dlg, item.Item2.Substring(0, 4) & "-0123"))
                                         End Sub)
                Assert.Equal({WRONG_KEY, WRONG_KEY}, lstMsg.ToArray())
            Next
            For Each start In {RibbonStart(), ClipExcelStart()}
                Dim lstMsg As List(Of String) = Nothing
                Drive(start, True, Sub(dlg)
                                       dlg.sAuthURL = sURL
                                       lstMsg = ClickButton(dlg, "btnTrial")
                                   End Sub)
                Assert.Equal({WRONG_KEY}, lstMsg.ToArray())
            Next
            Assert.Equal(0, server.nRequests)
        Finally
            server.Stop()
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' A well-formed key goes to the server; its refusal is shown with the reason, and neither the
    ''' registry flag nor the "Products" record changes: the ribbon's tools stay hidden, the windows
    ''' stay "プレイヤー". AutoShape's trial key goes to the address in the code, which can't be
    ''' reached: the failed request is shown the same way.
    ''' </summary>
    <Fact>
    Public Sub WellFormedKey_ShowsRefusalAndWritesNothing()
        Dim server As New LicenceServer
        Dim sURL = StartServer(server)
        Try
            ' The windows make their settings files when they open.
            OpenWindow(Of CLEXfrmClipExcel)(AddinHost.Ribbon.btnWeClipExcel)
            OpenWindow(Of ATSPfrmWeAutoShape)(AddinHost.Ribbon.btnWeAutoShape)
            For Each item In {Tuple.Create(RibbonStart(), "TOOL-0123-4567-89AB"),
                              Tuple.Create(ClipExcelStart(), "EAIC-0123-4567-89AB"),
                              Tuple.Create(AutoShapeStart(), "eaia-0123-4567-89ab")}
                Dim start = item.Item1
                Dim oFlag = RegistryFlag(start.sRegistryValue)
                Dim sRecord = ProductsRecord(start.sSettingsFile)
                Dim sMsg As String = Nothing
                Dim bActivation As Boolean = True
                Dim lstMsg As List(Of String) = Nothing
                Drive(start, False, Sub(dlg)
                                                     dlg.sAuthURL = sURL
                                                     ' The ribbon's application code is a placeholder, longer than a key's
                                                     ' four-letter prefix: the test, as its caller, gives one.
                                                     If start.sName = "Ribbon" Then dlg.sApplicationCode = "TOOL"
                                                     lstMsg = TypeKeyAndClickOK(dlg, item.Item2)
                                                     sMsg = Ctl(dlg, "txbMsg").Text
                                                     bActivation = dlg.bActivation
                                                 End Sub)
                Assert.Empty(lstMsg)
                Assert.Contains(FAILED, sMsg)
                Assert.Contains(LicenceServer.REFUSAL_MESSAGE, sMsg)
                Assert.False(bActivation)
                Assert.Equal(oFlag, RegistryFlag(start.sRegistryValue))
                Assert.Equal(sRecord, ProductsRecord(start.sSettingsFile))
            Next
            Assert.Equal(3, server.nRequests)

            Dim sTrialMsg As String = Nothing
            Drive(AutoShapeStart(), True, Sub(dlg)
                                              ClickButton(dlg, "btnTrial")
                                              sTrialMsg = Ctl(dlg, "txbMsg").Text
                                          End Sub)
            Assert.Contains(FAILED, sTrialMsg)
            Assert.DoesNotContain(LicenceServer.REFUSAL_MESSAGE, sTrialMsg)
            Assert.Equal(3, server.nRequests)

            Assert.False(AddinHost.Ribbon.grpRange.Visible)
            Assert.EndsWith("プレイヤー", Application.OpenForms.OfType(Of CLEXfrmClipExcel).First().Text)
            Assert.EndsWith("プレイヤー", Application.OpenForms.OfType(Of ATSPfrmWeAutoShape).First().Text)
        Finally
            server.Stop()
            CloseWindows()
        End Try
    End Sub

    ''' <summary>
    ''' Load with the registry flag 0 (trial recorded) and no record that decrypts shows that the
    ''' trial has ended and disables the trial button.
    ''' </summary>
    <Fact>
    Public Sub Load_TrialFlagWithoutRecord_ShowsTrialEnded()
        For Each start In {RibbonStart(), ClipExcelStart(), AutoShapeStart()}
            Dim oFlag = RegistryFlag(start.sRegistryValue)
            SetRegistryFlag(start.sRegistryValue, 0)
            Try
                Dim sMsg As String = Nothing
                Dim bTrial As Boolean = True
                Drive(start, True, Sub(dlg)
                                       sMsg = Ctl(dlg, "txbMsg").Text
                                       bTrial = Ctl(dlg, "btnTrial").Enabled
                                   End Sub)
                Assert.Equal("試用期間は終了しました。", sMsg)
                Assert.False(bTrial)
            Finally
                SetRegistryFlag(start.sRegistryValue, oFlag)
                CloseWindows()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' A user's start of one dialog: the button or menu item that opens it, the registry value and
    ''' the settings file it writes on success.
    ''' </summary>
    Private Class DialogStart
        Public sName As String
        Public open As Func(Of Boolean, Action)
        Public sRegistryValue As String
        Public sSettingsFile As String
    End Class

    ''' <summary>Ribbon btnActivation / btnTrial.</summary>
    Private Shared Function RibbonStart() As DialogStart
        Return New DialogStart With {
            .sName = "Ribbon",
            .open = Function(bTrial) Sub() AddinHost.Click(If(bTrial, AddinHost.Ribbon.btnTrial, AddinHost.Ribbon.btnActivation)),
            .sRegistryValue = "Tools",
            .sSettingsFile = "SystemSettingsAddinTool.xml"}
    End Function

    ''' <summary>ClipExcel window (ribbon シート部品), settings menu Activation / Trial.</summary>
    Private Shared Function ClipExcelStart() As DialogStart
        Return New DialogStart With {
            .sName = "ClipExcel",
            .open = Function(bTrial) Sub()
                                         Dim frm = OpenWindow(Of CLEXfrmClipExcel)(AddinHost.Ribbon.btnWeClipExcel)
                                         If bTrial Then frm.tsmiSettingsTrial.PerformClick() Else frm.tsmiSettingsActivation.PerformClick()
                                     End Sub,
            .sRegistryValue = "ClipExcel",
            .sSettingsFile = "SystemSettingsClipExcel.xml"}
    End Function

    ''' <summary>AutoShape window (ribbon 図形部品), settings menu Activation / Trial.</summary>
    Private Shared Function AutoShapeStart() As DialogStart
        Return New DialogStart With {
            .sName = "AutoShape",
            .open = Function(bTrial) Sub()
                                         Dim frm = OpenWindow(Of ATSPfrmWeAutoShape)(AddinHost.Ribbon.btnWeAutoShape)
                                         If bTrial Then frm.tsmiSettingsTrial.PerformClick() Else frm.tsmiSettingsActivation.PerformClick()
                                     End Sub,
            .sRegistryValue = "AutoShape",
            .sSettingsFile = "SystemSettingsAutoShape.xml"}
    End Function

    Private Shared Function OpenWindow(Of T As Form)(ByVal btn As RibbonButton) As T
        Dim frm = Application.OpenForms.OfType(Of T).FirstOrDefault()
        If frm Is Nothing Then
            AddinHost.Click(btn)
            frm = Application.OpenForms.OfType(Of T).First()
        End If
        Return frm
    End Function

    ''' <summary>
    ''' Opens the dialog through start and, while it is shown, does act(dialog) as a user would.
    ''' </summary>
    Private Shared Sub Drive(ByVal start As DialogStart, ByVal bTrial As Boolean, ByVal act As Action(Of Object))
        Dim bDialog As Boolean = False
        AddinHost.Answering(start.open(bTrial),
                                          Function(frm)
                                              If frm.GetType().Name.EndsWith("ActivationProductKey") Then
                                                  bDialog = True
                                                  act(frm)
                                                  Return DialogResult.Cancel
                                              End If
                                              Return DialogResult.OK
                                          End Function)
        Assert.True(bDialog, start.sName & ": no activation dialog opened")
    End Sub

    Private Shared Function Ctl(ByVal dlg As Form, ByVal sName As String) As Control
        Return dlg.Controls.Find(sName, True).First()
    End Function

    ''' <summary>Clicks a dialog's button; returns the texts of the message boxes it opened.</summary>
    Private Shared Function ClickButton(ByVal dlg As Form, ByVal sName As String) As List(Of String)
        ' The dialog itself is left open (None).
        Dim lstSeen = AddinHost.Answering(Sub() CType(Ctl(dlg, sName), Button).PerformClick(),
                                          Function(frm) If(frm Is dlg, DialogResult.None, DialogResult.OK))
        Return lstSeen.Where(Function(sText) sText <> dlg.Text).ToList()
    End Function

    Private Shared Function TypeKeyAndClickOK(ByVal dlg As Form, ByVal sKey As String) As List(Of String)
        Ctl(dlg, "txbProductKey").Text = sKey
        Return ClickButton(dlg, "btnOK")
    End Function

    Private Shared Function RegistryFlag(ByVal sValue As String) As Object
        Using baseKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
            Using key = baseKey.OpenSubKey(REGISTRY_KEY)
                Return If(key Is Nothing, Nothing, key.GetValue(sValue))
            End Using
        End Using
    End Function

    Private Shared Sub SetRegistryFlag(ByVal sValue As String, ByVal oFlag As Object)
        Using baseKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
            Using key = baseKey.CreateSubKey(REGISTRY_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree)
                If oFlag Is Nothing Then
                    key.DeleteValue(sValue, False)
                Else
                    key.SetValue(sValue, oFlag)
                End If
            End Using
        End Using
    End Sub

    Private Shared Function ProductsRecord(ByVal sFile As String) As String
        Dim sPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WeOfficeAddin", "Excel", sFile)
        Return If(File.Exists(sPath), New evnobexSettings(sPath).GetValue("Products"), Nothing)
    End Function

    ''' <summary>Starts the stand-in on a free port; returns the address a dialog posts to.</summary>
    Private Shared Function StartServer(ByVal server As LicenceServer) As String
        Dim tcp As New TcpListener(IPAddress.Loopback, 0)
        tcp.Start()
        Dim nPort = CType(tcp.LocalEndpoint, IPEndPoint).Port
        tcp.Stop()
        server.Start(nPort)
        Return "http://127.0.0.1:" & nPort & "/activation/productactivation.aspx"
    End Function

    Private Shared Sub CloseWindows()
        For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f Is CLEXfrmClipExcel OrElse TypeOf f Is ATSPfrmWeAutoShape).ToList()
            frm.Close()
        Next
    End Sub

End Class
