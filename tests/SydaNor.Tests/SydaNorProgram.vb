''' <summary>
''' Starts SydaNor the way SydaNor.exe starts it: the given command line, the program's folder as its
''' folder, My.Forms.frmMain (My.MyApplication.OnCreateMainForm) running its message loop on an STA
''' thread. It answers the program's message boxes as a user would: each box takes the next answer of
''' Answers, or else its default button, and its caption and text are kept in MessageBoxes. It plays
''' the console page's part (Send, StartPage) and the user's clicks (Post, Click, Dialog).
''' </summary>
Public Class SydaNorProgram
    Implements IDisposable

    Public Shared ReadOnly stFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly MessageBoxes As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public frm As SydaNor.frmMain
    Private ReadOnly thUI As Thread
    Private ReadOnly evShown As New ManualResetEvent(False)
    Private ReadOnly lstPosted As New List(Of IAsyncResult)
    Private ctxLoop As ApplicationContext
    Private exStart As Exception
    Private fEnded As Boolean

    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv() As String) As Integer
    End Function

    ''' <summary>Sets the process's command line (Environment.GetCommandLineArgs) as SydaNor.exe would see it.</summary>
    Public Shared Sub subSetCommandLine(ParamArray args() As String)
        Dim argv As String() = {Path.Combine(stFolder, "SydaNor.exe")}
        mono_runtime_set_main_args(args.Length + 1, argv.Concat(args).ToArray())
    End Sub

    Public Sub New(ParamArray args() As String)
        ' The single-instance mutex of a program whose window thread ended without letting it go is
        ' abandoned: it is taken over and let go, as the end of that program's process would let it go.
        Using m As New Mutex(False, "cc4win_mutex")
            Try
                If m.WaitOne(0) Then m.ReleaseMutex()
            Catch ex As AbandonedMutexException
                m.ReleaseMutex()
            End Try
        End Using
        subSetCommandLine(args)
        thUI = New Thread(Sub()
                              Dim timAnswer As New Windows.Forms.Timer With {.Interval = 100}
                              AddHandler timAnswer.Tick, AddressOf subAnswerMessageBoxes
                              timAnswer.Start()
                              Try
                                  frm = SydaNor.My.MyProject.Forms.frmMain
                                  AddHandler frm.Shown, Sub() evShown.Set()
                                  ctxLoop = New ApplicationContext(frm)
                                  Application.Run(ctxLoop)
                                  If ctxLoop.MainForm IsNot frm AndAlso ctxLoop.MainForm IsNot Nothing Then ctxLoop.MainForm.Dispose()
                              Catch ex As Exception
                                  exStart = ex
                                  evShown.Set()
                              End Try
                              timAnswer.Dispose()
                          End Sub)
        thUI.SetApartmentState(ApartmentState.STA)
        thUI.IsBackground = True
        thUI.Start()
        Assert.True(evShown.WaitOne(60000), "the main window did not open")
        If exStart IsNot Nothing Then Throw New Exception("the main window did not open", exStart)
    End Sub

    ''' <summary>Starts the program with agent1's account and the stand-in's site on its command line, and signs in (SignIn).</summary>
    Public Shared Function SignedIn(server As CCServer) As SydaNorProgram
        Dim prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", server.Site)
        Try
            prog.SignIn()
        Catch
            prog.Dispose()
            Throw
        End Try
        Return prog
    End Function

    Private Sub subAnswerMessageBoxes(sender As Object, e As EventArgs)
        If fEnded Then
            ' The quit goes to the loop's main form. When a modal loop that was ending took it for its
            ' own, the main form is closed and takes no other: a new hidden one takes its place.
            If ctxLoop.MainForm Is frm Then
                Dim frmQuit As New Form()
                If frmQuit.Handle <> IntPtr.Zero Then ctxLoop.MainForm = frmQuit
            End If
            Application.ExitThread()
            Return
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim stText = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                SyncLock MessageBoxes
                    MessageBoxes.Add(f.Text & ": " & stText)
                End SyncLock
                If Answers.Count > 0 Then
                    f.DialogResult = Answers.Dequeue()
                Else
                    CType(f.AcceptButton, Button).PerformClick()
                End If
            End If
        Next
    End Sub

    ''' <summary>Runs f on the program's UI thread and returns its result.</summary>
    Public Function UI(Of T)(f As Func(Of T)) As T
        Return CType(frm.Invoke(f), T)
    End Function

    Public Sub UI(a As Action)
        frm.Invoke(a)
    End Sub

    ''' <summary>Raises a timer's Tick on the program's UI thread, as its interval's end would.</summary>
    Public Sub Tick(tim As Windows.Forms.Timer)
        UI(Sub() GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tim, {EventArgs.Empty}))
    End Sub

    ''' <summary>Delivers a window message to the main window's WndProc on its UI thread, as Windows does.</summary>
    Public Sub WndProc(nMsg As Integer, wParam As IntPtr, lParam As IntPtr)
        UI(Sub() GetType(SydaNor.frmMain).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                      frm, {Message.Create(frm.Handle, nMsg, wParam, lParam)}))
    End Sub

    ''' <summary>True once fDone (run on the UI thread) answers True within nMs milliseconds.</summary>
    Public Function WaitFor(fDone As Func(Of Boolean), Optional nMs As Integer = 10000) As Boolean
        Dim dtEnd As Date = Date.Now.AddMilliseconds(nMs)
        Do
            If UI(fDone) Then Return True
            Thread.Sleep(100)
        Loop While Date.Now < dtEnd
        Return False
    End Function

    ''' <summary>True once a message box whose caption or text holds stPart has been answered.</summary>
    Public Function WaitForMessageBox(stPart As String, Optional nMs As Integer = 10000) As Boolean
        Return WaitFor(Function() MessageBoxes.Any(Function(m) m.Contains(stPart)), nMs)
    End Function

    ''' <summary>The console page's encoding of a SendEvent value (CommunicationWithServer.UnescapeHex undoes it): two hex digits per character.</summary>
    Public Shared Function Hex(stValue As String) As String
        Return String.Concat(stValue.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    ''' <summary>
    ''' Plays the console page's window.external.SendEvent(id, action, values...) on the program's UI
    ''' thread, each value hex-encoded as the page sends it.
    ''' </summary>
    Public Sub Send(nWidgetID As Integer, stAction As String, ParamArray arrValues() As String)
        Dim v As String() = arrValues.Select(Function(st) Hex(st)).Concat(Enumerable.Repeat("", 13)).ToArray()
        UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(nWidgetID, stAction, v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), v(8), v(9), v(10), v(11), v(12)))
    End Sub

    ''' <summary>The page's session start: sessiondata (session 4711), then its widgets as id, type pairs.</summary>
    Public Sub StartPage(ParamArray arrWidgets() As String)
        Send(0, "sessiondata", "Voice¬Stats", "7", "0", "0", "4711", "0", "key", "Agent One", "Sales", "1", "0")
        For n As Integer = 0 To arrWidgets.Length - 1 Step 2
            Send(CInt(arrWidgets(n)), "create", arrWidgets(n + 1), arrWidgets(n + 1) & " widget")
        Next
    End Sub

    ''' <summary>The commands waiting in the slow dispatch queue (S.colSlowDispatchItems), oldest first.</summary>
    Friend Function Queued(stCommand As String) As List(Of SydaNor.DispatchItem)
        Return UI(Function() SydaNor.S.colSlowDispatchItems.Cast(Of SydaNor.DispatchItem)().Where(Function(d) d.stCommandName = stCommand).ToList())
    End Function

    ''' <summary>Clicks Log In on the sign-in panel and plays the console page's title change that completes the sign-in.</summary>
    Public Sub SignIn()
        UI(Sub() frm.LoginStuff1.btnLogIn.PerformClick())
        Assert.True(UI(Function() SydaNor.S.Running), UI(Function() frm.LoginStuff1.lblError.Text))
        UI(Sub() frm.LoginStuff1.TitleChange("Console"))
        Assert.False(UI(Function() frm.LoginStuff1.Visible), "the sign-in did not complete")
    End Sub

    ''' <summary>
    ''' Runs a on the UI thread without waiting for it: a click or an event whose handler shows a
    ''' modal dialog. Returned tells when it has returned.
    ''' </summary>
    Public Sub Post(a As Action)
        SyncLock lstPosted
            lstPosted.Add(frm.BeginInvoke(a))
        End SyncLock
    End Sub

    ''' <summary>Raises a control's protected On* event method (OnClick, OnMouseClick) as a user's click does, through Post.</summary>
    Public Sub Click(ctl As Control, Optional stMethod As String = "OnClick", Optional e As EventArgs = Nothing)
        Dim mi = GetType(Control).GetMethod(stMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Post(Sub() mi.Invoke(ctl, {If(e, EventArgs.Empty)}))
    End Sub

    ''' <summary>The open (visible) form of type T, or Nothing.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Return UI(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible))
    End Function

    ''' <summary>The open form of type T once it shows.</summary>
    Public Function WaitForForm(Of T As Form)() As T
        Assert.True(WaitFor(Function() OpenForm(Of T)() IsNot Nothing), GetType(T).Name & " did not show")
        Return OpenForm(Of T)()
    End Function

    ''' <summary>Posts a click whose handler shows a modal dialog, and returns the dialog once it shows.</summary>
    Public Function Dialog(Of T As Form)(click As Action) As T
        Post(click)
        Return WaitForForm(Of T)()
    End Function

    ''' <summary>True once the posted clicks and events, but nOpen of them, have returned (their dialogs closed).</summary>
    Public Function Returned(Optional nOpen As Integer = 0) As Boolean
        Return SpinWait.SpinUntil(Function()
                                      SyncLock lstPosted
                                          Return lstPosted.Where(Function(ar) Not ar.IsCompleted).Count() = nOpen
                                      End SyncLock
                                  End Function, 10000)
    End Function

    ''' <summary>Closes the program through its window, as its user does, and waits until it has closed.</summary>
    Public Sub Close()
        frm.BeginInvoke(New Action(Sub() frm.Close()))
        Assert.True(Closed(), "the program did not close")
    End Sub

    ''' <summary>True once the program has closed its window and its UI thread has ended (within 20 s).</summary>
    Public Function Closed() As Boolean
        Return thUI.Join(20000) AndAlso frm.IsDisposed
    End Function

    ''' <summary>
    ''' Ends the program's message loop as the end of its process would: its tray icon goes, its
    ''' VoIP event workers end (their queues are shared with the next program's), its global hot
    ''' keys and the single-instance mutex its window holds are let go. From then on its
    ''' message-box timer no longer answers boxes (a later program's are not this one's) but asks the
    ''' loop again to end: a modal loop that is ending (a dialog just closed, or closed by the end)
    ''' may take the first quit for its own.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If thUI.IsAlive Then
            Try
                frm.BeginInvoke(New Action(Sub()
                                               frm.NotifyIcon1.Visible = False
                                               frm.VoIPHelper1.Shutdown()
                                               For nID As Integer = 1 To 5
                                                   frm.subUnregisterHotKey(nID)
                                               Next
                                               Try
                                                   CType(GetType(SydaNor.frmMain).GetField("mutexRunning", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Mutex).ReleaseMutex()
                                               Catch ex As ApplicationException
                                               End Try
                                               SydaNor.My.MyProject.Forms.frmMain = Nothing
                                               fEnded = True
                                               Application.ExitThread()
                                           End Sub))
            Catch ex As InvalidOperationException
                fEnded = True
            End Try
            thUI.Join(10000)
        End If
        fEnded = True
    End Sub
End Class

''' <summary>
''' The contact-centre server stand-in (stubs/ccserver) on a free loopback port. Given accounts and
''' cc4win updates, it runs from a copy in a folder of its own with those files.
''' </summary>
Public Class CCServer
    Implements IDisposable

    Public ReadOnly nPort As Integer
    Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "ccserver-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly stUploads As String = Path.Combine(stFolder, "uploads")
    Private ReadOnly p As Process

    Public Sub New(Optional stAccounts As String = Nothing, Optional stCC4winXML As String = Nothing)
        Dim stExe As String = Path.Combine(SydaNorProgram.stFolder, "ccserver.exe")
        If stAccounts IsNot Nothing Then
            Directory.CreateDirectory(stFolder)
            File.Copy(stExe, Path.Combine(stFolder, "ccserver.exe"))
            stExe = Path.Combine(stFolder, "ccserver.exe")
            File.WriteAllText(Path.Combine(stFolder, "accounts.txt"), stAccounts)
            File.WriteAllText(Path.Combine(stFolder, "cc4win.xml"), stCC4winXML)
        End If
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        nPort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        p = Process.Start(New ProcessStartInfo("mono", stExe & " " & nPort & " " & stUploads) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("listening", p.StandardOutput.ReadLine())
    End Sub

    ''' <summary>The site as typed on the sign-in panel.</summary>
    Public ReadOnly Property Site As String
        Get
            Return "127.0.0.1:" & nPort
        End Get
    End Property

    ''' <summary>The web status page: the operators signed in through emergency login.</summary>
    Public Function WebStatus() As String
        Using wc As New Net.WebClient
            Return wc.DownloadString("http://" & Site & "/auto_webstatus.asp")
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        p.Kill()
        p.WaitForExit()
        If Directory.Exists(stFolder) Then Directory.Delete(stFolder, True)
    End Sub
End Class

''' <summary>
''' The program's event log while this lives, kept by Mono in a folder of files
''' (MONO_EVENTLOG_TYPE=local:folder): the program's LogEvent lines and, with its detailed event log
''' on, each event of the page and each command it sends to the page ("subDispatch w:.. cmd:.. val:..").
''' </summary>
Public Class ProgramLog
    Implements IDisposable

    Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "sydanor-log-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly stOldType As String = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & stFolder)
    End Sub

    Public ReadOnly Property Text As String
        Get
            If Not Directory.Exists(stFolder) Then Return ""
            Return String.Join(vbLf, Directory.GetFiles(stFolder, "*.log", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", stOldType)
        If Directory.Exists(stFolder) Then Directory.Delete(stFolder, True)
    End Sub
End Class

''' <summary>
''' Keeps the program's settings and puts them back, saved: My.Settings lives as long as the test
''' process, and a start with no saved Host reloads the saved ones (subUpdateApplicationSettings).
''' With fDefaults the test starts from the defaults (each test's server has its own port).
''' </summary>
Public Class KeptSettings
    Implements IDisposable

    Private ReadOnly values As New Dictionary(Of String, Object)

    Public Sub New(Optional fDefaults As Boolean = False)
        For Each p As Configuration.SettingsProperty In SydaNor.My.MySettings.Default.Properties
            values(p.Name) = SydaNor.My.MySettings.Default(p.Name)
        Next
        If fDefaults Then SydaNor.My.MySettings.Default.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each kv In values
            SydaNor.My.MySettings.Default(kv.Key) = kv.Value
        Next
        SydaNor.My.MySettings.Default.Save()
    End Sub
End Class

''' <summary>
''' A window manager (Debian package openbox) on the test display while it lives, as a desktop has
''' one: only with it does a window minimise and come back, and become the active window that
''' SendKeys types into. Its start-up command marks when it manages windows.
''' </summary>
Public Class WindowManager
    Implements IDisposable

    Private ReadOnly p As Process

    Public Sub New()
        Dim stReady = Path.Combine(Path.GetTempPath(), "openbox-" & Guid.NewGuid().ToString("N"))
        p = Process.Start(New ProcessStartInfo("openbox", "--sm-disable --startup ""touch " & stReady & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
        Dim dtEnd = Date.Now.AddSeconds(20)
        Do Until File.Exists(stReady) OrElse Date.Now > dtEnd
            Thread.Sleep(50)
        Loop
        Assert.True(File.Exists(stReady), "openbox did not start")
        File.Delete(stReady)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
    End Sub
End Class

''' <summary>
''' Browsers on PATH while this lives (the machine has none): each only notes how it was started, a
''' line "name arguments" of Started.
''' </summary>
Public Class Browsers
    Implements IDisposable

    Private ReadOnly stBin As String = Path.Combine(Path.GetTempPath(), "browsers-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly stPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New(ParamArray arrNames() As String)
        Directory.CreateDirectory(stBin)
        For Each stName As String In arrNames
            File.WriteAllText(Path.Combine(stBin, stName), "#!/bin/sh" & vbLf & "echo ""$(basename ""$0"") $*"" >> " & Path.Combine(stBin, "started") & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(stBin, stName)).WaitForExit()
        Next
        Environment.SetEnvironmentVariable("PATH", stBin & ":" & stPath)
    End Sub

    Public Function Started() As String()
        Dim stStarted As String = Path.Combine(stBin, "started")
        Return If(File.Exists(stStarted), File.ReadAllLines(stStarted), New String() {})
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", stPath)
        Directory.Delete(stBin, True)
    End Sub
End Class
