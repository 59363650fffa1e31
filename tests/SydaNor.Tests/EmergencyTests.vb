''' <summary>
''' S8: emergency mode against the contact-centre server stand-in, whose updates name it as the
''' emergency server. The emergency console's buttons are played through SendEvent, the browser's
''' failed load through WebBrowser2's NavigateError and the main-server check's interval through its
''' timer's Tick.
''' </summary>
Public Class EmergencyTests

    <Fact>
    Public Sub EmergencyModeLogsTheOperatorInAndOutAndReturnsToTheMainSite()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            subSignIn(prog)
            prog.Answers.Enqueue(DialogResult.Yes)
            prog.UI(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.Widgetex_connection1.pbEmergencyMode, {EventArgs.Empty}))

            Assert.Contains(prog.MessageBoxes, Function(m) m.StartsWith("Emergency Mode Confirmation"))
            Assert.True(prog.frm.fEmergencyMode)
            Assert.Equal(1, prog.frm.AvailableEmergencySites)
            Dim stConsole As String = Path.Combine(SydaNorProgram.stFolder, "web.html")
            Assert.True(File.Exists(stConsole))
            Assert.Contains("loading (emergency mode): " & New Uri(stConsole).AbsoluteUri, log.Text)

            subEmergencyButton(prog, "cmdlogin")
            Assert.Contains("<li>agent1 since", funWebStatus(srv.nPort))
            subEmergencyButton(prog, "cmdlogout")
            Assert.Contains("(emergency): 0<", funWebStatus(srv.nPort))

            ' The first round finds the main site answering; the next one offers the return.
            subTick(prog, prog.frm.timEmergencyMainServerCheck)
            Assert.True(prog.frm.fEmergencyMode And prog.frm.timEmergencyMainServerCheck.Enabled)
            prog.Answers.Enqueue(DialogResult.Yes)
            subTick(prog, prog.frm.timEmergencyMainServerCheck)
            Assert.Contains(prog.MessageBoxes, Function(m) m.StartsWith("Exit Emergency Mode"))
            Assert.False(prog.frm.fEmergencyMode Or prog.frm.timEmergencyMainServerCheck.Enabled)
            Assert.Contains("loading (main site): http://127.0.0.1:" & srv.nPort & "/td/cc4win/login.asp?u=agent1&", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConsoleThatFailsToLoadOffersRetryOrEmergencyOnThePanel()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            Dim panel As SydaNor.LoginStuff = prog.frm.LoginStuff1
            prog.UI(Sub() panel.btnLogIn.PerformClick())
            Dim dlgQuestion As SydaNor.frmEmergencyURLOrRetry = subFailToLoad(prog)
            prog.UI(Sub() dlgQuestion.btnRetry.PerformClick())
            Assert.True(prog.WaitFor(Function() panel.btnLogIn.Enabled))
            Assert.StartsWith("We were unable to connect to 127.0.0.1 (error 0x800C0004)", prog.UI(Function() panel.lblError.Text))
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
        Using log As New ProgramLog(),
              srvOther As New StandIn("super1;super1pw;true", "<cc4win></cc4win>"),
              srv As New StandIn("agent1;agent1pw;false", "<cc4win><login_urls>http://127.0.0.1:{port}/</login_urls>" &
                                 "<emergency_urls>Loc;http://127.0.0.1:{port};Other;http://127.0.0.1:" & srvOther.nPort & "</emergency_urls></cc4win>"),
              prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", "127.0.0.1:" & srv.nPort)
            subSignIn(prog)
            prog.UI(Sub() prog.frm.LoginStuff1.subSwitchToEmergencyMode())
            Assert.True(prog.frm.fEmergencyMode)
            ' Only the first server (bit 1) answered for the operator.
            Assert.Equal(1, prog.frm.AvailableEmergencySites)

            subEmergencyButton(prog, "cmdlogin")
            Assert.Contains("<li>agent1 since", funWebStatus(srv.nPort))
            Assert.Contains("(emergency): 0<", funWebStatus(srvOther.nPort))
        End Using
    End Sub

    ''' <summary>
    ''' A button of the emergency console (cmdlogin/cmdlogout); returns once the program's round of
    ''' the emergency servers has ended.
    ''' </summary>
    Private Sub subEmergencyButton(prog As SydaNorProgram, stAction As String)
        prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(0, stAction))
        Dim th As Thread = CType(GetType(SydaNor.frmMain).GetField("thEmergencyInOutThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(prog.frm), Thread)
        Assert.True(th.Join(15000))
    End Sub

    ''' <summary>
    ''' The browser's load of the console page fails (cannot connect); returns the Retry/Emergency
    ''' question it leads to.
    ''' </summary>
    Private Function subFailToLoad(prog As SydaNorProgram) As SydaNor.frmEmergencyURLOrRetry
        Dim e As New SydaNor.WebBrowserNavigateErrorEventArgs(prog.frm.LoginStuff1.funGetFullLoginURL(False), Nothing, SydaNor.INet.INET_E_CANNOT_CONNECT, False)
        prog.frm.BeginInvoke(New Action(Sub() GetType(SydaNor.WebBrowser2).GetMethod("OnNavigateError", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.WebBrowser1, {e})))
        Dim funQuestion = Function() Application.OpenForms.OfType(Of SydaNor.frmEmergencyURLOrRetry).FirstOrDefault(Function(f) f.Visible)
        Assert.True(prog.WaitFor(Function() funQuestion() IsNot Nothing))
        Return prog.UI(funQuestion)
    End Function

    ''' <summary>The server stand-in started from a folder of its own, with the given accounts and cc4win updates.</summary>
    Private Class StandIn
        Implements IDisposable

        Public ReadOnly nPort As Integer
        Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "ccserver-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly p As Process

        Public Sub New(stAccounts As String, stCC4winXML As String)
            Directory.CreateDirectory(stFolder)
            File.Copy(Path.Combine(SydaNorProgram.stFolder, "ccserver.exe"), Path.Combine(stFolder, "ccserver.exe"))
            File.WriteAllText(Path.Combine(stFolder, "accounts.txt"), stAccounts)
            File.WriteAllText(Path.Combine(stFolder, "cc4win.xml"), stCC4winXML)
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            nPort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            p = Process.Start(New ProcessStartInfo("mono", Path.Combine(stFolder, "ccserver.exe") & " " & nPort & " " & Path.Combine(stFolder, "uploads")) With {
                .UseShellExecute = False, .RedirectStandardOutput = True})
            Assert.StartsWith("listening", p.StandardOutput.ReadLine())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            p.Kill()
            p.WaitForExit()
            Directory.Delete(stFolder, True)
        End Sub
    End Class
End Class
