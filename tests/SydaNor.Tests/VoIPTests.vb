''' <summary>
''' S4/S5: the VoIP phone through the engine stand-in. The console page's part is played as the page
''' plays it (window.external.SendEvent with hex-coded values), the far end through the stand-in
''' (IncomingCall, RaiseError), the agent's part through the program's menus and dialogs.
''' </summary>
Public Class VoIPTests
    ''' <summary>
    ''' This is the widget id funStartPhone creates the voipphone widget under. Every phone event
    ''' below is sent to this id, so the two must agree.
    ''' </summary>
    Private Const nPhone As Integer = 5

#Region "helpers"
    ''' <summary>
    ''' Signs agent1 in to the server stand-in and plays the console page's start: session data, the
    ''' connection, phone, current call and operator widgets, the phone's options and initiax; returns
    ''' once the phone has its audio devices.
    ''' </summary>
    Private Shared Function funStartPhone(ByVal srv As CCServer) As SydaNorProgram
        ' SignedIn disposes the program and rethrows if the sign-in fails, so a failing start
        ' leaves no window thread behind.
        Dim prog As SydaNorProgram = SydaNorProgram.SignedIn(srv)
        ' StartPage reads its arguments two at a time (id, then type). The widgets are created as
        ' 2 connection, 5 voipphone, 6 currentcall and 7 opinout, so the list must stay even.
        prog.StartPage("2", "connection", CStr(nPhone), "voipphone", "6", "currentcall", "7", "opinout")
        ' The ring1 given here is the sound the incoming-call test later finds in the engine's
        ' SoundsPlaying while the phone rings.
        prog.Send(nPhone, "setoptions", "ring1", "2", "0", "-1", "0", "False", "False", "False", "False")
        prog.Send(nPhone, "initiax", "1", "1", "1", "0", "0", "", "", "", "0", "0", "0", "0", "4569")
        ' The audio setup can finish after Send returns. WaitFor polls InitialAudioSetupSuccess on
        ' the UI thread every 100 ms for up to 10 s, and every caller relies on the devices being
        ' ready.
        Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.InitialAudioSetupSuccess), "initiax did not set up the audio devices")
        Return prog
    End Function

    ''' <summary>registersite for "|name|name" at "|ip|ip"; returns once the progress dialog has closed.</summary>
    Private Shared Sub subRegister(ByVal prog As SydaNorProgram, ByVal stNames As String, ByVal stIPs As String)
        ' The count is derived from the names: the leading '|' gives an empty first element. For
        ' example, "|voip1|voip2" splits into {"", "voip1", "voip2"}, length 3, count 2. Send
        ' hex-encodes each value as the page does.
        prog.Send(nPhone, "registersite", stNames, stIPs, CStr(stNames.Split("|"c).Length - 1), "", "")
        ' A disposed progress dialog marks the end of the registration whether it succeeded or
        ' failed. Callers check the outcome themselves.
        Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.dlgProgress.IsDisposed), "the registration did not end")
    End Sub

    ''' <summary>
    ''' Each new value of the phone's call state (stCurrentState) as the UI thread holds it between
    ''' the engine's events.
    ''' </summary>
    Private Shared Function funRecordStates(ByVal prog As SydaNorProgram) As List(Of String)
        ' The list is shared between this test thread and the timer below, so every access to it
        ' takes its lock.
        Dim lst As New List(Of String)
        prog.UI(Sub()
                    ' The timer is created inside the UI call, so it ticks in the program's own
                    ' message loop every 10 ms and reads the state between the engine's events. A
                    ' state that lasts less than one tick can go unseen.
                    Dim tim As New System.Windows.Forms.Timer With {.Interval = 10}
                    AddHandler tim.Tick, Sub()
                                             ' The timer keeps ticking for the rest of the
                                             ' program's life. This check skips ticks once the
                                             ' phone is gone, for example after the session has
                                             ' ended.
                                             If SydaNor.S.VoIPPhone Is Nothing Then Exit Sub
                                             SyncLock lst
                                                 ' Only changes are appended. A repeated state
                                                 ' collapses into one entry, so the list is the
                                                 ' sequence of distinct states in order.
                                                 If lst.Count = 0 OrElse lst.Last() <> SydaNor.S.VoIPPhone.stCurrentState Then lst.Add(SydaNor.S.VoIPPhone.stCurrentState)
                                             End SyncLock
                                         End Sub
                    tim.Start()
                End Sub)
        Return lst
    End Function

    ''' <summary>
    ''' This returns the index of the first recorded state containing stPart, or -1 if there is
    ''' none. It locks because the timer may be appending at the same moment.
    ''' </summary>
    Private Shared Function funFirst(ByVal lst As List(Of String), ByVal stPart As String) As Integer
        SyncLock lst
            Return lst.FindIndex(Function(st) st.Contains(stPart))
        End SyncLock
    End Function

#End Region

#Region "S4"
    <Fact>
    Public Sub ThePageRegistersThePhoneAndItsCallGoesOutIsAnsweredAndEnds()
        ' Using disposes in reverse order, so the program ends before the server process is
        ' killed.
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            ' SendEvent is called inside a single UI call, so the dialog and the form are read
            ' before the UI thread returns to its loop. That is while the registration is still
            ' running, and a separate Send would let the state move on first.
            Dim arrDuring() As Boolean = prog.UI(Function()
                                                      SydaNor.S.CC4WebExternalObject.SendEvent(nPhone, "registersite", SydaNorProgram.Hex("|voip1|voip2"), SydaNorProgram.Hex("|127.0.0.1|localhost"), SydaNorProgram.Hex("2"))
                                                      Return {SydaNor.S.VoIPPhone.dlgProgress.Visible, prog.frm.Enabled}
                                                  End Function)
            ' While the registration runs, the progress dialog shows and the main window is
            ' disabled.
            Assert.Equal({True, False}, arrDuring)
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.dlgProgress.IsDisposed))
            ' Once the dialog is gone, the window is enabled again, the site is registered and the
            ' session is still signed in.
            Assert.True(prog.UI(Function() prog.frm.Enabled AndAlso SydaNor.S.VoIPPhone.GetSiteRegisterationStatus() AndAlso Not prog.frm.LoginStuff1.Visible))

            ' Recording starts before the dial, so the first Outgoing state is caught.
            Dim lstStates As List(Of String) = funRecordStates(prog)
            prog.Send(nPhone, "dial", "agent1@127.0.0.1/100")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            ' The call id equals the number after '/' in the dialled "name@host/number".
            Assert.True(prog.UI(Function() SydaNor.S.VoipHelper.InCall AndAlso SydaNor.S.VoipHelper.CallID = "100"))
            prog.Send(nPhone, "endcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            Dim nOutgoing As Integer = funFirst(lstStates, "Outgoing"), nRinging As Integer = funFirst(lstStates, "Ringing")
            Dim nAnswered As Integer = funFirst(lstStates, "Completed")
            ' Requiring the indexes to increase strictly also proves that each state was seen. For
            ' example, if Ringing were never recorded, nRinging would be -1, which is below
            ' nOutgoing, and the check fails. The message lists the states for diagnosis.
            Assert.True(0 <= nOutgoing AndAlso nOutgoing < nRinging AndAlso nRinging < nAnswered, String.Join(" > ", lstStates))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnIncomingCallRingsIsAnsweredMutedTakesDtmfAndEndsAndTheNextIsRejected()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' This is the engine the phone created in funStartPhone. The test plays the far end
            ' through it.
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            eng.IncomingCall("200", "Caller")
            ' While the call rings, the connection widget has the remote side quelched and the
            ' local side muted.
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Ringing") AndAlso SydaNor.S.ConnectionWidget.RemoteQuelched AndAlso SydaNor.S.ConnectionWidget.LocalMuted))
            Assert.Contains("ring1", eng.SoundsPlaying)
            ' A second caller while this one rings: the engine carries the one call the phone set it
            ' up for (IAXC_initialize(1)) and turns them away; the phone keeps its call (200 below).
            eng.IncomingCall("300", "Second")

            prog.Send(nPhone, "acceptcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            ' Answering stops the ring sound that was playing.
            Assert.Empty(eng.SoundsPlaying)
            ' The call is still 200, so the second caller offered while it rang did not take it
            ' over.
            Assert.Equal("200", prog.UI(Function() SydaNor.S.VoipHelper.CallID))
            prog.Send(nPhone, "mute", "false")
            Assert.True(prog.WaitFor(Function() Not SydaNor.S.ConnectionWidget.LocalMuted))
            ' One digit gives three engine calls in this order. The 1200 is the interval that the
            ' debug menu's Daldavia DTMF item changes to 24000 in the last test.
            prog.Send(nPhone, "dtmf", "5")
            Assert.Equal({"PlayDTMF_Interval 5 1200", "send_dtmf_begin 5", "send_dtmf_end 5"}, eng.DTMFCalls)
            prog.Send(nPhone, "endcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))

            ' With the line free again, the same caller is now carried and rings, so the reject
            ' below acts on call 300.
            eng.IncomingCall("300", "Second")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoipHelper.CallID = "300"))
            prog.Send(nPhone, "rejectcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            Assert.Empty(eng.SoundsPlaying)
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CodecEncryptionAndSoundsGoToTheEngine()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            ' speex preferred (9), allowed: gsm and speex
            prog.Send(nPhone, "setcodec", "9", "False", "True", "False", "False", "False", "False", "False", "False", "False", "True", "False", "False")
            ' Encryption on is shown in the window title as a trailing " *".
            prog.Send(nPhone, "encrypt", "1")
            Assert.EndsWith(" *", prog.UI(Function() prog.frm.Text))
            prog.Send(nPhone, "playsounds", "ring2")
            Assert.Equal({"ring2"}, eng.SoundsPlaying)
            prog.Send(nPhone, "stopsound")
            Assert.Empty(eng.SoundsPlaying)
            prog.Send(nPhone, "dial", "agent1@127.0.0.1/100")
            ' The dial is made with the preferred codec set above.
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoipHelper.stCurCodec = "speex"))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AServerListUpdateReregistersAndTheHeartbeatSeesTheRegistration()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' The page's load starts the heartbeat (DocumentCompleted); Mono's browser never loads it.
            prog.UI(Sub() prog.frm.Widgetex_connection1.timHeatbeat.Start())
            ' Health changes from 1 to 3 only after the list update. Waiting for 1 first makes
            ' sure the heartbeat has run with the registration in place.
            Assert.True(prog.WaitFor(Function() SydaNor.S.ConnectionWidget.CC4WebHealth = 1))
            ' Here the list holds one site, voip2 at an unresolvable host. The phone leaves voip1,
            ' and its debug log records that.
            prog.Send(nPhone, "serverlistupdate", "|voip2", "|nohost", "1", "")
            Assert.True(prog.WaitFor(Function() SydaNor.S.ConnectionWidget.CC4WebHealth = 3))
            Assert.Contains("UnRegister with voip1", prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheContingencyNumberIsSwitchedByThePageAndTheMenu()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            ' The menu item is only captured here. Its properties are read through UI, on the
            ' thread that owns it.
            Dim mnu As ToolStripMenuItem = prog.frm.UseContingencyNumberToolStripMenuItem
            ' no VoIP calls, VoIP known, contingency allowed
            prog.Send(nPhone, "voip_active", "False", "True", "True")
            Assert.Equal({"True", "True", "Using Contingency Number"}, prog.UI(Function() New String() {CStr(mnu.Available), CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            ' The failure is reported in a box, answered with its default button because Answers
            ' is empty. The menu reverts to offering the contingency number.
            prog.Send(nPhone, "cont_result", "0")
            Assert.True(prog.WaitForMessageBox("Failed to switch to your Contingency Number"))
            Assert.Equal({"False", "Use Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            ' The menu click switches the number on again, and the page's use_contingency "0"
            ' switches it off.
            prog.UI(Sub() mnu.PerformClick())
            Assert.Equal({"True", "Using Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            prog.Send(nPhone, "use_contingency", "0")
            Assert.Equal({"False", "Use Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            prog.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A server that refuses the phone (a name that does not resolve) and one that never answers
    ''' (another machine's address: nothing outside this machine is reached) each end the session.
    ''' </summary>
    <Theory, InlineData("nohost", "Failed to authenticate successfully"), InlineData("192.0.2.1", "Your VoIP Service is currently unavailable")>
    Public Sub ARefusedOrTimedOutRegistrationEndsTheSessionWithItsMessage(ByVal stHost As String, ByVal stMessage As String)
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            ' The dialog is captured in the same UI call that starts the registration, before a
            ' quick failure can dispose it, so its disposal can be checked afterwards.
            Dim dlg As SydaNor.frmVoIPRegistrationProgress = prog.UI(Function()
                                                                          SydaNor.S.CC4WebExternalObject.SendEvent(nPhone, "registersite", SydaNorProgram.Hex("|voip1"), SydaNorProgram.Hex("|" & stHost), SydaNorProgram.Hex("1"))
                                                                          Return SydaNor.S.VoIPPhone.dlgProgress
                                                                      End Function)
            Assert.True(prog.WaitFor(Function() prog.frm.LoginStuff1.Visible))
            Assert.Contains(stMessage, prog.UI(Function() prog.frm.LoginStuff1.lblError.Text))
            ' The failure ends the whole session: the dialog is gone, the window is enabled, there
            ' is no phone, and the program is no longer running.
            Assert.True(prog.UI(Function() dlg.IsDisposed AndAlso prog.frm.Enabled AndAlso SydaNor.S.VoIPPhone Is Nothing AndAlso Not SydaNor.S.Running))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ADecryptionErrorDumpsTheCallAndTellsTheAgent()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            eng.IncomingCall("200", "Caller")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Ringing")))
            prog.Send(nPhone, "acceptcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            ' Error code 1 ends up as an iax_error item whose first value is "decryption".
            ' Together with the message box and the return to Free, this is what the test checks.
            eng.RaiseError(1, "10.1.2.3")
            Assert.True(prog.WaitForMessageBox("The incoming call has failed"))
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            ' Queued reads the slow dispatch queue on the UI thread, oldest first.
            Assert.Contains(prog.Queued("iax_error"), Function(d) d.stData1 = "decryption")
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnAudioDeviceErrorOpensSetupWhoseCancelUnregistersUntilADeviceIsSaved()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' An audio device error opens the setup window by itself, and queues an iax_error item
            ' marked "audio".
            IAXEngine.IAXEngine.LastCreated.RaiseError(2, "Speakers")
            Dim frmSetup As SydaNor.frmVoIPSetup = prog.WaitForForm(Of SydaNor.frmVoIPSetup)()
            Assert.Contains("failed to register with your chosen audio device", prog.UI(Function() frmSetup.txtOutput.Text))
            Assert.Contains(prog.Queued("iax_error"), Function(d) d.stData1 = "audio")
            ' The answer must be queued before the click. The answering timer then gives the
            ' confirmation box Yes instead of its default button, within about 100 ms of it
            ' showing.
            prog.Answers.Enqueue(DialogResult.Yes)
            ' UI waits for the click handler to return, including the confirmation box. The
            ' answering timer runs inside that box's modal loop.
            prog.UI(Sub() frmSetup.cmdCancel.PerformClick())
            Assert.True(prog.WaitForMessageBox("your VoIP phone will be unregistered"))
            Assert.True(prog.WaitFor(Function() Not SydaNor.S.VoIPPhone.GetSiteRegisterationStatus()))
            Assert.True(prog.UI(Function() prog.frm.Enabled))

            ' Dialog posts the menu click, because its handler shows the setup window modally and
            ' a direct UI call would block until it closed.
            frmSetup = prog.Dialog(Of SydaNor.frmVoIPSetup)(Sub() prog.frm.VoipSetupToolStripMenuItem.PerformClick())
            prog.UI(Sub() frmSetup.cmdOK.PerformClick())
            ' Saving a device with OK registers the site again and clears the audio error flag.
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.GetSiteRegisterationStatus() AndAlso Not SydaNor.S.VoIPPhone.fAudioDeviceError))
            Assert.True(prog.UI(Function() prog.frm.Enabled))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OnlyARemovedAudioDeviceWarnsTheAgent()
        ' The program's class is set up anew, as at the program's start, just before the phone starts.
        GetType(SydaNor.frmMain).TypeInitializer.Invoke(Nothing, Nothing)
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            ' A check with no device change shows no warning, so the box below can only come from
            ' the removal.
            prog.Tick(prog.frm.timCheckDevices)
            Assert.DoesNotContain(prog.MessageBoxes, Function(m) m.StartsWith("Audio Device Removal Detection"))

            ' Windows' DBT_DEVICEREMOVECOMPLETE for a USB audio interface (Linux never sends it).
            Dim dev As New SydaNor.frmMain.DEV_BROADCAST_DEVICEINTERFACE With {.dbcc_size = 284, .dbcc_devicetype = 5, .dbcc_classguid = New Byte(15) {},
                .dbcc_name = "\\?\USB#VID_0D8C&PID_000C#6&1#{65e8773d-8f56-11d0-a3b9-00a0c9223196}".PadRight(128, ChrW(0)).ToCharArray()}
            ' The buffer is dbcc_size bytes. StructureToPtr is passed False because the fresh
            ' memory holds no earlier structure to free.
            Dim p As IntPtr = Marshal.AllocHGlobal(284)
            Marshal.StructureToPtr(dev, p, False)
            ' WndProc runs through UI and waits for the handler, so freeing the buffer straight
            ' afterwards is done only once the message has been handled.
            prog.WndProc(&H219, New IntPtr(&H8004), p)
            Marshal.FreeHGlobal(p)
            ' The removal is reported on the next device check, not when the message arrives.
            prog.Tick(prog.frm.timCheckDevices)
            Assert.Contains(prog.MessageBoxes, Function(m) m.StartsWith("Audio Device Removal Detection: Your Microphone, Speaker, Ringer device"))
        End Using
    End Sub

    <Fact>
    Public Sub ADialInAWrongFormatPlacesNoCall()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim lstStates As List(Of String) = funRecordStates(prog)
            ' The three dials break the "name@host/number" form: a colon instead of '/', no
            ' "name@", and the host 0.0.0.0.
            prog.Send(nPhone, "dial", "127.0.0.1:100")
            prog.Send(nPhone, "dial", "127.0.0.1/100")
            prog.Send(nPhone, "dial", "agent1@0.0.0.0/100")
            ' After a second, a single recorded entry means the state never left Free, because the
            ' recorder logs only changes.
            Thread.Sleep(1000)
            Assert.Equal({"Free"}, lstStates)
            Assert.False(prog.UI(Function() SydaNor.S.VoipHelper.InCall))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheProgramShutsThePhoneDown()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' The helper is captured before Close, so it can still be examined after the window is
            ' disposed.
            Dim helper As SydaNor.VoIPHelper = prog.UI(Function() SydaNor.S.VoipHelper)
            prog.Close()
            Assert.True(helper.IsThreadStopped())
            ' After the close, the engine answers a registration with -1.
            Assert.Equal(-1, IAXEngine.IAXEngine.LastCreated.IAXC_register("agent1", "agent1pw", "127.0.0.1"))
        End Using
    End Sub
#End Region

#Region "S5"
    <Fact>
    Public Sub VoIPSetupListsTheDevicesEditsSpeexAndSavesTheChoice()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            ' This event goes to the connection widget, id 2, not to the phone.
            prog.Send(2, "voip_speex_enable", "true")
            ' The Speex button's dialog is itself modal inside the setup window, so both are
            ' opened through Dialog.
            Dim frmSetup As SydaNor.frmVoIPSetup = prog.Dialog(Of SydaNor.frmVoIPSetup)(Sub() prog.frm.VoipSetupToolStripMenuItem.PerformClick())
            ' The lists show devices as index:name, and the microphone volume starts at 50.
            Assert.Equal({"0:Microphone", "0:Speakers", "50"}, prog.UI(Function() New String() {frmSetup.cmbMic.Text, frmSetup.cmbSpeaker.Text, CStr(frmSetup.tbMicVolume.Value)}))

            Dim dlg As SydaNor.dlgSpeex = prog.Dialog(Of SydaNor.dlgSpeex)(Sub() frmSetup.btnSpeex.PerformClick())
            ' The asserts run on the UI thread. A failure comes back to the test through Invoke.
            prog.UI(Sub()
                        Assert.Equal(8D, dlg.nudQuality.Value)
                        dlg.nudQuality.Value = 5
                        dlg.OK_Button.PerformClick()
                    End Sub)
            ' The engine may take the new quality after OK returns, so its Speex settings are
            ' polled until the quality reads 5.
            Assert.True(prog.WaitFor(Function()
                                         Dim nDecode, nBitrate, nVBR, nABR, nComplexity As Integer, sQuality As Single
                                         eng.IAXC_get_speex_settings(nDecode, sQuality, nBitrate, nVBR, nABR, nComplexity)
                                         Return sQuality = 5.0F
                                     End Function))

            ' initiax turned on noise reduction, AGC and echo cancel (1 + 2 + 4); echo cancel goes off
            Assert.Equal(7, eng.IAXC_get_filters())
            prog.UI(Sub()
                        frmSetup.chkEC.Checked = False
                        frmSetup.cmdOK.PerformClick()
                    End Sub)
            ' Unchecking echo cancel takes its 4 away from 7, giving 3. The saved microphone is
            ' the device name without its "0:" prefix.
            Assert.True(prog.WaitFor(Function() eng.IAXC_get_filters() = 3 AndAlso SydaNor.My.Settings.MicDevice = "Microphone"))
            Assert.Null(prog.OpenForm(Of SydaNor.frmVoIPSetup)())
            Assert.True(prog.UI(Function() prog.frm.Enabled))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheStatsAndDebugWindowsOpenFromTheirMenusAndShowThePhone()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' Switching debug on shows the debug window, whose log already holds the site's
            ' register reply.
            prog.UI(Sub() prog.frm.mnuVoipDebugOnOffToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.Visible))
            Dim stDebug As String = prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text)
            Assert.Contains("Register response id:1 reply:ok", stDebug)

            prog.UI(Sub() prog.frm.Widgetex_connection1.ShowVoIPStatsToolStripMenuItem.PerformClick())
            Dim frmStats As SydaNor.frmVoiPStats = prog.UI(Function() SydaNor.S.VoipHelper.frmStats)
            Assert.True(prog.UI(Function() frmStats.Visible))
            prog.Send(nPhone, "dial", "agent1@127.0.0.1/100")
            ' The statistics fill in only once the call is up, so they are polled for up to 5 s.
            Assert.True(prog.WaitFor(Function() frmStats.txtPackets.Text <> "" AndAlso frmStats.lblNetMic.Text = "0" AndAlso frmStats.txtMicDelay.Text = "50 (ms)", 5000))
            Assert.Contains("answered using codec", prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text))

            ' Closing the statistics window hides it, and the connection widget's menu item goes
            ' back to "Show Voip Stats".
            prog.UI(Sub() frmStats.Close())
            Assert.False(prog.UI(Function() frmStats.Visible))
            Assert.Equal("Show Voip Stats", prog.UI(Function() prog.frm.Widgetex_connection1.ShowVoIPStatsToolStripMenuItem.Text))
            prog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheDebugMenuSetsTheLoopbackAndTheDtmfLength()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            prog.UI(Sub() prog.frm.AudioLoopbackNetToolStripMenuItem.PerformClick())
            ' A checked debug option is shown by a trailing " *" on its menu text.
            Assert.Equal("Audio Loopback net *", prog.UI(Function() prog.frm.AudioLoopbackNetToolStripMenuItem.Text))
            prog.UI(Sub() prog.frm.DaldaviaDtmf3SecToolStripMenuItem.PerformClick())
            prog.Send(nPhone, "dtmf", "7")
            ' The Daldavia DTMF item raises the play interval from 1200 to 24000. The first
            ' recorded call carries the new value.
            Assert.Equal("PlayDTMF_Interval 7 24000", IAXEngine.IAXEngine.LastCreated.DTMFCalls.First())
            prog.Close()
        End Using
    End Sub
#End Region
End Class
