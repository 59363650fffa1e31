''' <summary>
''' S8: emergency mode against the contact-centre server stand-in, whose updates name it as the
''' emergency server. The emergency console's buttons are played through SendEvent (cmdlogin and
''' cmdlogout, S3's console events, are tested here), the browser's failed load through WebBrowser2's
''' NavigateError and the main-server check's interval through its timer's Tick.
''' </summary>
Public Class EmergencyTests

    <Fact>
    Public Sub EmergencyModeLogsTheOperatorInAndOutAndReturnsToTheMainSite()
        Using kept As New KeptSettings(True), log As New ProgramLog(), srv As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
            prog.StartPage("3", "connection", "22", "opinout")
            prog.Answers.Enqueue(DialogResult.Yes)
            prog.Click(prog.frm.Widgetex_connection1.pbEmergencyMode)
            Assert.True(prog.Returned())
            ' the emergency console's events for the operator widget (-11) now reach it
            prog.Send(-11, "operatorstate", "1")
            Assert.Equal(1, prog.UI(Function() SydaNor.S.InOutWidget.OperatorState))

            Assert.Contains(prog.MessageBoxes, Function(m) m.StartsWith("Emergency Mode Confirmation"))
            Assert.True(prog.frm.fEmergencyMode)
            Assert.Equal(1, prog.frm.AvailableEmergencySites)
            Dim stConsole As String = Path.Combine(SydaNorProgram.stFolder, "web.html")
            Assert.True(File.Exists(stConsole))
            Assert.Contains("loading (emergency mode): " & New Uri(stConsole).AbsoluteUri, log.Text)

            subEmergencyButton(prog, "cmdlogin")
            Assert.Contains("<li>agent1 since", srv.WebStatus())
            subEmergencyButton(prog, "cmdlogout")
            Assert.Contains("(emergency): 0<", srv.WebStatus())

            ' The first round finds the main site answering; the next one offers the return.
            prog.Tick(prog.frm.timEmergencyMainServerCheck)
            Assert.True(prog.frm.fEmergencyMode And prog.frm.timEmergencyMainServerCheck.Enabled)
            prog.Answers.Enqueue(DialogResult.Yes)
            prog.Tick(prog.frm.timEmergencyMainServerCheck)
            Assert.Contains(prog.MessageBoxes, Function(m) m.StartsWith("Exit Emergency Mode"))
            Assert.False(prog.frm.fEmergencyMode Or prog.frm.timEmergencyMainServerCheck.Enabled)
            Assert.Contains("loading (main site): http://127.0.0.1:" & srv.nPort & "/td/cc4win/login.asp?u=agent1&", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConsoleThatFailsToLoadTriesTheBackupAddressThenOffersRetryOrEmergencyOnThePanel()
        Using kept As New KeptSettings(True), log As New ProgramLog(),
              srv As New CCServer("agent1;agent1pw;false", "<cc4win><login_urls>http://127.0.0.1:{port}/</login_urls>" &
                                  "<login_2nd_urls>http://localhost:{port}/</login_2nd_urls><emergency_urls>Loc;http://127.0.0.1:{port}</emergency_urls></cc4win>"),
              prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            Dim panel As SydaNor.LoginStuff = prog.frm.LoginStuff1
            prog.UI(Sub() panel.btnLogIn.PerformClick())
            Dim dlgQuestion As SydaNor.frmEmergencyURLOrRetry = subFailToLoad(prog)
            Assert.Contains("loading (backup after navigate error): http://localhost:" & srv.nPort & "/td/cc4win/login.asp?u=agent1&", log.Text)
            prog.UI(Sub() dlgQuestion.btnRetry.PerformClick())
            Assert.True(prog.WaitFor(Function() panel.btnLogIn.Enabled))
            Assert.StartsWith("We were unable to connect to localhost (error 0x800C0004)", prog.UI(Function() panel.lblError.Text))
            Assert.False(SydaNor.S.Running Or prog.frm.fEmergencyMode)

            prog.UI(Sub() panel.btnLogIn.PerformClick())
            dlgQuestion = subFailToLoad(prog)
            prog.UI(Sub() dlgQuestion.btnEmergency.PerformClick())
            Assert.True(prog.WaitFor(Function() Not panel.Visible))
            Assert.True(prog.frm.fEmergencyMode And SydaNor.S.Running)
            Assert.Equal("agent1", SydaNor.S.LoginUsername)
            Assert.Equal(1, prog.frm.AvailableEmergencySites)
        End Using
    End Sub

    <Fact>
    Public Sub EmergencyServerThatRefusesTheOperatorIsNotCountedAndRefusesItsLogin()
        Using kept As New KeptSettings(True),
              srvOther As New CCServer("super1;super1pw;true", "<cc4win></cc4win>"),
              srv As New CCServer("agent1;agent1pw;false", "<cc4win><login_urls>http://127.0.0.1:{port}/</login_urls>" &
                                 "<emergency_urls>Loc;http://127.0.0.1:{port};Other;http://127.0.0.1:" & srvOther.nPort & "</emergency_urls></cc4win>"),
              prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
            prog.UI(Sub() prog.frm.LoginStuff1.subSwitchToEmergencyMode())
            Assert.True(prog.frm.fEmergencyMode)
            ' Only the first server (bit 1) answered for the operator.
            Assert.Equal(1, prog.frm.AvailableEmergencySites)

            subEmergencyButton(prog, "cmdlogin")
            Assert.Contains("<li>agent1 since", srv.WebStatus())
            Assert.Contains("(emergency): 0<", srvOther.WebStatus())
        End Using
    End Sub

    ''' <summary>
    ''' A button of the emergency console (cmdlogin/cmdlogout); returns once the program's round of
    ''' the emergency servers has ended.
    ''' </summary>
    Private Sub subEmergencyButton(prog As SydaNorProgram, stAction As String)
        prog.Send(0, stAction)
        Dim th As Thread = CType(GetType(SydaNor.frmMain).GetField("thEmergencyInOutThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(prog.frm), Thread)
        Assert.True(th.Join(15000))
    End Sub

    ''' <summary>
    ''' The browser's loads of the console page fail (cannot connect), at the main address and then
    ''' at the backup one; returns the Retry/Emergency question they lead to.
    ''' </summary>
    Private Function subFailToLoad(prog As SydaNorProgram) As SydaNor.frmEmergencyURLOrRetry
        Dim subFail As Action = Sub()
                                    Dim e As New SydaNor.WebBrowserNavigateErrorEventArgs(prog.frm.LoginStuff1.funGetFullLoginURL(False), Nothing, SydaNor.INet.INET_E_CANNOT_CONNECT, False)
                                    GetType(SydaNor.WebBrowser2).GetMethod("OnNavigateError", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.WebBrowser1, {e})
                                End Sub
        prog.UI(subFail)
        Return prog.Dialog(Of SydaNor.frmEmergencyURLOrRetry)(subFail)
    End Function
End Class
