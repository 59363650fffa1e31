''' <summary>S6: the main context menu and the dialogs it opens.</summary>
Public Class MenuTests
    Implements IClassFixture(Of WindowManager)

    <Fact>
    Public Sub ZoomPresetSetsTheLevelThatTheMenuMarks()
        ' Using disposes its resources in reverse order, so the program is disposed before kept.
        Using kept As New KeptSettings, prog As New SydaNorProgram()
            Dim f = prog.frm
            ' Every control is touched only through prog.UI, and that includes the reads of Text
            ' in the asserts below.
            prog.UI(Sub() f.mnuZoom125.PerformClick())
            ' Desk.Settings is MySettings.Default, so this reads the level that the click stored
            ' in memory, with no Save needed.
            Assert.Equal(125, Desk.Settings.Zoom)
            ' The bullet is not part of the preset's own text: opening the menu adds it to the
            ' item of the current level.
            prog.UI(Sub() f.ContextMenuStrip1.Show(f, New Drawing.Point(10, 10)))
            ' The marked text is the bullet, a space and then the preset's text, while the 100%
            ' item next to it stays plain.
            Assert.Equal("• 125%", prog.UI(Function() f.mnuZoom125.Text))
            Assert.Equal("100%", prog.UI(Function() f.mnuZoom100.Text))
            prog.UI(Sub() f.ContextMenuStrip1.Close())
            ' After Close the item reads plain "125%" again, so the mark exists only while the
            ' menu is open.
            Assert.Equal("125%", prog.UI(Function() f.mnuZoom125.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Stepping in and out multiplies the level and rounds it, and a level that matches no preset
    ''' is marked on the Custom item.
    ''' </summary>
    <Fact>
    Public Sub ZoomStepsRoundToWholePercentAndOtherLevelsAreMarkedOnCustom()
        Using kept As New KeptSettings
            ' The level is saved before SydaNorProgram is created, so this run starts from a known
            ' 100.
            Desk.Settings.Zoom = 100
            Desk.Settings.Save()
            Using prog As New SydaNorProgram()
                Dim f = prog.frm
                prog.UI(Sub() f.mnuZoomIn.PerformClick())
                ' One step in from 100 gives 105.
                Assert.Equal(105, Desk.Settings.Zoom)
                prog.UI(Sub() f.mnuZoomOut.PerformClick())
                ' One step out from 105 is 105 * 0.95 = 99.75, which rounds back to 100.
                Assert.Equal(100, Desk.Settings.Zoom)
                ' 50 * 0.95 = 47.5 rounds to the even 48.
                prog.UI(Sub()
                            ' The preset and the step share one UI call, so the step starts from
                            ' exactly 50.
                            f.mnuZoom50.PerformClick()
                            f.mnuZoomOut.PerformClick()
                        End Sub)
                Assert.Equal(48, Desk.Settings.Zoom)
                ' 48 matches no preset, so opening the menu marks Custom and writes the level into
                ' that item's text.
                prog.UI(Sub() f.ContextMenuStrip1.Show(f, New Drawing.Point(10, 10)))
                ' The marked Custom text is the bullet, "48 %" and then "Custom" with no space
                ' between them, which differs from a preset's "• 125%".
                Assert.Equal("• 48 %Custom", prog.UI(Function() f.mnuZoomCustom.Text))
                prog.UI(Sub() f.ContextMenuStrip1.Close())
                ' Closing the menu restores the plain "Custom".
                Assert.Equal("Custom", prog.UI(Function() f.mnuZoomCustom.Text))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The custom dialog opens with the current level and refuses a percent that is not a number,
    ''' and its scroll bar follows the text. OK writes the level and enables the main window again,
    ''' while Cancel leaves the level as it was.
    ''' </summary>
    <Fact>
    Public Sub CustomZoomSavesThePercentTypedAndCancelKeepsTheLevel()
        Using kept As New KeptSettings, prog As New SydaNorProgram()
            Dim f = prog.frm
            prog.UI(Sub() f.mnuZoom150.PerformClick())
            ' prog.Dialog hands back the frmCustomZoom that the click opens.
            Dim dlg = prog.Dialog(Of frmCustomZoom)(Sub() f.mnuZoomCustom.PerformClick())
            ' The text box starts at the current level, which is the 150 of the preset clicked
            ' just before.
            Assert.Equal("150", prog.UI(Function() dlg.txtPercent.Text))
            ' OK refuses a percent that is no number and leaves the dialog open.
            Assert.False(prog.UI(Function()
                                     dlg.txtPercent.Text = ""
                                     dlg.btnOk.PerformClick()
                                     ' The result is true if OK either set fSave or gave the
                                     ' dialog any result other than None, so False means neither
                                     ' happened.
                                     Return dlg.fSave OrElse dlg.DialogResult <> DialogResult.None
                                 End Function))
            ' A valid number typed into the text box moves the scroll bar as well.
            prog.UI(Sub() dlg.txtPercent.Text = "90")
            ' The bar is upside down: 90% is 400 - 90 from its top.
            Assert.Equal(310, prog.UI(Function() dlg.vsbPercent.Value))
            ' OK now accepts 90, and prog.Returned confirms that the dialog has ended.
            prog.UI(Sub() dlg.btnOk.PerformClick())
            Assert.True(prog.Returned(), "OK did not end the dialog")
            ' The saved level is the typed 90, not the 150 the dialog opened with.
            Assert.Equal(90, Desk.Settings.Zoom)
            ' The window the dialog disabled is enabled again.
            Assert.True(prog.UI(Function() f.Enabled))

            ' The dialog is opened a second time; the 300 typed into it is dropped by Cancel.
            dlg = prog.Dialog(Of frmCustomZoom)(Sub() f.mnuZoomCustom.PerformClick())
            prog.UI(Sub()
                        dlg.txtPercent.Text = "300"
                        dlg.btnCancel.PerformClick()
                    End Sub)
            Assert.True(prog.Returned())
            ' The level is still 90, so only OK writes it.
            Assert.Equal(90, Desk.Settings.Zoom)
        End Using
    End Sub

    ''' <summary>
    ''' The dialog shows values saved before start together with phone and presence options that
    ''' arrive as events. Save then writes each field to its own destination: the settings, the
    ''' phone, an environment variable and the connection widget's idle timeout.
    ''' </summary>
    <Fact>
    Public Sub PreferencesShowTheSettingsAndSaveThemToTheSettingsThePhoneAndTheIdleTimer()
        Using kept As New KeptSettings
            Desk.Settings.AudioLatency = 50
            Desk.Settings.AutoConnect = False
            Desk.Settings.LocalIdleTimeout = 3
            Desk.Settings.OutdialerAutoAnswerDelay = "2"
            Desk.Settings.IncomingAutoAnswerDelay = "0"
            Desk.Settings.Save()
            Using prog As New SydaNorProgram()
                Dim f = prog.frm
                ' The widgets are created before their options arrive; setoptions is sent with the
                ' same number, 12, as the voipphone create.
                prog.Send(3, "create", "connection")
                prog.Send(5, "create", "currentcall")
                prog.Send(12, "create", "voipphone")
                ' Auto answer on for both kinds of call, changeable here; the hang-up clunk on and allowed.
                prog.Send(12, "setoptions", "ring1", "4", "-1", "-1", "3", "True", "False", "True", "False")
                ' Idle detection on, under the agent's control.
                prog.Send(-3, "presence", "5", "1", "true", "true")
                ' The dialog opens only after every event, so it shows what they set.
                Dim dlg = prog.Dialog(Of frmPrefences)(Sub() f.mnuPreferencesToolStripMenuItem.PerformClick())
                Assert.Equal("50", prog.UI(Function() dlg.txtAudioLatency.Text))
                Assert.False(prog.UI(Function() dlg.chkAutoLogin.Checked))
                ' Both auto-answer delays show the strings that were saved to the settings before
                ' start.
                Assert.Equal("2", prog.UI(Function() dlg.txtAutoAnswerDelay.Text))
                Assert.Equal("0", prog.UI(Function() dlg.txtIncomingAutoAnswerDelay.Text))
                ' The clunk box has to be both ticked and changeable, as the setoptions values
                ' allow.
                Assert.True(prog.UI(Function() dlg.ckbEnableClunck.Checked AndAlso dlg.ckbEnableClunck.Enabled))
                ' The idle timeout is shown in minutes, as saved.
                Assert.Equal("3", prog.UI(Function() dlg.txtIdleTimeout.Text))
                ' The box is enabled because the presence event put idle detection under the
                ' agent's control.
                Assert.True(prog.UI(Function() dlg.txtIdleTimeout.Enabled))

                prog.UI(Sub()
                            ' "120 ms" is saved as 120, so only the number in the latency text is
                            ' kept.
                            dlg.txtAudioLatency.Text = "120 ms"
                            dlg.chkAutoLogin.Checked = True
                            dlg.txtAutoAnswerDelay.Text = "6"
                            dlg.txtIncomingAutoAnswerDelay.Text = "8"
                            dlg.ckbEnableClunck.Checked = False
                            dlg.txtIdleTimeout.Text = "12"
                            ' Save applies every edited field, and the asserts below check each
                            ' place the fields go.
                            dlg.btnSave.PerformClick()
                        End Sub)
                ' Save ends the preferences dialog.
                Assert.True(prog.Returned())
                Assert.Equal(120, Desk.Settings.AudioLatency)
                ' The latency also goes, as a bare number, to this process's PA_MIN_LATENCY_MSEC
                ' environment variable.
                Assert.Equal("120", Environment.GetEnvironmentVariable("PA_MIN_LATENCY_MSEC"))
                Assert.True(Desk.Settings.AutoConnect)
                Dim phone = S.VoIPPhone
                ' The outdial delay is written to both the phone and the settings.
                Assert.Equal("6", phone.CurrentOutdialerAutoAnswerTimeout)
                Assert.Equal("6", Desk.Settings.OutdialerAutoAnswerDelay)
                Assert.Equal("8", phone.CurrentIncomingAutoAnswerTimeout)
                ' Unticking the clunk box turns EnableClunck off on the phone.
                Assert.False(phone.EnableClunck)
                Assert.Equal(12, Desk.Settings.LocalIdleTimeout)
                ' Minutes become milliseconds on the connection widget: 12 * 60000 = 720000.
                Assert.Equal(12 * 60000L, S.ConnectionWidget.IdleTimeout)
                ' The presence timer is running after Save.
                Assert.True(prog.UI(Function() f.timPresence.Enabled))
            End Using
        End Using
        ' The variable is cleared after both Usings end, so later tests in this process do not
        ' inherit the latency.
        Environment.SetEnvironmentVariable("PA_MIN_LATENCY_MSEC", Nothing)
    End Sub

    <Fact>
    Public Sub HotKeySetButtonRegistersTheCapturedKeyAndRefusesATakenOne()
        Using kept As New KeptSettings
            ' The bring-to-front key starts at 0, which the dialog shows as "not set".
            Desk.Settings.KeyBringToFront = 0
            ' The answer/end hot key already holds Ctrl+J.
            Desk.Settings.KeyAnswerEnd = Keys.Control Or Keys.J
            Desk.Settings.Save()
            Using prog As New SydaNorProgram()
                Dim f = prog.frm
                Dim dlg = prog.Dialog(Of frmPrefences)(Sub() f.mnuPreferencesToolStripMenuItem.PerformClick())
                ' A stored Keys value is shown as modifier names and the key joined by hyphens.
                Assert.Equal("CTRL-J", prog.UI(Function() dlg.txtKeysCallAnswerEnd.Text))
                Dim cap = prog.Dialog(Of dlgKeyCapture)(Sub() dlg.btnKeysBringToFront.PerformClick())
                ' SendKeys types into the active window, so the capture dialog must be active
                ' first.
                Desk.subActivate(prog, cap)
                ' "^+k" is SendKeys for Ctrl+Shift+K.
                prog.UI(Sub() SendKeys.SendWait("^+k"))
                ' nKey holds the combination as a Keys value with its modifier bits, widened to
                ' Long.
                Assert.Equal(CLng(Keys.Control Or Keys.Shift Or Keys.K), prog.UI(Function() cap.nKey))
                prog.UI(Sub() cap.OK_Button.PerformClick())
                ' OK accepts the free combination and ends the capture dialog.
                Assert.True(prog.Returned(1))
                Assert.Equal(CLng(Keys.Control Or Keys.Shift Or Keys.K), Desk.Settings.KeyBringToFront)
                ' Shift is written as SHFT in the shown text.
                Assert.Equal("CTRL-SHFT-K", prog.UI(Function() dlg.txtKeysBringToFrong.Text))
                ' The probe cannot register Ctrl+Shift+K, which shows the program now holds it.
                Assert.True(Desk.funHotKeyTaken(Desk.MOD_CONTROL Or Desk.MOD_SHIFT, Keys.K))

                ' A combination that is taken is refused: the capture opens again with the error
                ' and, on Cancel, the key kept before is registered again.
                cap = prog.Dialog(Of dlgKeyCapture)(Sub() dlg.btnKeysBringToFront.PerformClick())
                Desk.subActivate(prog, cap)
                ' Ctrl+J already belongs to the answer/end key, so OK must refuse it.
                prog.UI(Sub() SendKeys.SendWait("^j"))
                prog.UI(Sub() cap.OK_Button.PerformClick())
                ' After OK the dialog appears again with the error, so WaitFor polls for it rather
                ' than checking once.
                Assert.True(prog.WaitFor(Function() cap.Visible AndAlso cap.lblError.Text = "Reqested HotKey is already used in the system"))
                ' The refused combination is cleared from nKey.
                Assert.Equal(0L, prog.UI(Function() cap.nKey))
                prog.UI(Sub() cap.Cancel_Button.PerformClick())
                Assert.True(prog.Returned(1))
                ' After Cancel the text, the setting and the registration all still hold
                ' Ctrl+Shift+K.
                Assert.Equal("CTRL-SHFT-K", prog.UI(Function() dlg.txtKeysBringToFrong.Text))
                Assert.Equal(CLng(Keys.Control Or Keys.Shift Or Keys.K), Desk.Settings.KeyBringToFront)
                Assert.True(Desk.funHotKeyTaken(Desk.MOD_CONTROL Or Desk.MOD_SHIFT, Keys.K))

                ' Clear alone sets the key to 0, shows "not set" and releases the registration, so
                ' the probe can register Ctrl+Shift+K again.
                prog.UI(Sub() dlg.btnKeysBringToFrontClear.PerformClick())
                Assert.Equal(0L, Desk.Settings.KeyBringToFront)
                Assert.Equal("not set", prog.UI(Function() dlg.txtKeysBringToFrong.Text))
                Assert.False(Desk.funHotKeyTaken(Desk.MOD_CONTROL Or Desk.MOD_SHIFT, Keys.K))
                ' Cancel closes the preferences dialog, and the key that Clear cleared stays
                ' cleared.
                prog.UI(Sub() dlg.btnCancel.PerformClick())
                Assert.True(prog.Returned())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheVoIPVersionTheLoginSiteAndTheHelpLink()
        ' SignedIn gives a program that is already signed in to server, and the Using disposes
        ' prog, then server, then kept.
        Using kept As New KeptSettings, server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            prog.Send(12, "create", "voipphone")
            Dim dlg = prog.Dialog(Of dlgAbout)(Sub() prog.frm.mnuAboutToolStripMenuItem.PerformClick())
            ' The VoIP version is the version of the loaded IAXEngine assembly, then the process's
            ' bitness, then 4569.
            Dim v = Reflection.Assembly.Load("IAXEngine").GetName().Version
            Assert.Equal(v.ToString() & If(Environment.Is64BitProcess, " - 64 bit", " - 32 bit") & " - 4569", prog.UI(Function() dlg.VoIPVersion))
            ' The login-site label is the server's address followed by " 1".
            Assert.Equal("http://" & server.Site & "/ 1", prog.UI(Function() dlg.LabelLoginSite))
            ' The help link is help.asp on the same site.
            Assert.Equal("http://" & server.Site & "/help.asp", prog.UI(Function() dlg.lnkURL.Text))
            ' not network deployed (S12): no deployment version
            Assert.Equal(GetType(frmMain).Assembly.GetName().Version.ToString() & " - x86 bit", prog.UI(Function() dlg.Version))
            ' OK ends the About box.
            prog.UI(Sub() dlg.OK_Button.PerformClick())
            Assert.True(prog.Returned())
        End Using
    End Sub

    <Fact>
    Public Sub AddWidgetAndSaveSizeAndPositionGoToThePage()
        Using kept As New KeptSettings, log As New ProgramLog, server As New CCServer(), prog As SydaNorProgram = SydaNorProgram.SignedIn(server)
            Dim f = prog.frm
            ' Debug events are switched on before the clicks whose subDispatch lines the asserts
            ' look for.
            prog.Send(0, "event_debug_enable", "1")
            prog.UI(Sub() f.mnuAddWidgetToolStripMenuItem.PerformClick())
            ' Adding a widget dispatches cmdDesignAddWidget to widget -1, with the signed-in user
            ' name as its value.
            Assert.Contains("subDispatch w:-1 cmd:cmdDesignAddWidget val:agent1 ", log.Text)

            ' These bounds are a request; the window manager may adjust them.
            prog.UI(Sub() f.Bounds = New Drawing.Rectangle(140, 90, 700, 500))
            ' What the click saved is read at once: the window manager may still move the window.
            Dim arrSaved As Integer() = Nothing
            ' The click, the copy of the saved values and the read of Bounds share one UI call, so
            ' all three see the same bounds.
            Dim r = prog.UI(Function()
                                f.mnuSaveSizePositionToolStripMenuItem.PerformClick()
                                arrSaved = {Desk.Settings.Left, Desk.Settings.Top, Desk.Settings.Width, Desk.Settings.Height}
                                Return f.Bounds
                            End Function)
            ' The dispatch carries left, top, width and height as d1 to d4, in that order.
            Assert.Contains("subDispatch w:-1 cmd:cmdDesignSaveSizePosition val:go d1:" & r.Left & " d2:" & r.Top & " d3:" & r.Width & " d4:" & r.Height & " ", log.Text)
            ' The settings hold the same four values the command was sent with.
            Assert.Equal({r.Left, r.Top, r.Width, r.Height}, arrSaved)
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndPasteActOnTheFocusedField()
        Using prog As New SydaNorProgram()
            Dim l = prog.frm.LoginStuff1
            ' The form is made active first so the focus calls take hold and the menu acts on the
            ' focused box.
            Desk.subActivate(prog, prog.frm)
            prog.UI(Sub()
                        l.txtUsername.Text = "agent7"
                        l.txtUsername.Focus()
                        l.txtUsername.SelectAll()
                        ' Copy takes the selection of the focused box, and SelectAll makes that
                        ' the whole name.
                        prog.frm.mnuCopyToolStripMenuItem.PerformClick()
                    End Sub)
            Assert.Equal("agent7", prog.UI(Function() Clipboard.GetText()))
            prog.UI(Sub()
                        l.txtWebSite.Text = ""
                        l.txtWebSite.Focus()
                        ' The web-site box is emptied first, so its text afterwards is only what
                        ' Paste put there.
                        prog.frm.mnuPasteToolStripMenuItem.PerformClick()
                    End Sub)
            Assert.Equal("agent7", prog.UI(Function() l.txtWebSite.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ExternalBrowserItemsStartTheBrowserTheyName()
        ' The items' test page is outside: the browsers only note how they were started.
        Using web As New Browsers("opera.exe", "firefox.exe", "iexplore.exe", "safari.exe", "chrome.exe"), log As New ProgramLog, prog As New SydaNorProgram()
            ' Six items are clicked, but only the five named browsers are stubbed by Browsers.
            Dim f = prog.frm
            prog.UI(Sub()
                        f.OperaToolStripMenuItem.PerformClick()
                        f.FirefoxToolStripMenuItem1.PerformClick()
                        f.ExploreToolStripMenuItem.PerformClick()
                        f.SafariToolStripMenuItem.PerformClick()
                        f.ChromeToolStripMenuItem.PerformClick()
                        f.DefaultToolStripMenuItem.PerformClick()
                    End Sub)
            ' The starts may be recorded after the clicks return, so their count is polled.
            Assert.True(prog.WaitFor(Function() web.Started().Length = 5))
            ' Sorting makes the order in which the starts were recorded irrelevant, and every
            ' browser gets the same page.
            Assert.Equal({"chrome.exe http://bbc.com", "firefox.exe http://bbc.com", "iexplore.exe http://bbc.com", "opera.exe http://bbc.com", "safari.exe http://bbc.com"},
                         web.Started().OrderBy(Function(st) st).ToArray())
            ' Mono's shell has no default browser: the failure is logged (and sent to the page).
            Assert.Contains("error in launching default web browiser with 'http://bbc.com'", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningShowsOnlyTheItemsTheSessionAllows()
        Using prog As New SydaNorProgram()
            Dim f = prog.frm
            ' Each check opens the menu afresh, reads Available while it is open and closes it, so
            ' it sees the state set just before.
            Dim funShown = Function(item As ToolStripItem) As Boolean
                               prog.UI(Sub() f.ContextMenuStrip1.Show(f, New Drawing.Point(10, 10)))
                               Dim fShown = prog.UI(Function() item.Available)
                               prog.UI(Sub() f.ContextMenuStrip1.Close())
                               Return fShown
                           End Function
            ' No phone: no VoIP items; design mode and snapshot are offered; the debug menu is not.
            Assert.False(funShown(f.VoipSetupToolStripMenuItem))
            Assert.False(funShown(f.ControlPanelToolStripMenuItem))
            Assert.False(funShown(f.mnuVoipStatsOnOffToolStripMenuItem))
            Assert.True(funShown(f.mnuDesignModeToolStripMenuItem))
            Assert.True(funShown(f.mnuSnapshotToolStripMenuItem))
            Assert.False(funShown(f.DaldaviaDebugToolStripMenuItem))

            prog.Send(5, "create", "currentcall")
            prog.Send(12, "create", "voipphone")
            ' A created phone alone does not offer VoIP setup.
            Assert.False(funShown(f.VoipSetupToolStripMenuItem))
            ' The phone talks to the engine (its initiax), and the super user signed it in.
            prog.UI(Sub()
                        S.VoIPPhone.blUsingIAX = True
                        S.VoIPPhone.stSuperUser = "Robin Example"
                    End Sub)
            ' With the engine in use and a super user set, setup, the control panel, the VoIP
            ' debug switch and the debug menu all appear.
            Assert.True(funShown(f.VoipSetupToolStripMenuItem))
            Assert.True(funShown(f.ControlPanelToolStripMenuItem))
            Assert.True(funShown(f.mnuVoipDebugOnOffToolStripMenuItem))
            Assert.True(funShown(f.DaldaviaDebugToolStripMenuItem))

            ' No design mode during a call or an outbound call.
            prog.UI(Sub() S.VoipHelper.InCall = True)
            ' An active call hides design mode.
            Assert.False(funShown(f.mnuDesignModeToolStripMenuItem))
            prog.UI(Sub()
                        S.VoipHelper.InCall = False
                        S.CurrentCallWidget.fOutboundCall = True
                    End Sub)
            ' Clearing InCall is not enough while an outbound call is flagged.
            Assert.False(funShown(f.mnuDesignModeToolStripMenuItem))
            prog.UI(Sub() S.CurrentCallWidget.fOutboundCall = False)
            ' With both cleared, design mode is offered again.
            Assert.True(funShown(f.mnuDesignModeToolStripMenuItem))

            ' Emergency mode offers neither design mode nor snapshots.
            prog.UI(Sub() f.fEmergencyMode = True)
            Assert.False(funShown(f.mnuDesignModeToolStripMenuItem))
            Assert.False(funShown(f.mnuSnapshotToolStripMenuItem))
        End Using
    End Sub

    <Fact>
    Public Sub DesignModeAndSignOutReachTheirOwnPaths()
        Using prog As New SydaNorProgram()
            Dim f = prog.frm
            ' Design mode opens its login dialog first; Cancel leaves S.DesignMode False.
            Dim login = prog.Dialog(Of dlgDesignModeLogin)(Sub() f.mnuDesignModeToolStripMenuItem.PerformClick())
            prog.UI(Sub() login.Cancel_Button.PerformClick())
            Assert.True(prog.Returned())
            Assert.False(S.DesignMode)

            ' Sign Out asks the program to close; on the sign-in panel it lets the close go ahead.
            ' The test keeps the window (the close itself is the sign-out's own test).
            Dim closes As New List(Of String)
            ' The handler notes the close reason and the Cancel it received, then cancels, so the
            ' window outlives the test's remaining steps.
            prog.UI(Sub() AddHandler f.FormClosing, Sub(s, e)
                                                        closes.Add(e.CloseReason.ToString() & " cancel:" & e.Cancel)
                                                        e.Cancel = True
                                                    End Sub)
            prog.UI(Sub() f.mnuEndSessionToolStripMenuItem.PerformClick())
            ' ApplicationExitCall is the reason WinForms gives for a close started by
            ' Application.Exit, and Cancel arrived False.
            Assert.Equal({"ApplicationExitCall cancel:False"}, closes)
        End Using
    End Sub
End Class

''' <summary>Helpers of MenuTests and WindowTests.</summary>
Friend NotInheritable Class Desk
    ''' <summary>
    ''' These are the modifier flags of RegisterHotKey, not the bits of Keys.
    ''' </summary>
    Public Const MOD_ALT As Integer = 1, MOD_CONTROL As Integer = 2, MOD_SHIFT As Integer = 4

    ''' <summary>
    ''' Tests read and write the program's own settings object directly.
    ''' </summary>
    Public Shared ReadOnly Property Settings As SydaNor.My.MySettings
        Get
            Return SydaNor.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' Makes frm the active window, where SendKeys types (the window manager answers in its own time).
    ''' </summary>
    Public Shared Sub subActivate(prog As SydaNorProgram, frm As Form)
        prog.UI(Sub() frm.Activate())
        ' Activation is reported later, so the active form is polled until it matches.
        Assert.True(prog.WaitFor(Function() Form.ActiveForm Is frm), frm.Name & " did not become the active window")
    End Sub

    ''' <summary>True when another window cannot register this combination (the user32 stand-in's table).</summary>
    Public Shared Function funHotKeyTaken(nModifiers As Integer, key As Keys) As Boolean
        ' The probe registers with handle -1 and id 999; success means the combination was free,
        ' so it is unregistered at once to leave nothing held.
        If frmMain.RegisterHotKey(New IntPtr(-1), 999, nModifiers, key) Then
            frmMain.UnregisterHotKey(New IntPtr(-1), 999)
            Return False
        End If
        Return True
    End Function

    ''' <summary>Delivers a global hot key's WM_HOTKEY to the window, as Windows does (Linux never does).</summary>
    Public Shared Sub subHotKey(prog As SydaNorProgram, nID As Integer)
        ' As with WM_HOTKEY, wParam carries the hot key id and lParam is zero.
        prog.WndProc(frmMain.WM_HOTKEY, New IntPtr(nID), IntPtr.Zero)
    End Sub

    ''' <summary>Raises one of the tray icon's events (OnClick: the icon; OnBalloonTipClicked: its balloon).</summary>
    Public Shared Sub subTray(prog As SydaNorProgram, stOnEvent As String)
        ' The event is raised by invoking a nonpublic instance method of NotifyIcon by name, with
        ' EventArgs.Empty as its one argument.
        prog.UI(Sub() GetType(NotifyIcon).GetMethod(stOnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(prog.frm.NotifyIcon1, {EventArgs.Empty}))
    End Sub
End Class
