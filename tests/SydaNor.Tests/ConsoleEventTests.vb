''' <summary>S3: the console page's events (clsCC4WebExternalObject.SendEvent).</summary>
Public Class ConsoleEventTests

    <Fact>
    Public Sub APageSequenceBuildsTheWidgets()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            ' StartPage takes id and type pairs, nine of them here. The assertion below expects
            ' the chart type at 27 to come back as widgetex_generic, the class used for a type
            ' that has none of its own.
            prog.StartPage("3", "connection", "20", "voipphone", "21", "currentcall", "22", "opinout", "23", "webbrowser",
                                  "24", "whirligig", "25", "qcl", "26", "test", "27", "chart")
            Assert.Equal("SydaNor - Sales (logged in as Agent One)", prog.UI(Function() prog.frm.Text))
            ' Assert.Equal on arrays compares element by element, so the features must come back
            ' in this order and with no extras.
            Assert.Equal({"Voice", "Stats"}, prog.UI(Function() S.FeatureList.Cast(Of String).ToArray()))
            ' Each entry is the widget's id, a colon and its class name, in StartPage's order. The
            ' page's lower-case type names map to differently cased classes, for example voipphone
            ' to widgetex_VoIPphone.
            Assert.Equal({"3:widgetex_connection", "20:widgetex_VoIPphone", "21:widgetex_currentCall", "22:widgetex_opInOut", "23:widgetex_webBrowser",
                          "24:widgetex_whirligig", "25:widgetex_QCL", "26:widgetex_test", "27:widgetex_generic"},
                         prog.UI(Function() S.Widgets.Cast(Of IWidgetExtension)().Select(Function(w) w.P.WidgetID & ":" & w.GetType().Name).ToArray()))
            ' Is compares references, so each role property must hold the same instance as the
            ' widget looked up by its id: connection 3, phone 20, current call 21, in/out 22 and
            ' default browser 23.
            Assert.True(prog.UI(Function() S.ConnectionWidget Is S.Widget(3) AndAlso S.VoIPPhone Is S.Widget(20) AndAlso S.CurrentCallWidget Is S.Widget(21) AndAlso
                                    S.InOutWidget Is S.Widget(22) AndAlso S.DefaultWebBrowser Is S.Widget(23)))
            ' a new session (the page reloaded) starts with no widgets
            prog.Send(0, "sessiondata", "", "7", "0", "1", "4712", "0", "key", "Agent One", "Sales", "1", "0")
            ' The sessiondata event on id 0 leaves S.Widgets empty, so widgets from before the
            ' reload are no longer reachable by id.
            Assert.Equal(0, prog.UI(Function() S.Widgets.Count))
            ' None of the events above, including the reload, may raise a message box.
            Assert.Empty(prog.MessageBoxes)
        End Using
    End Sub

    <Fact>
    Public Sub EventDebugLogsEachEventAndDispatch()
        ' ProgramLog exposes the program's log as text. The program is not signed in, so only the
        ' events themselves are exercised.
        Using log As New ProgramLog(), prog As New SydaNorProgram()
            prog.Send(0, "event_debug_enable", "true")
            Assert.True(prog.UI(Function() prog.frm.EventDebug))
            ' With event debugging on, the connection widget's menu item offers to disable it.
            Assert.Equal("Detailed Eventlog - Disable", prog.UI(Function() S.ConnectionWidget.EventLoopDebugEnabledToolStripMenuItem.Text))
            prog.Send(3, "create", "connection", "connection widget")
            ' Each logged event shows the widget id, the state and the values v1, v2 and so on, in
            ' the order they were sent.
            Assert.Contains("EventHandler: widgetid:3 state:create v1:connection v2:connection widget", log.Text)
            ' the client's information goes out under the connection widget's id
            Assert.Contains("subDispatch w:3 cmd:cc4winInfo val:SydaNor version", log.Text)
            prog.Send(0, "event_debug_enable", "false")
            Assert.False(prog.UI(Function() prog.frm.EventDebug))
            ' The status event is sent after debugging is switched off, so its absence from the
            ' log shows that logging stopped.
            prog.Send(3, "status", "quiet")
            Assert.DoesNotContain("state:status", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayMsgShowsTheServersMessage()
        Using prog As New SydaNorProgram()
            ' a value of odd length is not the page's encoding: the event is dropped
            prog.UI(Sub() S.CC4WebExternalObject.SendEvent(0, "display_msg", SydaNorProgram.Hex("Dropped") & "4"))
            prog.Send(0, "display_msg", "Please call your supervisor")
            ' The server's text is shown after the "Message from Server: " prefix.
            ' WaitForMessageBox waits because the box may not appear at once.
            Assert.True(prog.WaitForMessageBox("Message from Server: Please call your supervisor"))
            ' Only the well-formed event produced a box; the dropped one left no trace.
            Assert.DoesNotContain(prog.MessageBoxes, Function(m) m.Contains("Dropped"))
        End Using
    End Sub

    <Fact>
    Public Sub PlacementMovesTheWindowUnlessTheAgentSavedOne()
        Using kept As New KeptSettings(), server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.UI(Sub()
                        ' All four saved values at zero count as no saved placement, so the
                        ' event's values apply.
                        SydaNor.My.MySettings.Default.Left = 0 : SydaNor.My.MySettings.Default.Top = 0
                        SydaNor.My.MySettings.Default.Width = 0 : SydaNor.My.MySettings.Default.Height = 0
                    End Sub)
            ' The four values are left, top, width and height, giving bounds 40, 30, 700, 500.
            prog.Send(0, "placement", "40", "30", "700", "500")
            Assert.Equal(New Drawing.Rectangle(40, 30, 700, 500), prog.UI(Function() prog.frm.Bounds))
            ' All zeros leave the window as it is.
            prog.Send(0, "placement", "0", "0", "0", "0")
            Assert.Equal(New Drawing.Rectangle(40, 30, 700, 500), prog.UI(Function() prog.frm.Bounds))
            prog.UI(Sub()
                        ' A saved placement of 60, 50, 650, 480 takes precedence over the event's
                        ' 40, 30, 700, 500.
                        SydaNor.My.MySettings.Default.Left = 60 : SydaNor.My.MySettings.Default.Top = 50
                        SydaNor.My.MySettings.Default.Width = 650 : SydaNor.My.MySettings.Default.Height = 480
                    End Sub)
            prog.Send(0, "placement", "40", "30", "700", "500")
            Assert.Equal(New Drawing.Rectangle(60, 50, 650, 480), prog.UI(Function() prog.frm.Bounds))
        End Using
    End Sub

    ''' <summary>Raises the browser's Navigating for the URL (top frame) and tells whether the program cancelled it.</summary>
    Private Shared Function funNavigationBlocked(ByVal prog As SydaNorProgram, ByVal stURL As String) As Boolean
        ' An empty target frame name stands for the top frame.
        Dim e As New WebBrowserNavigatingEventArgs(New Uri(stURL), "")
        ' OnNavigating is not public, so reflection raises it on the UI thread. Any handler that
        ' cancels the navigation sets Cancel on the same args object read below.
        prog.UI(Sub() GetType(WebBrowser).GetMethod("OnNavigating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.WebBrowser1, {e}))
        Return e.Cancel
    End Function

    <Fact>
    Public Sub TrustedDomainsLetTheConsoleOpenOnlyThoseSites()
        Using kept As New KeptSettings(), prog As New SydaNorProgram()
            ' With the setting empty, the page's own list is the one that applies.
            prog.UI(Sub() SydaNor.My.MySettings.Default.AllowedUrls = "")
            prog.Send(0, "trusted_domains", "*.partner.test;crm.example")
            Assert.False(funNavigationBlocked(prog, "http://www.partner.test/caller?id=5"))
            Assert.False(funNavigationBlocked(prog, "http://crm.example/"))
            ' badpartner.test ends in partner.test but lacks the dot before it, so the wildcard
            ' does not match and the navigation is cancelled.
            Assert.True(funNavigationBlocked(prog, "http://badpartner.test/"))
            ' Single() also checks that exactly one cc4win_error was queued, so the block is
            ' reported to the server once.
            Assert.Contains("has been blocked", prog.Queued("cc4win_error").Single().stCommandValue)
            ' the allowed sites the server gave at sign-in (the setting) win over the page's list
            prog.UI(Sub() SydaNor.My.MySettings.Default.AllowedUrls = "127.0.0.1")
            prog.Send(0, "trusted_domains", "crm.example")
            ' Once the setting is set, crm.example is blocked even though the page's list names
            ' it.
            Assert.True(funNavigationBlocked(prog, "http://crm.example/"))
            Assert.False(funNavigationBlocked(prog, "http://127.0.0.1:8080/crm"))
        End Using
    End Sub

    <Fact>
    Public Sub PingKeepsTheLastTwoPingTimes()
        Using prog As New SydaNorProgram()
            prog.Send(0, "ping")
            Dim dtFirst As Date = prog.UI(Function() S.ConnectionWidget.CurrentPingTime)
            ' The ping time is in UTC, so it is compared with Date.UtcNow and must fall within
            ' five seconds.
            Assert.InRange(Date.UtcNow.Subtract(dtFirst).TotalSeconds, 0, 5)
            ' The pause makes the second ping's time strictly later than the first.
            Thread.Sleep(20)
            prog.Send(0, "ping")
            ' The second ping moves the previous current time into LastPingTime and stores a new
            ' current time.
            Assert.Equal(dtFirst, prog.UI(Function() S.ConnectionWidget.LastPingTime))
            Assert.True(prog.UI(Function() S.ConnectionWidget.CurrentPingTime) > dtFirst)
        End Using
    End Sub

    <Fact>
    Public Sub ServerConnectionInfoAndSpeexSwitches()
        Using prog As New SydaNorProgram()
            prog.Send(0, "server_conn_info_enable", "true")
            ' Turning the connection info on also expands the widget.
            Assert.True(prog.UI(Function() S.ConnectionWidget.blShowServerConnectionInfo AndAlso S.ConnectionWidget.blExpanded))
            Assert.Equal("Hide Server Communication", prog.UI(Function() S.ConnectionWidget.ShowServerCommunicationToolStripMenuItem.Text))
            prog.Send(0, "server_conn_info_enable", "false")
            ' Turning it off hides txtStatus as well as clearing the flag.
            Assert.False(prog.UI(Function() S.ConnectionWidget.blShowServerConnectionInfo OrElse S.ConnectionWidget.txtStatus.Visible))
            Assert.Equal("Show Server Communication", prog.UI(Function() S.ConnectionWidget.ShowServerCommunicationToolStripMenuItem.Text))
            prog.Send(0, "voip_speex_enable", "true")
            Assert.True(prog.UI(Function() S.ConnectionWidget.fShowSpeexConfigButton))
            prog.Send(0, "voip_speex_enable", "false")
            Assert.False(prog.UI(Function() S.ConnectionWidget.fShowSpeexConfigButton))
        End Using
    End Sub

    <Fact>
    Public Sub ExternalBrowserOpensTheUrlInTheChosenBrowser()
        Using web As New Browsers("chrome.exe"), prog As New SydaNorProgram()
            ' With browser choice -2, the launch the assertion expects is chrome.exe followed by
            ' the URL.
            prog.Send(0, "external_browser", "-2", "http://127.0.0.1:9/crm?id=5")
            ' The launch happens asynchronously, so the test polls until one start is recorded
            ' before comparing the list.
            Assert.True(prog.WaitFor(Function() web.Started().Length = 1))
            Assert.Equal({"chrome.exe http://127.0.0.1:9/crm?id=5"}, web.Started())
            ' an address that is not a web address is refused and reported to the server
            prog.Send(0, "external_browser", "-2", "crm/5")
            Assert.Contains("incomplete url", prog.Queued("cc4win_error").Single().stCommandValue)
        End Using
    End Sub

    <Fact>
    Public Sub EventsReachTheirWidgetByIdOrByRole()
        Using prog As New SydaNorProgram()
            ' Only the connection (3) and in/out (22) widgets exist at first.
            prog.StartPage("3", "connection", "22", "opinout")
            ' a role whose widget is missing (no current call widget yet) reaches nothing
            prog.Send(-13, "callstate", "call-1")
            Assert.Equal("", prog.UI(Function() prog.frm.stCurCallID))
            ' Creating widget 21 gives the current-call role (-13) a target, which the event at
            ' 152 then reaches.
            prog.Send(21, "create", "currentcall", "call")
            prog.Send(22, "operatorstate", "1")
            ' State 1 sets LoggedIn and clears the logged-out acknowledgement; state 0, below,
            ' reverses both.
            Assert.True(prog.UI(Function() S.InOutWidget.OperatorState = 1 AndAlso Not S.InOutWidget.fLoggedOutAck AndAlso S.LoggedIn))
            prog.Send(22, "operatorstate", "0")
            Assert.True(prog.UI(Function() S.InOutWidget.OperatorState = 0 AndAlso S.InOutWidget.fLoggedOutAck AndAlso Not S.LoggedIn))
            ' The role id -3 reaches the connection widget, whose status text shows the value.
            prog.Send(-3, "status", "polling ok")
            Assert.Equal("polling ok", prog.UI(Function() S.ConnectionWidget.txtStatus.Text))
            prog.Send(-13, "callstate", "call-2")
            Assert.Equal("call-2", prog.UI(Function() prog.frm.stCurCallID))
            ' outside emergency mode the operator widget's role, an id no widget has and a role
            ' without a widget (no phone) reach nothing
            prog.Send(-11, "operatorstate", "2")
            prog.Send(99, "operatorstate", "2")
            prog.Send(-12, "operatorstate", "2")
            ' OperatorState is still 0 from the event at 148, so none of the three events above
            ' changed it.
            Assert.Equal(0, prog.UI(Function() S.InOutWidget.OperatorState))
        End Using
    End Sub

    <Fact>
    Public Sub ThePhoneCreatedAgainDuringACallMarksTheCallOutbound()
        Using server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.StartPage("21", "currentcall", "20", "voipphone")
            Dim phone As widgetex_VoIPphone = prog.UI(Function() S.VoIPPhone)
            ' Audio setup finishes asynchronously, so the test waits before the phone is created
            ' again.
            prog.Send(20, "initiax", "1", "1", "1", "0", "0", "", "", "", "0", "0", "0", "0", "4569")
            Assert.True(prog.WaitFor(Function() phone.InitialAudioSetupSuccess))
            prog.Send(20, "create", "voipphone", "phone")
            ' Re-creating the phone while no call is active leaves the call's outbound flag clear.
            Assert.False(prog.UI(Function() S.CurrentCallWidget.fOutboundCall))
            prog.Send(20, "dial", "agent1:agent1pw@127.0.0.1/100")
            ' Dialing starts a call asynchronously; InCall becomes true once it is up.
            Assert.True(prog.WaitFor(Function() S.VoipHelper.InCall))
            prog.Send(20, "create", "voipphone", "phone")
            ' A create during a call marks the call outbound and keeps the same phone instance
            ' rather than replacing it.
            Assert.True(prog.UI(Function() S.CurrentCallWidget.fOutboundCall AndAlso S.VoIPPhone Is phone))
            ' the call's end clears it
            prog.Send(20, "endcall")
            ' After endcall both the call and the outbound flag clear, possibly after a delay,
            ' hence WaitFor.
            Assert.True(prog.WaitFor(Function() Not S.CurrentCallWidget.fOutboundCall AndAlso Not S.VoipHelper.InCall))
        End Using
    End Sub

End Class
