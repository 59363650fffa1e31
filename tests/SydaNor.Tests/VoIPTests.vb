''' <summary>
''' S4/S5: the VoIP phone through the engine stand-in. The console page's part is played as the page
''' plays it (window.external.SendEvent with hex-coded values), the far end through the stand-in
''' (IncomingCall, RaiseError), the agent's part through the program's menus and dialogs.
''' </summary>
Public Class VoIPTests
    Private Const nPhone As Integer = 5

#Region "helpers"
    ''' <summary>The page's coding of a SendEvent value (CommunicationWithServer.UnescapeHex undoes it).</summary>
    Private Shared Function funHex(ByVal st As String) As String
        Return String.Concat(st.Select(Function(c) AscW(c).ToString("X2")))
    End Function

    ''' <summary>window.external.SendEvent(id, action, values...) as the console page calls it.</summary>
    Private Shared Sub subSend(ByVal prog As SydaNorProgram, ByVal nId As Integer, ByVal stAction As String, ParamArray arrValues() As String)
        Dim v(12) As String
        For i As Integer = 0 To 12
            v(i) = If(i < arrValues.Length, funHex(arrValues(i)), "")
        Next
        prog.UI(Sub() SydaNor.S.CC4WebExternalObject.SendEvent(nId, stAction, v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), v(8), v(9), v(10), v(11), v(12)))
    End Sub

    ''' <summary>
    ''' Signs agent1 in to the server stand-in and plays the console page's start: session data, the
    ''' connection, phone, current call and operator widgets, the phone's options and initiax; returns
    ''' once the phone has its audio devices.
    ''' </summary>
    Private Shared Function funStartPhone(ByVal srv As CCServer) As SydaNorProgram
        Dim prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", srv.Site)
        prog.UI(Sub() prog.frm.LoginStuff1.btnLogIn.PerformClick())
        prog.UI(Sub() prog.frm.LoginStuff1.TitleChange("Console"))
        subSend(prog, 1, "sessiondata", "", "7", "0", "0", "1234", "0", "", "Agent One", "Config")
        subSend(prog, 2, "create", "connection", "connection")
        subSend(prog, nPhone, "create", "voipphone", "phone")
        subSend(prog, 6, "create", "currentcall", "call")
        subSend(prog, 7, "create", "opinout", "operator")
        subSend(prog, nPhone, "setoptions", "ring1", "2", "0", "-1", "0", "False", "False", "False", "False")
        subSend(prog, nPhone, "initiax", "1", "1", "1", "0", "0", "", "", "", "0", "0", "0", "0", "4569")
        Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.InitialAudioSetupSuccess), "initiax did not set up the audio devices")
        Return prog
    End Function

    ''' <summary>registersite for "|name|name" at "|ip|ip"; returns once the progress dialog has closed.</summary>
    Private Shared Sub subRegister(ByVal prog As SydaNorProgram, ByVal stNames As String, ByVal stIPs As String)
        subSend(prog, nPhone, "registersite", stNames, stIPs, CStr(stNames.Split("|"c).Length - 1), "", "")
        Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.dlgProgress.IsDisposed), "the registration did not end")
    End Sub

    ''' <summary>
    ''' Each new value of the phone's call state (stCurrentState) as the UI thread holds it between
    ''' the engine's events.
    ''' </summary>
    Private Shared Function funRecordStates(ByVal prog As SydaNorProgram) As List(Of String)
        Dim lst As New List(Of String)
        prog.UI(Sub()
                    Dim tim As New System.Windows.Forms.Timer With {.Interval = 10}
                    AddHandler tim.Tick, Sub()
                                             If SydaNor.S.VoIPPhone Is Nothing Then Exit Sub
                                             SyncLock lst
                                                 If lst.Count = 0 OrElse lst.Last() <> SydaNor.S.VoIPPhone.stCurrentState Then lst.Add(SydaNor.S.VoIPPhone.stCurrentState)
                                             End SyncLock
                                         End Sub
                    tim.Start()
                End Sub)
        Return lst
    End Function

    Private Shared Function funFirst(ByVal lst As List(Of String), ByVal stPart As String) As Integer
        SyncLock lst
            Return lst.FindIndex(Function(st) st.Contains(stPart))
        End SyncLock
    End Function

    ''' <summary>The open VoIP Setup dialog, or Nothing.</summary>
    Private Shared Function funSetup(ByVal prog As SydaNorProgram) As SydaNor.frmVoIPSetup
        Return prog.UI(Function() Application.OpenForms.OfType(Of SydaNor.frmVoIPSetup).FirstOrDefault(Function(f) f.Visible))
    End Function

    ''' <summary>Opens VoIP Setup from the main menu; the dialog is modal, so the click is posted.</summary>
    Private Shared Function funOpenSetup(ByVal prog As SydaNorProgram) As SydaNor.frmVoIPSetup
        prog.frm.BeginInvoke(New Action(Sub() prog.frm.VoipSetupToolStripMenuItem.PerformClick()))
        Assert.True(prog.WaitFor(Function() funSetup(prog) IsNot Nothing), "VoIP Setup did not open")
        Return funSetup(prog)
    End Function

    Private Shared Function funDispatched(ByVal prog As SydaNorProgram, ByVal stCommand As String, ByVal stData1 As String) As Boolean
        Return prog.UI(Function() SydaNor.S.colSlowDispatchItems.Cast(Of SydaNor.DispatchItem).Any(Function(d) d.stCommandName = stCommand AndAlso d.stData1 = stData1))
    End Function

    ''' <summary>
    ''' Closes the program as its user does and waits until it has ended. The single-instance mutex
    ''' its ended window thread held is let go, as the end of the process lets it go.
    ''' </summary>
    Private Shared Sub subClose(ByVal prog As SydaNorProgram)
        prog.frm.BeginInvoke(New Action(Sub() prog.frm.Close()))
        Dim dtEnd As Date = Date.Now.AddSeconds(20)
        Do Until prog.frm.IsDisposed OrElse Date.Now > dtEnd
            Thread.Sleep(100)
        Loop
        Assert.True(prog.frm.IsDisposed, "the program did not close")
        Using m As New Mutex(False, "cc4win_mutex")
            Try
                m.WaitOne(0)
            Catch ex As AbandonedMutexException
            End Try
            m.ReleaseMutex()
        End Using
    End Sub
#End Region

#Region "S4"
    <Fact>
    Public Sub ThePageRegistersThePhoneAndItsCallGoesOutIsAnsweredAndEnds()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim arrDuring() As Boolean = prog.UI(Function()
                                                      SydaNor.S.CC4WebExternalObject.SendEvent(nPhone, "registersite", funHex("|voip1|voip2"), funHex("|127.0.0.1|localhost"), funHex("2"))
                                                      Return {SydaNor.S.VoIPPhone.dlgProgress.Visible, prog.frm.Enabled}
                                                  End Function)
            Assert.Equal({True, False}, arrDuring)
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.dlgProgress.IsDisposed))
            Assert.True(prog.UI(Function() prog.frm.Enabled AndAlso SydaNor.S.VoIPPhone.GetSiteRegisterationStatus() AndAlso Not prog.frm.LoginStuff1.Visible))

            Dim lstStates As List(Of String) = funRecordStates(prog)
            subSend(prog, nPhone, "dial", "agent1@127.0.0.1/100")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            Assert.True(prog.UI(Function() SydaNor.S.VoipHelper.InCall AndAlso SydaNor.S.VoipHelper.CallID = "100"))
            subSend(prog, nPhone, "endcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            Dim nOutgoing As Integer = funFirst(lstStates, "Outgoing"), nRinging As Integer = funFirst(lstStates, "Ringing")
            Dim nAnswered As Integer = funFirst(lstStates, "Completed")
            Assert.True(0 <= nOutgoing AndAlso nOutgoing < nRinging AndAlso nRinging < nAnswered, String.Join(" > ", lstStates))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub AnIncomingCallRingsIsAnsweredMutedTakesDtmfAndEndsAndTheNextIsRejected()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            eng.IncomingCall("200", "Caller")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Ringing") AndAlso SydaNor.S.ConnectionWidget.RemoteQuelched AndAlso SydaNor.S.ConnectionWidget.LocalMuted))
            Assert.Contains("ring1", eng.SoundsPlaying)
            ' A second caller while this one rings: the engine carries the one call the phone set it
            ' up for (IAXC_initialize(1)) and turns them away; the phone keeps its call (200 below).
            eng.IncomingCall("300", "Second")

            subSend(prog, nPhone, "acceptcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            Assert.Empty(eng.SoundsPlaying)
            Assert.Equal("200", prog.UI(Function() SydaNor.S.VoipHelper.CallID))
            subSend(prog, nPhone, "mute", "false")
            Assert.True(prog.WaitFor(Function() Not SydaNor.S.ConnectionWidget.LocalMuted))
            subSend(prog, nPhone, "dtmf", "5")
            Assert.Equal({"PlayDTMF_Interval 5 1200", "send_dtmf_begin 5", "send_dtmf_end 5"}, eng.DTMFCalls)
            subSend(prog, nPhone, "endcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))

            eng.IncomingCall("300", "Second")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoipHelper.CallID = "300"))
            subSend(prog, nPhone, "rejectcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            Assert.Empty(eng.SoundsPlaying)
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub CodecEncryptionAndSoundsGoToTheEngine()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            ' speex preferred (9), allowed: gsm and speex
            subSend(prog, nPhone, "setcodec", "9", "False", "True", "False", "False", "False", "False", "False", "False", "False", "True", "False", "False")
            subSend(prog, nPhone, "encrypt", "1")
            Assert.EndsWith(" *", prog.UI(Function() prog.frm.Text))
            subSend(prog, nPhone, "playsounds", "ring2")
            Assert.Equal({"ring2"}, eng.SoundsPlaying)
            subSend(prog, nPhone, "stopsound")
            Assert.Empty(eng.SoundsPlaying)
            subSend(prog, nPhone, "dial", "agent1@127.0.0.1/100")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoipHelper.stCurCodec = "speex"))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub AServerListUpdateReregistersAndTheHeartbeatSeesTheRegistration()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            ' The page's load starts the heartbeat (DocumentCompleted); Mono's browser never loads it.
            prog.UI(Sub() prog.frm.Widgetex_connection1.timHeatbeat.Start())
            Assert.True(prog.WaitFor(Function() SydaNor.S.ConnectionWidget.CC4WebHealth = 1))
            subSend(prog, nPhone, "serverlistupdate", "|voip2", "|nohost", "1", "")
            Assert.True(prog.WaitFor(Function() SydaNor.S.ConnectionWidget.CC4WebHealth = 3))
            Assert.Contains("UnRegister with voip1", prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub TheContingencyNumberIsSwitchedByThePageAndTheMenu()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim mnu As ToolStripMenuItem = prog.frm.UseContingencyNumberToolStripMenuItem
            ' no VoIP calls, VoIP known, contingency allowed
            subSend(prog, nPhone, "voip_active", "False", "True", "True")
            Assert.Equal({"True", "True", "Using Contingency Number"}, prog.UI(Function() New String() {CStr(mnu.Available), CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            subSend(prog, nPhone, "cont_result", "0")
            Assert.True(prog.WaitForMessageBox("Failed to switch to your Contingency Number"))
            Assert.Equal({"False", "Use Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            prog.UI(Sub() mnu.PerformClick())
            Assert.Equal({"True", "Using Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            subSend(prog, nPhone, "use_contingency", "0")
            Assert.Equal({"False", "Use Contingency Number"}, prog.UI(Function() New String() {CStr(SydaNor.S.VoIPPhone.UseContingencyVoIPNumber), mnu.Text}))
            subClose(prog)
        End Using
    End Sub

    ''' <summary>
    ''' A server that refuses the phone (a name that does not resolve) and one that never answers
    ''' (another machine's address: nothing outside this machine is reached) each end the session.
    ''' </summary>
    <Theory, InlineData("nohost", "Failed to authenticate successfully"), InlineData("192.0.2.1", "Your VoIP Service is currently unavailable")>
    Public Sub ARefusedOrTimedOutRegistrationEndsTheSessionWithItsMessage(ByVal stHost As String, ByVal stMessage As String)
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim dlg As SydaNor.frmVoIPRegistrationProgress = prog.UI(Function()
                                                                          SydaNor.S.CC4WebExternalObject.SendEvent(nPhone, "registersite", funHex("|voip1"), funHex("|" & stHost), funHex("1"))
                                                                          Return SydaNor.S.VoIPPhone.dlgProgress
                                                                      End Function)
            Assert.True(prog.WaitFor(Function() prog.frm.LoginStuff1.Visible))
            Assert.Contains(stMessage, prog.UI(Function() prog.frm.LoginStuff1.lblError.Text))
            Assert.True(prog.UI(Function() dlg.IsDisposed AndAlso prog.frm.Enabled AndAlso SydaNor.S.VoIPPhone Is Nothing AndAlso Not SydaNor.S.Running))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub ADecryptionErrorDumpsTheCallAndTellsTheAgent()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            eng.IncomingCall("200", "Caller")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Ringing")))
            subSend(prog, nPhone, "acceptcall")
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.Contains("Completed")))
            eng.RaiseError(1, "10.1.2.3")
            Assert.True(prog.WaitForMessageBox("The incoming call has failed"))
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.stCurrentState.StartsWith("Free") AndAlso Not SydaNor.S.VoipHelper.InCall))
            Assert.True(funDispatched(prog, "iax_error", "decryption"))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub AnAudioDeviceErrorOpensSetupWhoseCancelUnregistersUntilADeviceIsSaved()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            IAXEngine.IAXEngine.LastCreated.RaiseError(2, "Speakers")
            Assert.True(prog.WaitFor(Function() funSetup(prog) IsNot Nothing))
            Dim frmSetup As SydaNor.frmVoIPSetup = funSetup(prog)
            Assert.Contains("failed to register with your chosen audio device", prog.UI(Function() frmSetup.txtOutput.Text))
            Assert.True(funDispatched(prog, "iax_error", "audio"))
            prog.Answers.Enqueue(DialogResult.Yes)
            prog.UI(Sub() frmSetup.cmdCancel.PerformClick())
            Assert.True(prog.WaitForMessageBox("your VoIP phone will be unregistered"))
            Assert.True(prog.WaitFor(Function() Not SydaNor.S.VoIPPhone.GetSiteRegisterationStatus()))
            Assert.True(prog.UI(Function() prog.frm.Enabled))

            frmSetup = funOpenSetup(prog)
            prog.UI(Sub() frmSetup.cmdOK.PerformClick())
            Assert.True(prog.WaitFor(Function() SydaNor.S.VoIPPhone.GetSiteRegisterationStatus() AndAlso Not SydaNor.S.VoIPPhone.fAudioDeviceError))
            Assert.True(prog.UI(Function() prog.frm.Enabled))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub ADialInAWrongFormatPlacesNoCall()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim lstStates As List(Of String) = funRecordStates(prog)
            subSend(prog, nPhone, "dial", "127.0.0.1:100")
            subSend(prog, nPhone, "dial", "127.0.0.1/100")
            subSend(prog, nPhone, "dial", "agent1@0.0.0.0/100")
            Thread.Sleep(1000)
            Assert.Equal({"Free"}, lstStates)
            Assert.False(prog.UI(Function() SydaNor.S.VoipHelper.InCall))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheProgramShutsThePhoneDown()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            Dim helper As SydaNor.VoIPHelper = prog.UI(Function() SydaNor.S.VoipHelper)
            subClose(prog)
            Assert.True(helper.IsThreadStopped())
            Assert.Equal(-1, IAXEngine.IAXEngine.LastCreated.IAXC_register("agent1", "agent1pw", "127.0.0.1"))
        End Using
    End Sub
#End Region

#Region "S5"
    <Fact>
    Public Sub VoIPSetupListsTheDevicesEditsSpeexAndSavesTheChoice()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            Dim eng As IAXEngine.IAXEngine = IAXEngine.IAXEngine.LastCreated
            subSend(prog, 2, "voip_speex_enable", "true")
            Dim frmSetup As SydaNor.frmVoIPSetup = funOpenSetup(prog)
            Assert.Equal({"0:Microphone", "0:Speakers", "50"}, prog.UI(Function() New String() {frmSetup.cmbMic.Text, frmSetup.cmbSpeaker.Text, CStr(frmSetup.tbMicVolume.Value)}))

            prog.frm.BeginInvoke(New Action(Sub() frmSetup.btnSpeex.PerformClick()))
            Assert.True(prog.WaitFor(Function() Application.OpenForms.OfType(Of SydaNor.dlgSpeex).Any(Function(f) f.Visible)))
            prog.UI(Sub()
                        Dim dlg As SydaNor.dlgSpeex = Application.OpenForms.OfType(Of SydaNor.dlgSpeex).First()
                        Assert.Equal(8D, dlg.nudQuality.Value)
                        dlg.nudQuality.Value = 5
                        dlg.OK_Button.PerformClick()
                    End Sub)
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
            Assert.True(prog.WaitFor(Function() eng.IAXC_get_filters() = 3 AndAlso SydaNor.My.Settings.MicDevice = "Microphone"))
            Assert.Null(funSetup(prog))
            Assert.True(prog.UI(Function() prog.frm.Enabled))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub TheStatsAndDebugWindowsOpenFromTheirMenusAndShowThePhone()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            subRegister(prog, "|voip1", "|127.0.0.1")
            prog.UI(Sub() prog.frm.mnuVoipDebugOnOffToolStripMenuItem.PerformClick())
            Assert.True(prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.Visible))
            Dim stDebug As String = prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text)
            Assert.Contains("Register response id:1 reply:ok", stDebug)

            prog.UI(Sub() prog.frm.Widgetex_connection1.ShowVoIPStatsToolStripMenuItem.PerformClick())
            Dim frmStats As SydaNor.frmVoiPStats = prog.UI(Function() SydaNor.S.VoipHelper.frmStats)
            Assert.True(prog.UI(Function() frmStats.Visible))
            subSend(prog, nPhone, "dial", "agent1@127.0.0.1/100")
            Assert.True(prog.WaitFor(Function() frmStats.txtPackets.Text <> "" AndAlso frmStats.lblNetMic.Text = "0" AndAlso frmStats.txtMicDelay.Text = "50 (ms)", 5000))
            Assert.Contains("answered using codec", prog.UI(Function() SydaNor.S.VoipHelper.frmDebug.txtInfo.Text))

            prog.UI(Sub() frmStats.Close())
            Assert.False(prog.UI(Function() frmStats.Visible))
            Assert.Equal("Show Voip Stats", prog.UI(Function() prog.frm.Widgetex_connection1.ShowVoIPStatsToolStripMenuItem.Text))
            subClose(prog)
        End Using
    End Sub

    <Fact>
    Public Sub TheDebugMenuSetsTheLoopbackAndTheDtmfLength()
        Using srv As New CCServer(), prog As SydaNorProgram = funStartPhone(srv)
            prog.UI(Sub() prog.frm.AudioLoopbackNetToolStripMenuItem.PerformClick())
            Assert.Equal("Audio Loopback net *", prog.UI(Function() prog.frm.AudioLoopbackNetToolStripMenuItem.Text))
            prog.UI(Sub() prog.frm.DaldaviaDtmf3SecToolStripMenuItem.PerformClick())
            subSend(prog, nPhone, "dtmf", "7")
            Assert.Equal("PlayDTMF_Interval 7 24000", IAXEngine.IAXEngine.LastCreated.DTMFCalls.First())
            subClose(prog)
        End Using
    End Sub
#End Region
End Class
