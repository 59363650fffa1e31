''' <summary>S7: the connection widget (the strip at the top of the window, its menus and the server's commands).</summary>
Public Class ConnectionWidgetTests

    ''' <summary>The colour in the middle of the window's icon.</summary>
    Private Shared Function funIconColour(ByVal prog As SydaNorProgram) As Drawing.Color
        ' Reads the pixel at the bitmap's centre, for example (16, 16) for a 32×32 icon. The Using
        ' disposes the bitmap only after the colour has been copied out.
        Return prog.UI(Function()
                           Using bm As Drawing.Bitmap = prog.frm.Icon.ToBitmap()
                               Return Drawing.Color.FromArgb(bm.GetPixel(bm.Width \ 2, bm.Height \ 2).ToArgb())
                           End Using
                       End Function)
    End Function

    <Fact>
    Public Sub TheHeartbeatShowsTheConnectionsHealthInTheWindowIcon()
        ' The Using disposes prog before server, so the program ends while the web server it
        ' signed in to is still answering.
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            ' The arguments come in pairs of a widget id and a widget kind. These ids (3, 21, 20)
            ' are the ones the later Send calls and expected dispatch items use.
            prog.StartPage("3", "connection", "21", "currentcall", "20", "voipphone")
            ' the loaded console page starts the heartbeat (DocumentCompleted)
            prog.UI(Sub() S.ConnectionWidget.timHeatbeat.Start())
            ' The three health levels map to icon colours checked below: 1 is green (0,160,0), 2
            ' is yellow (224,192,0) and 3 is red (192,0,0).
            Assert.True(prog.WaitFor(Function() S.ConnectionWidget.CC4WebHealth = 1))
            Assert.Equal(Drawing.Color.FromArgb(0, 160, 0), funIconColour(prog))
            ' the VoIP engine's network statistics: a round trip of 150 ms is fair, 300 ms poor
            prog.UI(Sub() S.VoIPPhone.Netstat(0, 150, 10, 0, 0, 100, 50, 0, 0, 10, 0, 0, 100, 50, 0, 0))
            Assert.True(prog.WaitFor(Function() S.ConnectionWidget.CC4WebHealth = 2))
            Assert.Equal(Drawing.Color.FromArgb(224, 192, 0), funIconColour(prog))
            prog.UI(Sub() S.VoIPPhone.Netstat(0, 300, 10, 0, 0, 100, 50, 0, 0, 10, 0, 0, 100, 50, 0, 0))
            Assert.True(prog.WaitFor(Function() S.ConnectionWidget.CC4WebHealth = 3))
            Assert.Equal(Drawing.Color.FromArgb(192, 0, 0), funIconColour(prog))
        End Using
    End Sub

    <Fact>
    Public Sub TheServersSettingsReachTheWidget()
        ' The program is built without a CCServer and never signs in, because these settings
        ' arrive purely through Send.
        Using prog As New SydaNorProgram()
            prog.StartPage("3", "connection")
            ' presence: idle after 5 minutes goes to state 2
            prog.Send(3, "presence", "5", "2", "true", "false")
            Assert.True(prog.UI(Function() S.ConnectionWidget.IdleTimeout = 300000 AndAlso S.ConnectionWidget.IdleStateToUse = 2 AndAlso prog.frm.timPresence.Enabled))
            ' The idle command alone changes the timeout: 10 minutes × 60000 ms = 600000 ms.
            prog.Send(3, "idle", "10")
            Assert.Equal(600000L, prog.UI(Function() S.ConnectionWidget.IdleTimeout))
            prog.Send(3, "presence", "5", "2", "false", "false")
            Assert.False(prog.UI(Function() prog.frm.timPresence.Enabled))
            prog.Send(3, "initialtraceroute", "true")
            Assert.True(prog.UI(Function() S.ConnectionWidget.blDoInitialTraceRt))
            ' the page's javascript debug mode, set by the server and by entering/leaving it
            prog.Send(3, "debugmode", "true")
            Assert.True(prog.UI(Function() S.DebugMode))
            Assert.Equal("Hide Javascript Debug", prog.UI(Function() S.ConnectionWidget.JavascriptDebugEnterToolStripMenuItem.Text))
            prog.Send(3, "exitjsdebug")
            Assert.False(prog.UI(Function() S.DebugMode))
            Assert.Equal("Show Javascript Debug", prog.UI(Function() S.ConnectionWidget.JavascriptDebugEnterToolStripMenuItem.Text))
            ' reload: the heartbeat and the dispatcher stop while the console loads again
            prog.UI(Sub()
                        S.ConnectionWidget.timHeatbeat.Start()
                        S.ConnectionWidget.timSlowDispatcher.Start()
                    End Sub)
            prog.Send(3, "reload", "http://127.0.0.1:9/console/")
            Assert.False(prog.UI(Function() S.ConnectionWidget.timHeatbeat.Enabled OrElse S.ConnectionWidget.timSlowDispatcher.Enabled))
            ' Only the host of the reload URL is kept as LoginWebSite; the scheme, port and path
            ' are dropped.
            Assert.Equal("127.0.0.1", prog.UI(Function() S.LoginWebSite))
        End Using
    End Sub

    <Fact>
    Public Sub TheStatsTimerSendsTheStatistics()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.StartPage("3", "connection", "21", "currentcall")
            ' This call id becomes the first field of the statistics line checked below.
            prog.Send(21, "callstate", "call-42")
            prog.Send(3, "stats", "true", "1")
            ' WaitFor is needed because the statistics appear only when the stats timer fires, not
            ' at the Send.
            Assert.True(prog.WaitFor(Function() S.colSlowDispatchItems.Count > 0))
            ' First rather than Single is used because the timer may already have queued more than
            ' one statistics item by the time the queue is read.
            Dim d As DispatchItem = prog.Queued("cmdSendStats").First()
            ' The expected -3 is the connection widget's id 3 with its sign flipped, the same as
            ' for the trace-route report.
            Assert.Equal(-3, d.intWidgetID)
            ' The line reads call id, 4711 (the value that also leads the trace-route report),
            ' then the signed-in user. Only this prefix is checked because the fields after it
            ' vary.
            Assert.StartsWith("call-42|4711|agent1|", d.stCommandValue)
            prog.Send(3, "stats", "false")
            Assert.False(prog.UI(Function() S.ConnectionWidget.timerSendStats.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub TraceRouteReportsTheHopsToTheHost()
        Using prog As New SydaNorProgram()
            prog.StartPage("3", "connection")
            ' Tracing the loopback address takes a single hop, so exactly one hop's fields are
            ' expected.
            prog.Send(3, "traceroute", "127.0.0.1", "1000")
            Assert.True(prog.WaitFor(Function() S.colSlowDispatchItems.Count > 0))
            Dim d As DispatchItem = prog.Queued("cmdTraceRouteStats").Single()
            Assert.Equal(-3, d.intWidgetID)
            ' session|hop|time|status|time|status|time|status|from|to|host|host-time: one hop, reached (status 0)
            Dim arrHop() As String = d.stCommandValue.Split("|"c)
            ' These indexes follow the field list above: 0 is the session, 1 the hop number, and
            ' 3, 5 and 7 the three statuses. The times at 2, 4 and 6 are skipped because they vary
            ' from run to run.
            Assert.Equal({"4711", "1", "0", "0", "0"}, {arrHop(0), arrHop(1), arrHop(3), arrHop(5), arrHop(7)})
            ' Field 9 is only checked with StartsWith, so anything after the address in that field
            ' does not fail the test.
            Assert.StartsWith("127.0.0.1", arrHop(9))
            Assert.Equal("127.0.0.1", arrHop(10))
            Assert.Equal("", d.stData1)
            ' a host that cannot be found gives an empty report
            prog.UI(Sub() S.colSlowDispatchItems.Clear())
            ' A name of more than 300 characters is longer than DNS allows, so it can never
            ' resolve, whatever network the test runs on.
            prog.Send(3, "traceroute", "no-such-host." & New String("x"c, 300), "1000")
            Assert.True(prog.WaitFor(Function() S.colSlowDispatchItems.Count > 0))
            d = prog.Queued("cmdTraceRouteStats").Single()
            ' Concatenating all five fields and comparing with "" checks in one assertion that
            ' every field is empty.
            Assert.Equal("", d.stCommandValue & d.stData1 & d.stData2 & d.stData3 & d.stData4)
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotSendsTheWindowWithTheNotes()
        Using prog As New SydaNorProgram()
            prog.StartPage("3", "connection")
            ' This status text reappears in the snapshot notes after "debug info: ".
            prog.Send(3, "status", "line ok")
            ' The file name "agent screen" is expected back as "agent_screen.png", with the space
            ' turned into an underscore and the extension added.
            Dim dlg As dlgSnapshotNotes = prog.Dialog(Of dlgSnapshotNotes)(Sub() prog.Send(3, "snapshot", "0", "agent screen", "true", "true"))
            prog.UI(Sub()
                        dlg.txtReason.Text = "frozen"
                        dlg.OK_Button.PerformClick()
                    End Sub)
            Assert.True(prog.Returned())
            Dim lst As List(Of DispatchItem) = prog.Queued("cc4winScreenData")
            ' Every part carries widget id 3, the file name and, in stData2, the total number of
            ' parts. With 4 parts, for example, each has stData2 = "4".
            Assert.All(lst, Sub(d) Assert.Equal({"3", "agent_screen.png", lst.Count.ToString()}, {d.intWidgetID.ToString(), d.stCommandValue, d.stData2}))
            ' stData1 numbers the parts 1 to N in sending order, so concatenating them in list
            ' order rebuilds the image.
            Assert.Equal(Enumerable.Range(1, lst.Count).Select(Function(n) n.ToString()), lst.Select(Function(d) d.stData1))
            ' The notes travel hex-encoded in the last part only: the reason, " - debug info: ",
            ' then the status line.
            Assert.Equal(SydaNorProgram.Hex("frozen - debug info: line ok"), lst.Last().stData4)
            ' the parts together are the window as a PNG at half size
            Dim stHex As String = String.Concat(lst.Select(Function(d) d.stData3))
            ' Each pair of hex digits becomes one byte, for example "ff" becomes 255, so the
            ' decoded array is half the length of the string.
            Dim arrPNG() As Byte = Enumerable.Range(0, stHex.Length \ 2).Select(Function(n) Convert.ToByte(stHex.Substring(n * 2, 2), 16)).ToArray()
            Using bm As New Drawing.Bitmap(New MemoryStream(arrPNG))
                ' Integer division halves each side, so a 1024×768 window gives a 512×384 image.
                Assert.Equal(prog.UI(Function() New Drawing.Size(prog.frm.Width \ 2, prog.frm.Height \ 2)), bm.Size)
            End Using
            ' cancelled notes send nothing
            prog.UI(Sub() S.colSlowDispatchItems.Clear())
            ' This second snapshot starts from the menu item instead of a server command, and
            ' Cancel must leave the queue empty.
            dlg = prog.Dialog(Of dlgSnapshotNotes)(Sub() S.ConnectionWidget.SnapshotToolStripMenuItem1.PerformClick())
            prog.UI(Sub() dlg.Cancel_Button.PerformClick())
            Assert.True(prog.Returned())
            Assert.Equal(0, prog.UI(Function() S.colSlowDispatchItems.Count))
        End Using
    End Sub

    ''' <summary>Clicks Design - Enter, answers the design login with the account and waits for the click's end.</summary>
    Private Shared Sub subDesignLogin(ByVal prog As SydaNorProgram, ByVal stUser As String, ByVal stPassword As String)
        ' The dialog is answered only after the click has opened it; Returned then checks that the
        ' click handler has finished before the caller reads the results.
        Dim dlg As dlgDesignModeLogin = prog.Dialog(Of dlgDesignModeLogin)(Sub() S.ConnectionWidget.DesignEnterToolStripMenuItem1.PerformClick())
        prog.UI(Sub()
                    dlg.txtUserName.Text = stUser
                    dlg.txtPassword.Text = stPassword
                    dlg.OK_Button.PerformClick()
                End Sub)
        Assert.True(prog.Returned())
    End Sub

    <Fact>
    Public Sub DesignModeIsForAccountsTheServerAllows()
        ' The program gets the server's site but does not sign in, so the design login is the only
        ' place an account is checked.
        Using server As New CCServer(), prog As New SydaNorProgram("-w", server.Site)
            prog.StartPage("3", "connection")
            ' agent1 has a valid password but no design right, which yields exactly one message.
            subDesignLogin(prog, "agent1", "agent1pw")
            Assert.Equal({"SydaNor: Specified user does not have sufficient permissions to access Design Mode."}, prog.MessageBoxes)
            Assert.False(prog.UI(Function() S.DesignMode))
            ' a wrong password: the login and the design right are both refused
            subDesignLogin(prog, "super1", "wrong")
            ' The wrong password adds two messages: the login failure at index 1 and a permission
            ' message. That brings the count to 3.
            Assert.Equal("SydaNor: Failed to login, invalid user name/password.", prog.MessageBoxes(1))
            Assert.Equal(3, prog.MessageBoxes.Count)
            subDesignLogin(prog, "super1", "super1pw")
            Assert.True(prog.UI(Function() S.DesignMode))
            Assert.Equal("Design - Exit", prog.UI(Function() S.ConnectionWidget.DesignEnterToolStripMenuItem1.Text))
            Assert.True(prog.UI(Function() prog.frm.mnuAddWidgetToolStripMenuItem.Available))
            ' the next click leaves design mode without asking
            prog.UI(Sub() S.ConnectionWidget.DesignEnterToolStripMenuItem1.PerformClick())
            Assert.False(prog.UI(Function() S.DesignMode))
            Assert.Equal("Design - Enter", prog.UI(Function() S.ConnectionWidget.DesignEnterToolStripMenuItem1.Text))
            Assert.Equal(3, prog.MessageBoxes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheServersDesignCommands()
        Using prog As New SydaNorProgram()
            prog.StartPage("3", "connection")
            ' The server's own verdict replaces the login dialog: "false" shows the permission
            ' message, and "true" enters design mode directly.
            prog.Send(3, "designallowed", "false")
            Assert.True(prog.WaitForMessageBox("does not have sufficient permissions"))
            prog.Send(3, "designallowed", "true")
            Assert.True(prog.UI(Function() S.DesignMode AndAlso S.AllowedToDesign))
            prog.Send(3, "exitdesignmode")
            Assert.False(prog.UI(Function() S.DesignMode))
        End Using
    End Sub

    <Fact>
    Public Sub ForcedStopTakesTheAgentBackToTheSignInPanel()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.StartPage("3", "connection", "21", "currentcall", "22", "opinout")
            ' The supervisor's text is shown with the prefix "Message from Application: " and also
            ' appears on the sign-in panel's error label.
            prog.Send(3, "forcedstop", "true", "true", "false", "Your session was ended by a supervisor", "false")
            Assert.Contains("Message from Application: Your session was ended by a supervisor", prog.MessageBoxes)
            ' And evaluates both sides, so each control is read even if the first check fails.
            Assert.True(prog.UI(Function() prog.frm.LoginStuff1.Visible And prog.frm.LoginStuff1.btnLogIn.Enabled))
            Assert.Equal("Your session was ended by a supervisor", prog.UI(Function() prog.frm.LoginStuff1.lblError.Text))
            Assert.Equal("SydaNor", prog.UI(Function() prog.frm.Text))
            Assert.Equal(0, prog.UI(Function() S.Widgets.Count))
            Assert.False(prog.UI(Function() S.Running OrElse S.InOutWidget IsNot Nothing))
            ' the password is forgotten as it was not to be remembered; the agent signs in again
            Assert.Equal("", prog.UI(Function() prog.frm.LoginStuff1.txtPassword.Text))
            prog.UI(Sub() prog.frm.LoginStuff1.txtPassword.Text = "agent1pw")
            ' Signing in again checks that the forced stop left the panel usable rather than half
            ' torn down.
            prog.SignIn()
        End Using
    End Sub

    <Fact>
    Public Sub RollsDownOnAClickAndUpOnClose()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            Dim w As widgetex_connection = prog.UI(Function() S.ConnectionWidget)
            ' OnMouseClick is invoked by name with a left click at (5, 1). WaitFor follows because
            ' the height and the browser area's Top reach their end values only afterwards.
            prog.Click(w, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 1, 0))
            Assert.True(prog.WaitFor(Function() w.blExpanded AndAlso w.Height = w.nMaxHeight AndAlso S.WebBroswerArea.Top = w.nMaxHeight))
            prog.Click(w.pbxClose)
            ' The browser area's Top tracks the widget's height in both directions: nMaxHeight
            ' when rolled down, UnExpandedHeight when rolled up.
            Assert.True(prog.WaitFor(Function() Not w.blExpanded AndAlso w.Height = w.UnExpandedHeight AndAlso S.WebBroswerArea.Top = w.UnExpandedHeight))
        End Using
    End Sub

    <Fact>
    Public Sub OnTheSignInPanelASecondClickKeepsTheWindowsHeight()
        Using prog As New SydaNorProgram()
            Dim w As widgetex_connection = prog.UI(Function() S.ConnectionWidget)
            prog.Click(w, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 1, 0))
            Assert.True(prog.WaitFor(Function() w.blExpanded))
            ' The window height is read after the first roll-down, so the second click is compared
            ' against the expanded state.
            Dim nHeight As Integer = prog.UI(Function() prog.frm.Height)
            prog.Click(w, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 1, 0))
            ' Returned makes sure the second click has been handled before the height is read
            ' again.
            Assert.True(prog.Returned())
            Assert.Equal(nHeight, prog.UI(Function() prog.frm.Height))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshStagesStopTheTimersAndStageThreeReloadsTheConsole()
        ' ProgramLog collects the program's log text, which is searched for the stage-three load
        ' line at the end.
        Using log As New ProgramLog(), server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            Dim w As widgetex_connection = prog.UI(Function() S.ConnectionWidget)
            prog.Click(w.pbRefresh)
            Assert.True(prog.WaitFor(Function() w.mnuRefreshStages.Visible))
            ' Each pass restarts both timers and resets ClickedRefresh, so every stage is shown to
            ' stop the timers and set the flag on its own.
            For Each item As ToolStripMenuItem In {w.mnuRefresh1, w.mnuRefresh2, w.mnuRefresh3}
                prog.UI(Sub()
                            w.timHeatbeat.Start()
                            w.timSlowDispatcher.Start()
                            prog.frm.ClickedRefresh = False
                        End Sub)
                prog.UI(Sub() item.PerformClick())
                Assert.False(prog.UI(Function() w.timHeatbeat.Enabled OrElse w.timSlowDispatcher.Enabled))
                Assert.True(prog.UI(Function() prog.frm.ClickedRefresh))
            Next
            ' Only stage three reloads, so this log line with the server's site is the sole place
            ' the stages differ in this test.
            Assert.Contains("loading (refresh3): http://" & server.Site & "/", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheEmergencyButtonAsksFirst()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            ' The queued No answers the confirmation box, so emergency mode must stay off.
            prog.Answers.Enqueue(DialogResult.No)
            prog.Click(prog.UI(Function() S.ConnectionWidget.pbEmergencyMode))
            Assert.True(prog.Returned())
            Assert.Equal({"Emergency Mode Confirmation: Do you wish to enter Emergency Mode?"}, prog.MessageBoxes)
            Assert.False(prog.UI(Function() prog.frm.fEmergencyMode))
        End Using
    End Sub

    <Fact>
    Public Sub TheAdvancedMenusDebugItems()
        Using prog As New SydaNorProgram()
            Dim w As widgetex_connection = prog.UI(Function() S.ConnectionWidget)
            prog.Click(w.pbAdvanced)
            Assert.True(prog.WaitFor(Function() w.mnuAdvanced.Visible))
            ' JS Execute opens the script window
            Dim js As JSCommand = prog.Dialog(Of JSCommand)(Sub() w.JSCommandToolStripMenuItem.PerformClick())
            ' The script window is closed straight away so it does not stay open for the rest of
            ' the test.
            prog.UI(Sub() js.Close())
            prog.UI(Sub() w.JavascriptDebugEnterToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() S.DebugMode))
            prog.UI(Sub() w.EventLoopDebugEnabledToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() prog.frm.EventDebug))
            Assert.Equal("Detailed Eventlog - Disable", prog.UI(Function() w.EventLoopDebugEnabledToolStripMenuItem.Text))
            prog.UI(Sub() w.ShowVoIPStatsToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() S.VoipHelper.frmStats.Visible))
            prog.UI(Sub() w.ShowVoIPDebugToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() S.VoipHelper.frmDebug.Visible))
            ' a second click undoes each
            For Each item As ToolStripMenuItem In {w.JavascriptDebugEnterToolStripMenuItem, w.EventLoopDebugEnabledToolStripMenuItem, w.ShowVoIPStatsToolStripMenuItem, w.ShowVoIPDebugToolStripMenuItem}
                prog.UI(Sub() item.PerformClick())
            Next
            Assert.False(prog.UI(Function() S.DebugMode OrElse prog.frm.EventDebug OrElse S.VoipHelper.frmStats.Visible OrElse S.VoipHelper.frmDebug.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub MuteItemsFollowTheirCaptions()
        Using kept As New KeptSettings(), server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.StartPage("3", "connection", "21", "currentcall", "20", "voipphone")
            ' WaitFor is used because the engine reports a successful audio setup only after the
            ' command has been handled.
            prog.Send(20, "initiax", "1", "1", "1", "0", "0", "", "", "", "0", "0", "0", "0", "4569")
            Assert.True(prog.WaitFor(Function() S.VoIPPhone.InitialAudioSetupSuccess))
            Dim w As widgetex_connection = prog.UI(Function() S.ConnectionWidget)
            ' the engine's call state events (mute, quelch) follow each click in their own time
            prog.UI(Sub() w.MuteCallerCalledPartyToolStripMenuItem.PerformClick())
            ' Muting is checked immediately after the click, but unmuting is waited for, because
            ' the engine's state events follow the click in their own time.
            Assert.True(prog.UI(Function() w.RemoteQuelched))
            Assert.Equal("Unmute Caller/Called Party", prog.UI(Function() w.MuteCallerCalledPartyToolStripMenuItem.Text))
            prog.UI(Sub() w.MuteCallerCalledPartyToolStripMenuItem.PerformClick())
            Assert.True(prog.WaitFor(Function() Not w.RemoteQuelched))
            prog.UI(Sub() w.MuteOperatorToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() w.LocalMuted))
            Assert.Equal("Unmute Operator", prog.UI(Function() w.MuteOperatorToolStripMenuItem.Text))
            prog.UI(Sub() w.MuteOperatorToolStripMenuItem.PerformClick())
            Assert.True(prog.WaitFor(Function() Not w.LocalMuted))
            ' the local jitter buffer switches with its item
            Dim fJitter As Boolean = prog.UI(Function() SydaNor.My.MySettings.Default.UseLocalJitterBuffer)
            prog.UI(Sub() w.LocalJitterBufferEnabledToolStripMenuItem.PerformClick())
            Assert.NotEqual(fJitter, prog.UI(Function() SydaNor.My.MySettings.Default.UseLocalJitterBuffer))
        End Using
    End Sub

    ''' <summary>Ids of the running processes whose command line holds windump.exe.</summary>
    Private Shared Function funWinDumps() As List(Of Integer)
        Dim lst As New List(Of Integer)
        ' Each numeric folder under /proc is a running process. Its cmdline file holds the
        ' arguments separated by NUL bytes, and lower-casing makes the match ignore case.
        For Each stDir As String In Directory.GetDirectories("/proc")
            Dim nPid As Integer
            If Integer.TryParse(Path.GetFileName(stDir), nPid) Then
                Try
                    ' A process can exit between the folder listing and the read, so the
                    ' IOException is caught and that pid is skipped.
                    If File.ReadAllText(Path.Combine(stDir, "cmdline")).ToLower().Contains("windump.exe") Then lst.Add(nPid)
                Catch ex As IOException
                End Try
            End If
        Next
        Return lst
    End Function

    ''' <summary>Runs xdotool (Debian package xdotool) on the test display: the user's keys and clicks in another program's window.</summary>
    Private Shared Sub subXdotool(stArgs As String)
        ' With UseShellExecute False, xdotool is started directly and looked up on PATH. The test
        ' fails if it runs past 30 s or exits with a non-zero code.
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", stArgs) With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(30000) AndAlso p.ExitCode = 0, "xdotool " & stArgs)
        End Using
    End Sub

    <Fact>
    Public Sub ReportAnErrorStartsWinDumpWhoseReportReachesTheServer()
        Const stKey As String = "HKEY_CURRENT_USER\Software\cc4win"
        Dim stPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim arrSettings As String() = {"windump_url", "windump_ftp"}
        ' The current values are read before anything changes, so Finally can put them back;
        ' Nothing means the value was absent.
        Dim arrKept As Object() = arrSettings.Select(Function(st) Microsoft.Win32.Registry.GetValue(stKey, st, Nothing)).ToArray()
        Using wm As New WindowManager(), log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram()
            ' Listing the WinDump processes now lets Finally kill only those this test starts.
            Dim lstBefore As List(Of Integer) = funWinDumps()
            ' As the README starts it: the stand-ins of stubs/bin on PATH, the report going to windump_url
            ' (and, should that fail, by FTP to a closed port of this machine).
            Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(SydaNorProgram.stFolder, "../../../../../stubs/bin")) & ":" & stPath)
            ' Written to the registry file at once, before WinDump reads it.
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\cc4win")
                key.SetValue("windump_url", "http://" & srv.Site)
                key.SetValue("windump_ftp", "127.0.0.1:1")
                ' Flush writes the values at once so WinDump, a separate process, reads them.
                key.Flush()
            End Using
            Try
                prog.UI(Sub() S.ConnectionWidget.ReportAnErrorToolStripMenuItem.PerformClick())
                ' The agent fills in WinDump's account and notes, and clicks Report.
                subXdotool("search --sync --name ^WinDump$ windowactivate --sync %1 type agent1")
                subXdotool("key Tab type agent1pw")
                ' The click points are window-relative: (200, 5) inside Notes and (5, 5) on the
                ' Report button.
                subXdotool("search --name ^Notes$ mousemove --window %1 200 5 click 1 type ""no sound""")
                subXdotool("search --name ^Report$ mousemove --window %1 5 5 click 1")
                ' The names in the uploaded zip, once the server has written it whole.
                Dim arrNames As String() = Nothing
                ' Opening the zip throws while the upload folder holds no file, more than one
                ' file, or a partly written one. The exception is caught and SpinUntil retries for
                ' up to 30 s.
                Assert.True(SpinWait.SpinUntil(Function()
                                                   Try
                                                       Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(Directory.GetFiles(srv.stUploads).Single())
                                                           ' iax_debug.txt is left out and the names are
                                                           ' sorted, so the comparison depends neither on that
                                                           ' file nor on entry order.
                                                           arrNames = zip.Entries.Select(Function(en) en.Name).Where(Function(st) st <> "iax_debug.txt").OrderBy(Function(st) st).ToArray()
                                                       End Using
                                                   Catch ex As Exception
                                                   End Try
                                                   Return arrNames IsNot Nothing
                                               End Function, 30000), "no report reached the server")
                Assert.Equal({"audio.txt", "eventlog.txt", "netstat1.txt", "netstat2.txt", "netstat3.txt", "notes.txt"}, arrNames)
            Finally
                ' Except keeps only the processes that were not there before the test, so other
                ' WinDump instances are spared.
                For Each nPid As Integer In funWinDumps().Except(lstBefore)
                    Process.GetProcessById(nPid).Kill()
                Next
                Environment.SetEnvironmentVariable("PATH", stPath)
                For n As Integer = 0 To 1
                    If arrKept(n) Is Nothing Then
                        ' Passing False to DeleteValue means a value that is already absent raises
                        ' no error.
                        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\cc4win", True).DeleteValue(arrSettings(n), False)
                    Else
                        Microsoft.Win32.Registry.SetValue(stKey, arrSettings(n), arrKept(n))
                    End If
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HelpOpensAtMostOnceInThreeSeconds()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            ' the window's start counts as the last time help was opened
            Dim dtStart As Date = prog.UI(Function() prog.frm.tdHelpDisplayed)
            prog.Click(prog.UI(Function() S.ConnectionWidget.pbHelp))
            Assert.True(prog.Returned())
            Assert.Equal(dtStart, prog.UI(Function() prog.frm.tdHelpDisplayed))
            ' After a three-second wait, the next click opens help and moves tdHelpDisplayed past
            ' the start time.
            Thread.Sleep(3000)
            prog.Click(prog.UI(Function() S.ConnectionWidget.pbHelp))
            Assert.True(prog.Returned())
            Assert.True(prog.UI(Function() prog.frm.tdHelpDisplayed) > dtStart)
        End Using
    End Sub

End Class
