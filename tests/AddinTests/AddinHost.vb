Imports System.Reflection

''' <summary>
''' Starts the add-in once per test run through the host program's own start, and answers the
''' modal dialogs (message boxes and ShowDialog forms) that a job opens.
''' </summary>
Public Module AddinHost

    Private m_App As Excel.Application
    ''' <summary>How many Answering calls are running, one inside another; the innermost answers.</summary>
    Private m_nAnswering As Integer

    Public ReadOnly Property App As Excel.Application
        Get
            If m_App Is Nothing Then
                m_App = New Excel.Application()
                Host.HostProgram.StartAddIn(m_App)
            End If
            Return m_App
        End Get
    End Property

    Public ReadOnly Property Ribbon As RibbonWe
        Get
            Return If(App IsNot Nothing, ExcelAddinRenroRen.Globals.Ribbons.RibbonWe, Nothing)
        End Get
    End Property

    ''' <summary>A new workbook of three sheets, its first sheet active and A1 selected.</summary>
    Public Function NewSheet() As Excel.Worksheet
        Dim book As Excel.Workbook = App.Workbooks.Add()
        book.Activate()
        Dim ws As Excel.Worksheet = book.Worksheets(1)
        ws.Activate()
        ws.Range("A1").Select()
        Return ws
    End Function

    ''' <summary>Lets the windows' events (a folder watcher's among them) run until cond holds, five seconds at most.</summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean)) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not cond() AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return cond()
    End Function

    ''' <summary>
    ''' Makes a folder under sParent on disk, renames it and deletes it; after each step the window's
    ''' tree follows (shown tells whether a folder has a node).
    ''' </summary>
    Public Sub FolderMadeRenamedDeleted(ByVal sParent As String, ByVal shown As Func(Of String, Boolean))
        Dim sMade = Path.Combine(sParent, "新規")
        Directory.CreateDirectory(sMade)
        Assert.True(WaitFor(Function() shown(sMade)))
        Directory.Move(sMade, sMade & "2")
        Assert.True(WaitFor(Function() shown(sMade & "2")))
        Directory.Delete(sMade & "2")
        Assert.True(WaitFor(Function() Not shown(sMade & "2")))
    End Sub

    ''' <summary>Raises a ribbon button's Click, as Excel does.</summary>
    Public Sub Click(ByVal button As RibbonButton)
        button.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs action; each modal dialog that opens meanwhile is passed to answer (which may fill it)
    ''' and closed with the DialogResult answer gives. Returns the message (or title) of each.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As Func(Of Form, DialogResult) = Nothing) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim lstDone As New List(Of Form)
        m_nAnswering += 1
        Dim nLevel As Integer = m_nAnswering
        Dim tmr As New Timer()
        tmr.Interval = 30
        AddHandler tmr.Tick, Sub()
                                 If nLevel <> m_nAnswering Then Return
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If frm.Modal AndAlso frm.Visible AndAlso Not lstDone.Contains(frm) Then
                                         lstDone.Add(frm)
                                         ' Answered from the dialog's own loop, not inside the tick, so the
                                         ' timer goes on answering what the answer itself opens.
                                         Dim frmAnswered As Form = frm
                                         frm.BeginInvoke(New MethodInvoker(Sub()
                                                                               lstSeen.Add(DialogText(frmAnswered))
                                                                               frmAnswered.DialogResult = If(answer Is Nothing, DialogResult.OK, answer(frmAnswered))
                                                                           End Sub))
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
        Finally
            tmr.Stop()
            tmr.Dispose()
            m_nAnswering -= 1
        End Try
        Return lstSeen
    End Function

    ''' <summary>
    ''' Runs action with the modifier keys (Shift, Control, Alt) held down, as Control.ModifierKeys reads
    ''' them: Mono keeps the keyboard state in its X11 driver's key table.
    ''' </summary>
    Public Sub Holding(ByVal modifiers As Keys, ByVal action As Action)
        Dim kb As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim table() As Byte = kb.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(kb)
        Dim lstKeys As New List(Of Keys)
        If (modifiers And Keys.Shift) = Keys.Shift Then lstKeys.Add(Keys.ShiftKey)
        If (modifiers And Keys.Control) = Keys.Control Then lstKeys.Add(Keys.ControlKey)
        If (modifiers And Keys.Alt) = Keys.Alt Then lstKeys.Add(Keys.Menu)
        For Each k In lstKeys
            table(k) = table(k) Or &H80
        Next
        Try
            action()
        Finally
            For Each k In lstKeys
                table(k) = table(k) And &H7F
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Answers a common dialog with a path, as a user choosing it: Mono shows the dialog as a form whose
    ''' owner field is the dialog. A folder is picked; a file name is typed and the Open/Save button
    ''' pressed. A message box is answered OK; any other window is left open.
    ''' </summary>
    Public Function Choosing(ByVal frm As Form, ByVal sPath As String) As DialogResult
        Dim bf = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim fld As FieldInfo = frm.GetType().GetField("owner", bf)
        Dim dlg As Object = If(fld Is Nothing, Nothing, fld.GetValue(frm))
        If TypeOf dlg Is FolderBrowserDialog Then
            CType(dlg, FolderBrowserDialog).SelectedPath = sPath
            Return DialogResult.OK
        End If
        If TypeOf dlg Is FileDialog Then
            ' The folder the dialog shows may not exist (the Desktop of a fresh home, or a folder since
            ' deleted); Mono then refuses any name, so it is made.
            Dim view As Object = GetType(FileDialog).GetField("mwfFileView", bf).GetValue(dlg)
            Dim sShown = CStr(view.GetType().GetProperty("CurrentRealFolder").GetValue(view))
            If sShown IsNot Nothing Then IO.Directory.CreateDirectory(sShown)
            CType(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(dlg), ComboBox).Text = sPath
            CType(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(dlg), Button).PerformClick()
            Return frm.DialogResult
        End If
        Return If(frm.GetType().Name = "MessageBoxForm", DialogResult.OK, DialogResult.None)
    End Function

    ''' <summary>A message box's text (Mono keeps it in a private field), else the form's title.</summary>
    Private Function DialogText(ByVal frm As Form) As String
        For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If fld.FieldType Is GetType(String) AndAlso fld.Name.ToLower().Contains("text") Then
                Return CStr(fld.GetValue(frm))
            End If
        Next
        Return frm.Text
    End Function

End Module
