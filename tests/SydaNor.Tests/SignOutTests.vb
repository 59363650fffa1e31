''' <summary>
''' S9: Sign Out and close, back to the sign-in panel, and the corrupt user settings reset. The
''' console page's part (widgets, the operator's state, forced stop) is played through SendEvent.
''' </summary>
Public Class SignOutTests

    <Fact>
    Public Sub SignOutEndsTheSessionAndClosesTheProgram()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            subSignIn(prog)
            Assert.StartsWith("Ending current session.", funSignOut(prog))
            Assert.True(funClosed(prog))
            Assert.Contains("stopped", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OperatorIsLoggedOutAndAcknowledgedBeforeTheProgramCloses()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            subSignIn(prog)
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(7, "create", funHex("opinout"), funHex("Operator")))
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(7, "operatorstate", funHex("1")))
            ' What the page's intLoggedIn and intLogoutOnClose make funDoUnloading ask for (page
            ' script variables: there is no script engine here).
            prog.frm.DoOpLogoutCmd = True

            Assert.StartsWith("Logging your operator out.", funSignOut(prog))
            Thread.Sleep(1000)
            Assert.False(prog.frm.IsDisposed)
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(7, "operatorstate", funHex("0")))
            Assert.True(funClosed(prog))
            Assert.False(SydaNor.S.LoggedIn)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingInEmergencyModeLogsTheOperatorOutOfTheEmergencyServers()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            subSignIn(prog)
            prog.UI(Sub() prog.frm.LoginStuff1.subSwitchToEmergencyMode())
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(0, "cmdlogin"))
            Assert.True(SpinWait.SpinUntil(Function() funWebStatus(srv.nPort).Contains("<li>agent1 since"), 10000))
            ' The emergency console (web.html) holds intLogoutOnClose=1 and, once logged in, intLoggedIn=1.
            prog.frm.DoOpLogoutCmd = True

            Assert.Equal("", funSignOut(prog))
            Assert.True(funClosed(prog))
            Assert.Contains("(emergency): 0<", funWebStatus(srv.nPort))
        End Using
    End Sub

    <Fact>
    Public Sub BackOnTheSignInPanelThePasswordIsForgottenAndTheAgentSignsInAgain()
        Using log As New ProgramLog(), srv As New CCServer(), prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
            subSignIn(prog)
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(5, "create", funHex("connection"), funHex("Connection")))
            ' no message box, back to the sign-in panel, session ended on the server, the message, shown
            prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(5, "forcedstop", funHex("0"), funHex("1"), funHex("0"), funHex("You have been signed out by your supervisor."), funHex("0")))

            Assert.True(prog.UI(Function() prog.frm.LoginStuff1.Visible And prog.frm.LoginStuff1.btnLogIn.Enabled))
            Assert.Equal("You have been signed out by your supervisor.", prog.UI(Function() prog.frm.LoginStuff1.lblError.Text))
            Assert.False(SydaNor.S.Running)
            Assert.Equal("SydaNor", prog.UI(Function() prog.frm.Text))
            ' The password is forgotten as it was not to be remembered.
            Assert.Equal("", prog.UI(Function() prog.frm.LoginStuff1.txtPassword.Text))
            prog.UI(Sub() prog.frm.LoginStuff1.txtPassword.Text = "agent1pw")
            subSignIn(prog)
            Assert.False(prog.UI(Function() prog.frm.LoginStuff1.Visible))
        End Using
    End Sub

    ''' <summary>
    ''' The corrupt settings path ends the process (Process.Kill), so SydaNor.exe runs as a child
    ''' process with a home of its own; xdotool answers its message box.
    ''' </summary>
    <Fact>
    Public Sub CorruptUserSettingsAreDeletedAndTheProgramEnds()
        Dim stHome As String = Path.Combine(Path.GetTempPath(), "sydanor-home-" & Guid.NewGuid().ToString("N"))
        Dim funSettingsFile = Function() If(Directory.Exists(stHome), Directory.GetFiles(stHome, "user.config", SearchOption.AllDirectories).FirstOrDefault(), Nothing)
        Try
            ' A first run that signs in saves the user settings file.
            Using srv As New CCServer()
                Dim pFirst As Process = funStartProgram(stHome, "-u agent1 -p agent1pw -w " & srv.Site & " -a true")
                Dim fSaved As Boolean = SpinWait.SpinUntil(Function() funSettingsFile() IsNot Nothing, 30000)
                pFirst.Kill()
                pFirst.WaitForExit()
                Assert.True(fSaved)
            End Using
            Dim stSettingsFile As String = funSettingsFile()
            File.WriteAllText(stSettingsFile, "not xml")

            Using p As Process = funStartProgram(stHome, "")
                Using pAnswer As Process = Process.Start(New ProcessStartInfo("xdotool", "search --sync --name ""Corrupt user settings"" windowfocus --sync key Return") With {.UseShellExecute = False})
                    Assert.True(p.WaitForExit(30000))
                    pAnswer.WaitForExit(5000)
                End Using
            End Using
            Assert.False(File.Exists(stSettingsFile))
        Finally
            Directory.Delete(stHome, True)
        End Try
    End Sub

    ''' <summary>
    ''' True once the program has closed its window and ended its UI thread; the single-instance mutex
    ''' that thread held is let go, as the process's end lets it go.
    ''' </summary>
    Private Function funClosed(prog As SydaNorProgram) As Boolean
        Using m As New Mutex(False, "cc4win_mutex")
            Return SpinWait.SpinUntil(Function()
                                          Try
                                              If Not m.WaitOne(0) Then Return False
                                          Catch ex As AbandonedMutexException
                                          End Try
                                          m.ReleaseMutex()
                                          Return prog.frm.IsDisposed
                                      End Function, 10000)
        End Using
    End Function

    ''' <summary>Clicks Sign Out on the main menu; returns the logout progress dialog's text ("" when it is not shown).</summary>
    Private Function funSignOut(prog As SydaNorProgram) As String
        Return prog.UI(Function()
                           prog.frm.mnuEndSessionToolStripMenuItem.PerformClick()
                           Return If(prog.frm.dlgLogoutProgress.Visible, prog.frm.dlgLogoutProgress.txtStatus.Text, "")
                       End Function)
    End Function

    ''' <summary>SydaNor.exe of the test folder, started as a user starts it, with its own home.</summary>
    Private Function funStartProgram(stHome As String, stArgs As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(SydaNorProgram.stFolder, "SydaNor.exe") & """ " & stArgs) With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = stHome
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function
End Class
