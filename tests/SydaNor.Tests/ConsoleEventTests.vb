''' <summary>
''' What the tests of the console page's events (S3) and of the connection widget (S7) share: the
''' page's side of window.external, the sign-in the page follows, and ways to click and to read what
''' the program leaves (the slow dispatch queue, its dialogs, its event log).
''' </summary>
Friend NotInheritable Class ConsolePage

    ''' <summary>The page's encoding of a SendEvent value: two hex digits per character.</summary>
    Shared Function Hex(ByVal stValue As String) As String
        Return String.Concat(stValue.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    Private Shared Function funEvent(ByVal nWidgetID As Integer, ByVal stAction As String, ByVal arrValues() As String) As Action
        Dim v(12) As String
        For n As Integer = 0 To 12
            v(n) = If(n < arrValues.Length, Hex(arrValues(n)), "")
        Next
        Return Sub() S.CC4WebExternalObject.SendEvent(nWidgetID, stAction, v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), v(8), v(9), v(10), v(11), v(12))
    End Function

    ''' <summary>
    ''' Plays the page's window.external.SendEvent(id, action, values...) on the program's UI
    ''' thread, each value hex-encoded as the page sends it.
    ''' </summary>
    Shared Sub Send(ByVal prog As SydaNorProgram, ByVal nWidgetID As Integer, ByVal stAction As String, ParamArray arrValues() As String)
        prog.UI(funEvent(nWidgetID, stAction, arrValues))
    End Sub

    ''' <summary>
    ''' As Send, without waiting for it: for events that open a modal dialog. The result completes
    ''' once the event has been handled (see Handled).
    ''' </summary>
    Shared Function Post(ByVal prog As SydaNorProgram, ByVal nWidgetID As Integer, ByVal stAction As String, ParamArray arrValues() As String) As IAsyncResult
        Return prog.frm.BeginInvoke(funEvent(nWidgetID, stAction, arrValues))
    End Function

    ''' <summary>
    ''' Starts the program with the account and the stand-in's site, presses Log In and completes
    ''' the sign-in as the console page's title change does.
    ''' </summary>
    Shared Function SignIn(ByVal server As CCServer, Optional ByVal stUser As String = "agent1", Optional ByVal stPassword As String = "agent1pw") As SydaNorProgram
        Dim prog As New SydaNorProgram("-u", stUser, "-p", stPassword, "-w", server.Site)
        prog.UI(Sub() prog.frm.LoginStuff1.btnLogIn.PerformClick())
        Assert.True(prog.UI(Function() S.Running), "the sign-in did not start")
        prog.UI(Sub() prog.frm.LoginStuff1.TitleChange("SydaNor console"))
        Assert.False(prog.UI(Function() prog.frm.LoginStuff1.Visible))
        Return prog
    End Function

    ''' <summary>The page's session start: sessiondata (session 4711), then its widgets as id, type pairs.</summary>
    Shared Sub StartPage(ByVal prog As SydaNorProgram, ParamArray arrWidgets() As String)
        Send(prog, 0, "sessiondata", "Voice¬Stats", "7", "0", "0", "4711", "0", "key", "Agent One", "Sales", "1", "0")
        For n As Integer = 0 To arrWidgets.Length - 1 Step 2
            Send(prog, CInt(arrWidgets(n)), "create", arrWidgets(n + 1), arrWidgets(n + 1) & " widget")
        Next
    End Sub

    ''' <summary>The commands waiting in the slow dispatch queue (S.colSlowDispatchItems), oldest first.</summary>
    Shared Function Queued(ByVal prog As SydaNorProgram, ByVal stCommand As String) As List(Of DispatchItem)
        Return prog.UI(Function() S.colSlowDispatchItems.Cast(Of DispatchItem)().Where(Function(d) d.stCommandName = stCommand).ToList())
    End Function

    ''' <summary>
    ''' Raises a control's protected On* event method (OnClick, OnMouseClick) as a user's click does,
    ''' without waiting for what it opens; the result completes once the handler has returned.
    ''' </summary>
    Shared Function Click(ByVal prog As SydaNorProgram, ByVal ctl As Control, Optional ByVal stMethod As String = "OnClick", Optional ByVal e As EventArgs = Nothing) As IAsyncResult
        Dim mi = GetType(Control).GetMethod(stMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return prog.frm.BeginInvoke(New Action(Sub() mi.Invoke(ctl, {If(e, EventArgs.Empty)})))
    End Function

    ''' <summary>Clicks a menu item as Click does a control.</summary>
    Shared Function ClickItem(ByVal prog As SydaNorProgram, ByVal item As ToolStripItem) As IAsyncResult
        Return prog.frm.BeginInvoke(New Action(Sub() item.PerformClick()))
    End Function

    ''' <summary>
    ''' True once a Post, Click or ClickItem has been handled, its dialogs closed and their modal
    ''' loops ended (a program ended while one still runs may not end).
    ''' </summary>
    Shared Function Handled(ByVal ar As IAsyncResult) As Boolean
        Return ar.AsyncWaitHandle.WaitOne(10000)
    End Function

    ''' <summary>The open form of type T once it shows, else Nothing after 10 s.</summary>
    Shared Function WaitForForm(Of T As Form)(ByVal prog As SydaNorProgram) As T
        Dim f As T = Nothing
        prog.WaitFor(Function()
                         f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                         Return f IsNot Nothing
                     End Function)
        Return f
    End Function

End Class

''' <summary>
''' The program's event log while it lives: EventLog.WriteEntry goes to a private folder
''' (MONO_EVENTLOG_TYPE=local:folder), whose entries Entries reads.
''' </summary>
Friend Class ProgramEventLog
    Implements IDisposable

    Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "sydanor-eventlog-" & Guid.NewGuid().ToString("N"))

    Sub New()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & stFolder)
    End Sub

    Function Entries() As List(Of String)
        If Not Directory.Exists(stFolder) Then Return New List(Of String)
        Return Directory.GetFiles(stFolder, "*.log", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function

    Function Has(ByVal stPart As String) As Boolean
        Return Entries().Any(Function(e) e.Contains(stPart))
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        If Directory.Exists(stFolder) Then Directory.Delete(stFolder, True)
    End Sub
End Class

''' <summary>S3: the console page's events (clsCC4WebExternalObject.SendEvent).</summary>
Public Class ConsoleEventTests

    <Fact>
    Public Sub APageSequenceBuildsTheWidgets()
        Using server As New CCServer(), prog As SydaNorProgram = ConsolePage.SignIn(server)
            ConsolePage.StartPage(prog, "3", "connection", "20", "voipphone", "21", "currentcall", "22", "opinout", "23", "webbrowser",
                                  "24", "whirligig", "25", "qcl", "26", "test", "27", "chart")
            Assert.Equal("SydaNor - Sales (logged in as Agent One)", prog.UI(Function() prog.frm.Text))
            Assert.Equal({"Voice", "Stats"}, prog.UI(Function() S.FeatureList.Cast(Of String).ToArray()))
            Assert.Equal({"3:widgetex_connection", "20:widgetex_VoIPphone", "21:widgetex_currentCall", "22:widgetex_opInOut", "23:widgetex_webBrowser",
                          "24:widgetex_whirligig", "25:widgetex_QCL", "26:widgetex_test", "27:widgetex_generic"},
                         prog.UI(Function() S.Widgets.Cast(Of IWidgetExtension)().Select(Function(w) w.P.WidgetID & ":" & w.GetType().Name).ToArray()))
            Assert.True(prog.UI(Function() S.ConnectionWidget Is S.Widget(3) AndAlso S.VoIPPhone Is S.Widget(20) AndAlso S.CurrentCallWidget Is S.Widget(21) AndAlso
                                    S.InOutWidget Is S.Widget(22) AndAlso S.DefaultWebBrowser Is S.Widget(23)))
            ' a new session (the page reloaded) starts with no widgets
            ConsolePage.Send(prog, 0, "sessiondata", "", "7", "0", "1", "4712", "0", "key", "Agent One", "Sales", "1", "0")
            Assert.Equal(0, prog.UI(Function() S.Widgets.Count))
            Assert.Empty(prog.MessageBoxes)
        End Using
    End Sub

    <Fact>
    Public Sub EventDebugLogsEachEventAndDispatch()
        Using log As New ProgramEventLog(), prog As New SydaNorProgram()
            ConsolePage.Send(prog, 0, "event_debug_enable", "true")
            Assert.True(prog.UI(Function() prog.frm.EventDebug))
            Assert.Equal("Detailed Eventlog - Disable", prog.UI(Function() S.ConnectionWidget.EventLoopDebugEnabledToolStripMenuItem.Text))
            ConsolePage.Send(prog, 3, "create", "connection", "connection widget")
            Assert.True(log.Has("EventHandler: widgetid:3 state:create v1:connection v2:connection widget"))
            ' the client's information goes out under the connection widget's id
            Assert.True(log.Has("subDispatch w:3 cmd:cc4winInfo val:SydaNor version"))
            ConsolePage.Send(prog, 0, "event_debug_enable", "false")
            Assert.False(prog.UI(Function() prog.frm.EventDebug))
            ConsolePage.Send(prog, 3, "status", "quiet")
            Assert.False(log.Has("state:status"))
        End Using
    End Sub

    <Fact>
    Public Sub DisplayMsgShowsTheServersMessage()
        Using prog As New SydaNorProgram()
            ' a value of odd length is not the page's encoding: the event is dropped
            prog.UI(Sub() S.CC4WebExternalObject.SendEvent(0, "display_msg", ConsolePage.Hex("Dropped") & "4"))
            ConsolePage.Send(prog, 0, "display_msg", "Please call your supervisor")
            Assert.True(prog.WaitForMessageBox("Message from Server: Please call your supervisor"))
            Assert.DoesNotContain(prog.MessageBoxes, Function(m) m.Contains("Dropped"))
        End Using
    End Sub

    <Fact>
    Public Sub PlacementMovesTheWindowUnlessTheAgentSavedOne()
        Using kept As New KeptSettings("Left", "Top", "Width", "Height"), server As New CCServer(), prog As SydaNorProgram = ConsolePage.SignIn(server)
            prog.UI(Sub()
                        SydaNor.My.MySettings.Default.Left = 0 : SydaNor.My.MySettings.Default.Top = 0
                        SydaNor.My.MySettings.Default.Width = 0 : SydaNor.My.MySettings.Default.Height = 0
                    End Sub)
            ConsolePage.Send(prog, 0, "placement", "40", "30", "700", "500")
            Assert.Equal(New Drawing.Rectangle(40, 30, 700, 500), prog.UI(Function() prog.frm.Bounds))
            prog.UI(Sub()
                        SydaNor.My.MySettings.Default.Left = 60 : SydaNor.My.MySettings.Default.Top = 50
                        SydaNor.My.MySettings.Default.Width = 650 : SydaNor.My.MySettings.Default.Height = 480
                    End Sub)
            ConsolePage.Send(prog, 0, "placement", "40", "30", "700", "500")
            Assert.Equal(New Drawing.Rectangle(60, 50, 650, 480), prog.UI(Function() prog.frm.Bounds))
        End Using
    End Sub

    ''' <summary>Raises the browser's Navigating for the URL (top frame) and tells whether the program cancelled it.</summary>
    Private Shared Function funNavigationBlocked(ByVal prog As SydaNorProgram, ByVal stURL As String) As Boolean
        Dim e As New WebBrowserNavigatingEventArgs(New Uri(stURL), "")
        prog.UI(Sub() GetType(WebBrowser).GetMethod("OnNavigating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.WebBrowser1, {e}))
        Return e.Cancel
    End Function

    <Fact>
    Public Sub TrustedDomainsLetTheConsoleOpenOnlyThoseSites()
        Using kept As New KeptSettings("AllowedUrls"), prog As New SydaNorProgram()
            prog.UI(Sub() SydaNor.My.MySettings.Default.AllowedUrls = "")
            ConsolePage.Send(prog, 0, "trusted_domains", "*.partner.test;crm.example")
            Assert.False(funNavigationBlocked(prog, "http://www.partner.test/caller?id=5"))
            Assert.False(funNavigationBlocked(prog, "http://crm.example/"))
            Assert.True(funNavigationBlocked(prog, "http://badpartner.test/"))
            Assert.Contains("has been blocked", ConsolePage.Queued(prog, "cc4win_error").Single().stCommandValue)
            ' the allowed sites the server gave at sign-in (the setting) win over the page's list
            prog.UI(Sub() SydaNor.My.MySettings.Default.AllowedUrls = "127.0.0.1")
            ConsolePage.Send(prog, 0, "trusted_domains", "crm.example")
            Assert.True(funNavigationBlocked(prog, "http://crm.example/"))
            Assert.False(funNavigationBlocked(prog, "http://127.0.0.1:8080/crm"))
        End Using
    End Sub

    <Fact>
    Public Sub PingKeepsTheLastTwoPingTimes()
        Using prog As New SydaNorProgram()
            ConsolePage.Send(prog, 0, "ping")
            Dim dtFirst As Date = prog.UI(Function() S.ConnectionWidget.CurrentPingTime)
            Assert.InRange(Date.UtcNow.Subtract(dtFirst).TotalSeconds, 0, 5)
            Thread.Sleep(20)
            ConsolePage.Send(prog, 0, "ping")
            Assert.Equal(dtFirst, prog.UI(Function() S.ConnectionWidget.LastPingTime))
            Assert.True(prog.UI(Function() S.ConnectionWidget.CurrentPingTime) > dtFirst)
        End Using
    End Sub

    <Fact>
    Public Sub ServerConnectionInfoAndSpeexSwitches()
        Using prog As New SydaNorProgram()
            ConsolePage.Send(prog, 0, "server_conn_info_enable", "true")
            Assert.True(prog.UI(Function() S.ConnectionWidget.blShowServerConnectionInfo AndAlso S.ConnectionWidget.blExpanded))
            Assert.Equal("Hide Server Communication", prog.UI(Function() S.ConnectionWidget.ShowServerCommunicationToolStripMenuItem.Text))
            ConsolePage.Send(prog, 0, "server_conn_info_enable", "false")
            Assert.False(prog.UI(Function() S.ConnectionWidget.blShowServerConnectionInfo OrElse S.ConnectionWidget.txtStatus.Visible))
            Assert.Equal("Show Server Communication", prog.UI(Function() S.ConnectionWidget.ShowServerCommunicationToolStripMenuItem.Text))
            ConsolePage.Send(prog, 0, "voip_speex_enable", "true")
            Assert.True(prog.UI(Function() S.ConnectionWidget.fShowSpeexConfigButton))
            ConsolePage.Send(prog, 0, "voip_speex_enable", "false")
            Assert.False(prog.UI(Function() S.ConnectionWidget.fShowSpeexConfigButton))
        End Using
    End Sub

    <Fact>
    Public Sub ExternalBrowserOpensTheUrlInTheChosenBrowser()
        Dim stBin As String = Path.Combine(Path.GetTempPath(), "sydanor-browser-" & Guid.NewGuid().ToString("N"))
        Dim stPath As String = Environment.GetEnvironmentVariable("PATH")
        Directory.CreateDirectory(stBin)
        ' the machine has no browser: a chrome.exe on PATH notes the arguments it was started with
        File.WriteAllText(Path.Combine(stBin, "chrome.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Path.Combine(stBin, "opened") & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(stBin, "chrome.exe")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", stBin & ":" & stPath)
        Try
            Using prog As New SydaNorProgram()
                ConsolePage.Send(prog, 0, "external_browser", "-2", "http://127.0.0.1:9/crm?id=5")
                Assert.True(prog.WaitFor(Function() File.Exists(Path.Combine(stBin, "opened"))))
                Assert.Equal("http://127.0.0.1:9/crm?id=5", File.ReadAllText(Path.Combine(stBin, "opened")).Trim())
                ' an address that is not a web address is refused and reported to the server
                ConsolePage.Send(prog, 0, "external_browser", "-2", "crm/5")
                Assert.Contains("incomplete url", ConsolePage.Queued(prog, "cc4win_error").Single().stCommandValue)
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", stPath)
            Directory.Delete(stBin, True)
        End Try
    End Sub

    <Fact>
    Public Sub CmdLoginAndCmdLogoutSignTheOperatorInAndOutOfTheEmergencyServers()
        Using server As New CCServer(), prog As SydaNorProgram = ConsolePage.SignIn(server), web As New Net.WebClient()
            Dim stStatus As String = "http://" & server.Site & "/auto_webstatus.asp"
            ConsolePage.Send(prog, 0, "cmdlogin")
            Assert.True(prog.WaitFor(Function() web.DownloadString(stStatus).Contains("<li>agent1 since")))
            ConsolePage.Send(prog, 0, "cmdlogout")
            Assert.True(prog.WaitFor(Function() web.DownloadString(stStatus).Contains("(emergency): 0")))
        End Using
    End Sub

    <Fact>
    Public Sub EventsReachTheirWidgetByIdOrByRole()
        Using prog As New SydaNorProgram()
            ConsolePage.StartPage(prog, "3", "connection", "22", "opinout")
            ' a role whose widget is missing (no current call widget yet) reaches nothing
            ConsolePage.Send(prog, -13, "callstate", "call-1")
            Assert.Equal("", prog.UI(Function() prog.frm.stCurCallID))
            ConsolePage.Send(prog, 21, "create", "currentcall", "call")
            ConsolePage.Send(prog, 22, "operatorstate", "1")
            Assert.True(prog.UI(Function() S.InOutWidget.OperatorState = 1 AndAlso Not S.InOutWidget.fLoggedOutAck AndAlso S.LoggedIn))
            ConsolePage.Send(prog, 22, "operatorstate", "0")
            Assert.True(prog.UI(Function() S.InOutWidget.OperatorState = 0 AndAlso S.InOutWidget.fLoggedOutAck AndAlso Not S.LoggedIn))
            ConsolePage.Send(prog, -3, "status", "polling ok")
            Assert.Equal("polling ok", prog.UI(Function() S.ConnectionWidget.txtStatus.Text))
            ConsolePage.Send(prog, -13, "callstate", "call-2")
            Assert.Equal("call-2", prog.UI(Function() prog.frm.stCurCallID))
            ' outside emergency mode the operator widget's role, an id no widget has and a role
            ' without a widget (no phone) reach nothing
            ConsolePage.Send(prog, -11, "operatorstate", "2")
            ConsolePage.Send(prog, 99, "operatorstate", "2")
            ConsolePage.Send(prog, -12, "operatorstate", "2")
            Assert.Equal(0, prog.UI(Function() S.InOutWidget.OperatorState))
        End Using
    End Sub

    <Fact>
    Public Sub ThePhoneCreatedAgainDuringACallMarksTheCallOutbound()
        Using server As New CCServer(), prog As SydaNorProgram = ConsolePage.SignIn(server)
            ConsolePage.StartPage(prog, "21", "currentcall", "20", "voipphone")
            Dim phone As widgetex_VoIPphone = prog.UI(Function() S.VoIPPhone)
            ConsolePage.Send(prog, 20, "initiax", "1", "1", "1", "0", "0", "", "", "", "0", "0", "0", "0", "4569")
            Assert.True(prog.WaitFor(Function() phone.InitialAudioSetupSuccess))
            ConsolePage.Send(prog, 20, "create", "voipphone", "phone")
            Assert.False(prog.UI(Function() S.CurrentCallWidget.fOutboundCall))
            ConsolePage.Send(prog, 20, "dial", "agent1:agent1pw@127.0.0.1/100")
            Assert.True(prog.WaitFor(Function() S.VoipHelper.InCall))
            ConsolePage.Send(prog, 20, "create", "voipphone", "phone")
            Assert.True(prog.UI(Function() S.CurrentCallWidget.fOutboundCall AndAlso S.VoIPPhone Is phone))
            ' the call's end clears it
            ConsolePage.Send(prog, 20, "endcall")
            Assert.True(prog.WaitFor(Function() Not S.CurrentCallWidget.fOutboundCall AndAlso Not S.VoipHelper.InCall))
        End Using
    End Sub

    ''' <summary>The balloon windows showing the text (Mono draws a tray balloon as a form).</summary>
    Private Shared Function funBalloons(ByVal prog As SydaNorProgram, ByVal stText As String) As Integer
        Return prog.UI(Function() Application.OpenForms.Cast(Of Form)().Count(Function(f) f.GetType().Name = "BalloonWindow" AndAlso f.Visible AndAlso f.Text = stText))
    End Function

    <Fact>
    Public Sub WhirligigMessageShowsABalloonWhileTheWindowIsMinimised()
        Using wm As New WindowManager(), server As New CCServer(), prog As SydaNorProgram = ConsolePage.SignIn(server)
            ConsolePage.StartPage(prog, "21", "currentcall", "24", "whirligig")
            ConsolePage.Send(prog, 24, "cc4webWhirligigMessage", "Queue", "5 calls waiting")
            Assert.Equal(0, funBalloons(prog, "5 calls waiting"))
            prog.UI(Sub() prog.frm.WindowState = FormWindowState.Minimized)
            Try
                Assert.True(prog.WaitFor(Function() prog.frm.WindowState = FormWindowState.Minimized))
                ConsolePage.Send(prog, 24, "cc4webWhirligigMessage", "Queue", "5 calls waiting")
                Assert.Equal(1, funBalloons(prog, "5 calls waiting"))
            Finally
                ' the test's program ends without disposing its window: a tray icon left showing
                ' would throw in its finalizer at the end of the run
                prog.UI(Sub() prog.frm.NotifyIcon1.Visible = False)
            End Try
        End Using
    End Sub

End Class

''' <summary>
''' A window manager (openbox) on the test's display while it lives: without one, X windows cannot
''' be minimised. Its start-up command marks when it manages windows.
''' </summary>
Friend Class WindowManager
    Implements IDisposable

    Private ReadOnly stReady As String = Path.Combine(Path.GetTempPath(), "sydanor-wm-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly p As Process

    Sub New()
        p = Process.Start(New ProcessStartInfo("openbox", "--sm-disable --startup ""touch " & stReady & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        p.BeginErrorReadLine()
        Dim dtEnd As Date = Date.Now.AddSeconds(10)
        Do Until File.Exists(stReady) OrElse Date.Now > dtEnd
            Thread.Sleep(50)
        Loop
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        p.Kill()
        p.WaitForExit()
        File.Delete(stReady)
    End Sub
End Class

''' <summary>Puts the named settings of the program (My.Settings) back as they were when it was made.</summary>
Friend Class KeptSettings
    Implements IDisposable

    Private ReadOnly dictValues As New Dictionary(Of String, Object)

    Sub New(ParamArray arrNames() As String)
        For Each stName As String In arrNames
            dictValues(stName) = SydaNor.My.MySettings.Default(stName)
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        For Each kv As KeyValuePair(Of String, Object) In dictValues
            SydaNor.My.MySettings.Default(kv.Key) = kv.Value
        Next
    End Sub
End Class
