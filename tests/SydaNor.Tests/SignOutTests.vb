''' <summary>
''' S9: Sign Out and close, and the corrupt user settings reset. The console page's part (widgets,
''' the operator's state) is played through SendEvent. Back to the sign-in panel (the forced stop) is
''' in ConnectionWidgetTests.
''' </summary>
Public Class SignOutTests

    <Fact>
    Public Sub SignOutEndsTheSessionAndClosesTheProgram()
        Using kept As New KeptSettings(True), log As New ProgramLog(), srv As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
            Assert.StartsWith("Ending current session.", funSignOut(prog))
            Assert.True(prog.Closed())
            Assert.Contains("stopped", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OperatorIsLoggedOutAndAcknowledgedBeforeTheProgramCloses()
        Using kept As New KeptSettings(True), srv As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
            prog.Send(7, "create", "opinout", "Operator")
            prog.Send(7, "operatorstate", "1")
            ' What the page's intLoggedIn and intLogoutOnClose make funDoUnloading ask for (page
            ' script variables: there is no script engine here).
            prog.frm.DoOpLogoutCmd = True

            Assert.StartsWith("Logging your operator out.", funSignOut(prog))
            Thread.Sleep(1000)
            Assert.False(prog.frm.IsDisposed)
            prog.Send(7, "operatorstate", "0")
            Assert.True(prog.Closed())
            Assert.False(SydaNor.S.LoggedIn)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingInEmergencyModeLogsTheOperatorOutOfTheEmergencyServers()
        Using kept As New KeptSettings(True), srv As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
            prog.UI(Sub() prog.frm.LoginStuff1.subSwitchToEmergencyMode())
            prog.Send(0, "cmdlogin")
            Assert.True(SpinWait.SpinUntil(Function() srv.WebStatus().Contains("<li>agent1 since"), 10000))
            ' The emergency console (web.html) holds intLogoutOnClose=1 and, once logged in, intLoggedIn=1.
            prog.frm.DoOpLogoutCmd = True

            Assert.Equal("", funSignOut(prog))
            Assert.True(prog.Closed())
            Assert.Contains("(emergency): 0<", srv.WebStatus())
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
