''' <summary>S10 tray and window, S11 global hot keys, S12 software update.</summary>
Public Class WindowTests
    Implements IClassFixture(Of WindowManager)

    ''' <summary>The balloon windows showing the text (Mono draws a tray balloon as a form).</summary>
    Private Shared Function funBalloons(prog As SydaNorProgram, stText As String) As Integer
        Return prog.UI(Function() Application.OpenForms.Cast(Of Form)().Count(Function(b) b.GetType().Name = "BalloonWindow" AndAlso b.Visible AndAlso b.Text = stText))
    End Function

    ''' <summary>Selects st in a field of the window, as the agent selects a number anywhere before a hot key.</summary>
    Private Shared Sub subSelect(prog As SydaNorProgram, st As String)
        Desk.subActivate(prog, prog.frm)
        prog.UI(Sub()
                    With prog.frm.LoginStuff1.txtUsername
                        .Text = st
                        .Focus()
                        .SelectAll()
                    End With
                End Sub)
    End Sub

    <Fact>
    Public Sub MinimisesToTheTrayAndComesBackFromTheIconOrItsBalloon()
        Using kept As New KeptSettings, server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            Dim f = prog.frm
            prog.Send(23, "create", "currentcall")
            prog.Send(24, "create", "whirligig")
            ' A message while the window shows comes as no balloon.
            prog.Send(24, "cc4webWhirligigMessage", "Queue", "5 calls waiting")
            Assert.Equal(0, funBalloons(prog, "5 calls waiting"))
            prog.UI(Sub() f.WindowState = FormWindowState.Minimized)
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Minimized AndAlso f.NotifyIcon1.Visible))
            Desk.subTray(prog, "OnClick")
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Normal))

            ' A message while the window is in the tray comes as a balloon; its click brings the window back.
            prog.UI(Sub() f.WindowState = FormWindowState.Minimized)
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Minimized))
            prog.Send(24, "cc4webWhirligigMessage", "Queue", "5 calls waiting")
            Assert.Equal(1, funBalloons(prog, "5 calls waiting"))
            Desk.subTray(prog, "OnBalloonTipClicked")
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Normal))
        End Using
    End Sub

    <Fact>
    Public Sub NetworkMessageTellsTheNetworkIsBack()
        Using prog As New SydaNorProgram()
            Dim f = prog.frm
            ' The event as the application framework raises it (Mono's never does); the handler reads
            ' the machine's own state, which has a network here.
            prog.UI(Sub() GetType(SydaNor.My.MyApplication).GetMethod("MyApplication_NetworkAvailabilityChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                        SydaNor.My.MyProject.Application, {Nothing, New Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs(True)}))
            Assert.Contains(": Network is now available.", prog.MessageBoxes)
            Assert.True(prog.UI(Function() f.NetworkDeviceAvailable AndAlso f.timCC4webConnectionTest.Enabled))
            prog.UI(Sub() f.timCC4webConnectionTest.Stop())
        End Using
    End Sub

    <Fact>
    Public Sub BringToFrontHotKeyBringsTheWindowBack()
        Using prog As New SydaNorProgram()
            Dim f = prog.frm
            prog.UI(Sub() f.WindowState = FormWindowState.Minimized)
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Minimized))
            Desk.subHotKey(prog, frmMain.HOTKEY_BRING_TO_FRONT)
            Assert.True(prog.WaitFor(Function() f.WindowState = FormWindowState.Normal AndAlso f.Visible AndAlso Not f.TopMost))
        End Using
    End Sub

    <Fact>
    Public Sub AnswerEndHotKeyAnswersARingingCallAndEndsAnyOther()
        Using log As New ProgramLog, prog As New SydaNorProgram()
            prog.Send(0, "event_debug_enable", "1")
            prog.Send(21, "create", "currentcall")
            prog.Send(20, "create", "voipphone")
            Desk.subHotKey(prog, frmMain.HOTKEY_CALL_ANSWER_END)
            Assert.DoesNotContain("cmd:cmdAnswer", log.Text)
            Assert.DoesNotContain("cmd:cmdEndCall", log.Text)
            ' The phone's state as its engine events make it.
            prog.UI(Sub() S.VoIPPhone.stCurrentState = "|Ringing|Active")
            Desk.subHotKey(prog, frmMain.HOTKEY_CALL_ANSWER_END)
            Assert.Contains("subDispatch w:21 cmd:cmdAnswer val:go ", log.Text)
            prog.UI(Sub() S.VoIPPhone.stCurrentState = "|Completed|Active")
            Desk.subHotKey(prog, frmMain.HOTKEY_CALL_ANSWER_END)
            Assert.Contains("subDispatch w:21 cmd:cmdEndCall val:go ", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DialHotKeyDialsTheSelectedNumberOnceIn10Seconds()
        Using log As New ProgramLog, prog As New SydaNorProgram()
            Dim f = prog.frm
            prog.Send(0, "event_debug_enable", "1")
            prog.Send(21, "create", "currentcall")
            ' The last hot key dial was 11 s ago.
            prog.UI(Sub() f.dtCurrentNumberDialingViaHotKey = Date.Now.AddSeconds(-11))
            subSelect(prog, "+44 (0)20-7946 0000")
            Desk.subHotKey(prog, frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
            Assert.Contains("subDispatch w:21 cmd:cmdIACall val:00442079460000 ", log.Text)

            ' Again within 10 s: the selection is copied, but nothing is dialled.
            subSelect(prog, "020 7946 0001")
            Desk.subHotKey(prog, frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
            Assert.Equal("020 7946 0001", prog.UI(Function() Clipboard.GetText()))
            Assert.DoesNotContain("val:02079460001 ", log.Text)

            ' Fewer than 3 digits, or a call going on: nothing is dialled.
            prog.UI(Sub() f.dtCurrentNumberDialingViaHotKey = Date.Now.AddSeconds(-11))
            subSelect(prog, "1-2")
            Desk.subHotKey(prog, frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
            Assert.DoesNotContain("cmd:cmdIACall val:12 ", log.Text)
            prog.UI(Sub()
                        f.dtCurrentNumberDialingViaHotKey = Date.Now.AddSeconds(-11)
                        S.VoipHelper.InCall = True
                    End Sub)
            subSelect(prog, "020 7946 0002")
            Desk.subHotKey(prog, frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
            Assert.DoesNotContain("val:02079460002 ", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnquiryAndTransferHotKeysActOnlyDuringACall()
        Using log As New ProgramLog, prog As New SydaNorProgram()
            Dim f = prog.frm
            prog.Send(0, "event_debug_enable", "1")
            prog.Send(21, "create", "currentcall")
            prog.UI(Sub() f.dtCurrentNumberDialingViaHotKey = Date.Now.AddSeconds(-11))
            subSelect(prog, "0161 496 0000")
            Desk.subHotKey(prog, frmMain.HOTKEY_ENQUIRY_CALL)
            Desk.subHotKey(prog, frmMain.HOTKEY_TRANSFER)
            Assert.DoesNotContain("cmd:cmdEnquiry", log.Text)
            Assert.DoesNotContain("cmd:cmdDirectTransfer", log.Text)

            prog.UI(Sub() S.VoipHelper.InCall = True)
            Desk.subHotKey(prog, frmMain.HOTKEY_ENQUIRY_CALL)
            Assert.Contains("subDispatch w:21 cmd:cmdEnquiry val:01614960000 ", log.Text)
            ' A transfer has no 10 s window.
            subSelect(prog, "+44 161 496 0001")
            Desk.subHotKey(prog, frmMain.HOTKEY_TRANSFER)
            Assert.Contains("subDispatch w:21 cmd:cmdDirectTransfer val:00441614960001 ", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HotKeysFromTheConsoleRegisterWithTheirModifiers()
        Using kept As New KeptSettings, prog As New SydaNorProgram()
            prog.Send(3, "create", "connection")
            prog.Send(-3, "hotkeys", "false", CStr(Keys.Alt Or Keys.B), CStr(Keys.Control Or Keys.A), CStr(Keys.Shift Or Keys.D),
                           CStr(Keys.Control Or Keys.Shift Or Keys.Alt Or Keys.E), CStr(Keys.T))
            Assert.Equal(CLng(Keys.Alt Or Keys.B), Desk.Settings.KeyBringToFront)
            Assert.True(Desk.funHotKeyTaken(Desk.MOD_ALT, Keys.B))
            Assert.False(Desk.funHotKeyTaken(Desk.MOD_CONTROL, Keys.B))
            Assert.True(Desk.funHotKeyTaken(Desk.MOD_CONTROL, Keys.A))
            Assert.False(Desk.funHotKeyTaken(Desk.MOD_ALT, Keys.A))
            Assert.True(Desk.funHotKeyTaken(Desk.MOD_SHIFT, Keys.D))
            Assert.False(Desk.funHotKeyTaken(0, Keys.D))
            Assert.True(Desk.funHotKeyTaken(Desk.MOD_ALT Or Desk.MOD_CONTROL Or Desk.MOD_SHIFT, Keys.E))
            Assert.False(Desk.funHotKeyTaken(Desk.MOD_CONTROL Or Desk.MOD_SHIFT, Keys.E))
            Assert.True(Desk.funHotKeyTaken(0, Keys.T))
            Assert.False(Desk.funHotKeyTaken(Desk.MOD_SHIFT, Keys.T))

            ' Keys the console sets cannot be changed in Preferences.
            Dim dlg = prog.Dialog(Of frmPrefences)(Sub() prog.frm.mnuPreferencesToolStripMenuItem.PerformClick())
            Assert.Equal("CTRL-SHFT-ALT-E", prog.UI(Function() dlg.txtKeysEnquiryCall.Text))
            Assert.False(prog.UI(Function() dlg.btnKeysBringToFront.Enabled OrElse dlg.btnKeysEnquiryCallSet.Enabled))
            prog.UI(Sub() dlg.btnCancel.PerformClick())
            Assert.True(prog.Returned())
        End Using
    End Sub

    <Fact>
    Public Sub TheDialWindowCountsFromTheStartInTheLocalClock()
        ' East of UTC, a start time kept in UTC lies hours back in the local clock.
        Dim stTZ = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "Asia/Tokyo")
        TimeZoneInfo.ClearCachedData()
        Try
            Using log As New ProgramLog, prog As New SydaNorProgram()
                prog.Send(0, "event_debug_enable", "1")
                prog.Send(21, "create", "currentcall")
                subSelect(prog, "020 7946 0000")
                Desk.subHotKey(prog, frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
                Assert.Contains("state:create v1:currentcall", log.Text)
                Assert.DoesNotContain("cmd:cmdIACall", log.Text)
            End Using
        Finally
            Environment.SetEnvironmentVariable("TZ", stTZ)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub NotNetworkDeployedTheWindowShowsAtFullOpacity()
        ' The About box's version without a deployment version is in MenuTests' About test.
        Using prog As New SydaNorProgram()
            Assert.Equal(1.0, prog.UI(Function() prog.frm.Opacity))
            Assert.True(prog.UI(Function() prog.frm.MsiInstalled))
        End Using
    End Sub
End Class

''' <summary>
''' S10: the window's place and size. No window manager here: one would answer the program's own
''' moves and resizes in its own time.
''' </summary>
Public Class WindowPlaceTests

    <Fact>
    Public Sub WindowSizeAndPositionAreSavedAndComeBackOnAScreen()
        Using kept As New KeptSettings, server As New CCServer()
            Dim r As Drawing.Rectangle
            Using prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
                ' The agent drags the window to another place and size.
                prog.UI(Sub()
                            prog.frm.Bounds = New Drawing.Rectangle(160, 110, 720, 480)
                            GetType(Form).GetMethod("OnResizeEnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm, {EventArgs.Empty})
                        End Sub)
                r = prog.UI(Function() prog.frm.Bounds)
                Assert.Equal({r.Left, r.Top, r.Width, r.Height}, {Desk.Settings.Left, Desk.Settings.Top, Desk.Settings.Width, Desk.Settings.Height})
            End Using
            Using prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", server.Site)
                Assert.Equal(r.Location, prog.UI(Function() prog.frm.Location))
                prog.SignIn()
                Assert.Equal(r.Size, prog.UI(Function() prog.frm.Size))
            End Using
            ' Saved on a screen that is no longer there: the window opens on the screen.
            Desk.Settings.Left = 5000
            Desk.Settings.Top = 4000
            Using prog As New SydaNorProgram()
                Assert.True(prog.UI(Function() Screen.PrimaryScreen.Bounds.IntersectsWith(prog.frm.Bounds)), prog.UI(Function() prog.frm.Bounds.ToString()))
            End Using
        End Using
    End Sub
End Class
