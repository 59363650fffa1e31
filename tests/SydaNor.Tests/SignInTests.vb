''' <summary>
''' S1 (auto sign-in) and S2 (Log In) against the contact-centre server stand-in. The console page's
''' part, its title change, is played through LoginStuff.TitleChange.
''' </summary>
Public Class SignInTests

    <Fact>
    Public Sub LogInReachesTheConsoleWithTheServersUpdatesAndItsTitleHidesThePanel()
        ' The -u, -p and -w options fill the fields that the Log In click then uses.
        Using kept As New KeptSettings(True), log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            Dim stLoginURL As String = "http://127.0.0.1:" & srv.nPort & "/"
            prog.UI(Sub() prog.frm.LoginStuff1.btnLogIn.PerformClick())

            ' The sign-in has finished by the time the click's UI call returns, so these are
            ' checked at once.
            Assert.True(SydaNor.S.Running)
            Assert.Equal("agent1", SydaNor.S.LoginUsername)
            Assert.Equal(stLoginURL, SydaNor.S.LoginURL)
            Assert.Equal("127.0.0.1", SydaNor.S.LoginWebSite)
            ' The timeout, help URL and emergency URLs come from the server's update during
            ' sign-in.
            Assert.Equal(20, SydaNor.My.Settings.URLSigninTimeout)
            Assert.Equal(stLoginURL & "help.asp", SydaNor.My.Settings.HelpUrl)
            Assert.Equal("Loc;http://127.0.0.1:" & srv.nPort, SydaNor.My.Settings.EmergencyUrls)
            ' The password is written as asterisks in the logged sign-in URL.
            Assert.Contains("loading (sign in): " & stLoginURL & "td/cc4win/login.asp?u=agent1&p=********&", log.Text)
            ' The panel stays up with Log In disabled until the console page changes its title.
            Assert.True(prog.UI(Function() prog.frm.LoginStuff1.Visible And Not prog.frm.LoginStuff1.btnLogIn.Enabled))

            prog.UI(Sub() prog.frm.LoginStuff1.TitleChange("Console"))
            Assert.False(prog.UI(Function() prog.frm.LoginStuff1.Visible))
            ' A successful sign-in shows no message box.
            Assert.Empty(prog.MessageBoxes)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyFieldWrongPasswordAndUnreachableSiteShowTheirErrorAndLeaveLogInEnabled()
        Using kept As New KeptSettings(True), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-w", srv.Site, "-s", "true")
            Dim panel As SydaNor.LoginStuff = prog.frm.LoginStuff1
            ' funTry fills both fields, clicks, and asserts inside the same UI call that Log In is
            ' enabled again, the panel is shown and nothing runs; it then returns the error text.
            Dim funTry = Function(stPassword As String, stSite As String) As String
                             Return prog.UI(Function()
                                                panel.txtPassword.Text = stPassword
                                                panel.txtWebSite.Text = stSite
                                                panel.btnLogIn.PerformClick()
                                                Assert.True(panel.btnLogIn.Enabled And panel.Visible And Not SydaNor.S.Running)
                                                Return panel.lblError.Text
                                            End Function)
                         End Function

            ' -s true ticks Secure server: the check goes to https://, which the stand-in does not speak.
            Assert.StartsWith("We were unable to sign you in to https://" & srv.Site, funTry("agent1pw", srv.Site))
            ' With the box unticked, the remaining tries use http.
            prog.UI(Sub() panel.chkSecureServer.Checked = False)
            ' An empty password gives the fields' message rather than a sign-in failure.
            Assert.Equal("Please enter your user name and password.", funTry("", srv.Site))
            Assert.StartsWith("We were unable to sign you in to http://" & srv.Site, funTry("wrong", srv.Site))
            ' Binding to port 0 yields a free port, which is released again so nothing listens on
            ' it during the try.
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            Dim stDeadSite As String = "127.0.0.1:" & CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            Assert.StartsWith("We were unable to sign you in to http://" & stDeadSite, funTry("agent1pw", stDeadSite))

        End Using
    End Sub

    <Fact>
    Public Sub ErrorValuesInTheServerUpdateAreSkippedAndTheRestApplied()
        Using kept As New KeptSettings(True), prog As New SydaNorProgram()
            ' The update is parsed directly, with no server involved.
            Dim fResult As Boolean = prog.UI(Function() prog.frm.funParseURLUpdates(
                "<update><result>true</result><cc4win><url_check_timeout>error</url_check_timeout>" &
                "<url_signin_timeout>error</url_signin_timeout><help_url>http://127.0.0.1/help.asp</help_url>" &
                "<login_urls>error</login_urls></cc4win></update>"))

            ' The parse still succeeds with three of its values being "error".
            Assert.True(fResult)
            ' Both timeouts hold 10 and the login URLs stay empty, while the one valid value, the
            ' help URL, is applied.
            Assert.Equal(10, SydaNor.My.Settings.URLCheckTimeout)
            Assert.Equal(10, SydaNor.My.Settings.URLSigninTimeout)
            Assert.Equal("", SydaNor.My.Settings.LoginUrls)
            Assert.Equal("http://127.0.0.1/help.asp", SydaNor.My.Settings.HelpUrl)
        End Using
    End Sub

    <Fact>
    Public Sub SavedAutoSignInCountsDownAndItsStopButtonStopsIt()
        Using kept As New KeptSettings(True), srv As New CCServer()
            ' AutoConnect is saved before start so that the program opens with the countdown.
            SydaNor.My.Settings.AutoConnect = True
            SydaNor.My.Settings.Save()
            Using prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
                ' SingleOrDefault gives Nothing once the countdown has closed.
                Dim funCountdown = Function() Application.OpenForms.OfType(Of SydaNor.frmAutoLogin).SingleOrDefault()
                Assert.Equal("3 secs left", prog.UI(Function() funCountdown().txtTime.Text))
                ' The count is given up to 3000 ms to drop by one second.
                Assert.True(prog.WaitFor(Function() funCountdown().txtTime.Text = "2 secs left", 3000))

                prog.UI(Sub() funCountdown().btnStop.PerformClick())
                Assert.Null(prog.UI(funCountdown))
                ' Stop also disables the panel's auto-login timer.
                Assert.False(prog.UI(Function() prog.frm.LoginStuff1.timAutoLogin.Enabled))
                ' The wait outlasts the remaining count, so a sign-in still due would have run by
                ' now.
                Thread.Sleep(2500)
                Assert.False(SydaNor.S.Running)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CommandLineAutoStartSignsInWithoutCountdownAndKeepsTheSavedChoice()
        Using kept As New KeptSettings(True), log As New ProgramLog(), srv As New CCServer(),
              prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site, "-a", "true")
            ' With -a true the sign-in starts by itself.
            Assert.True(prog.WaitFor(Function() SydaNor.S.Running, 5000))
            ' The command-line start shows no countdown form.
            Assert.Empty(prog.UI(Function() Application.OpenForms.OfType(Of SydaNor.frmAutoLogin).ToList()))
            ' The saved AutoConnect stays False after the command-line start.
            Assert.False(SydaNor.My.Settings.AutoConnect)
            ' Exactly one sign-in page was loaded.
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(log.Text, "loading \(sign in\)").Count)
        End Using
    End Sub
End Class
