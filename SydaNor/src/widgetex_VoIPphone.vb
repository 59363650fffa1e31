' Wraps a COM VoIP engine as a widget extension: the web page drives it through EventHandler's
' string commands, and the engine's events arrive through the IIAXClientEvent methods, which pass
' them to S.VoipHelper. The Event...Handler functions process call states, registration replies,
' engine errors and audio loop statistics. Setup runs in order: New creates the engine and hooks
' its events, the "initiax" command runs InitIAX on a background thread to open the port, apply
' filters and choose audio devices, and RegisterSite then registers the user with each server. A
' registration round is tracked in Registrations and two bit masks, intRegisteredSites for
' positions sent and nRegisteredSiteStatus for positions answered, with a 65-second timer that
' closes the round. Call progress lives in stCurrentState, S.VoipHelper.InCall and
' S.VoipHelper.CallID, set by EventStateHandler and cleared by EndCall or a free state.
Partial Public Class widgetex_VoIPphone
    Implements IWidgetExtension, IAXCLIENTCOMLib.IIAXClientEvent

    ' ****************************************
    ' Voip entry point from the system libraries and DLLs
    ' ****************************************
    Private updateLock As New Object
    ''' <summary>
    ''' Bit mask of Registrations positions that have answered in the current round.
    ''' UpdateSiteRegister ORs in 1 &lt;&lt; n for each reply and ends the round when this equals
    ''' intRegisteredSites. RegisterSite, InitIAX and SetAudioDevices reset it to 0.
    ''' </summary>
    Public nRegisteredSiteStatus As Long
    ''' <summary>
    ''' IP most recently passed to IAXC_register by subDoServerRegisteration; UpdateSiteRegister
    ''' hands this value to IAXC_start_poke whenever an ACK arrives, whichever site sent it.
    ''' </summary>
    Public stLastRegisteredSite As String
    ''' <summary>
    ''' Set when a rejected registration came back with error text from the engine. Cleared when
    ''' RegisterSite or UpdateRegisterSite starts a round; at round end it is tested before
    ''' fUnknownUser and fMissingServer, and it makes the registration event carry "md5".
    ''' </summary>
    Public fFailedLogin As Boolean = False
    ''' <summary>
    ''' Set by a timed-out reply, or for every still-pending site when the registration timer fires.
    ''' If it is the only flag at round end and no server answered ACK, the round unregisters and
    ''' runs CleanUpIAX.
    ''' </summary>
    Public fMissingServer As Boolean = False
    ''' <summary>
    ''' Set when a rejected registration came back with empty error text from the engine.
    ''' </summary>
    Public fUnknownUser As Boolean = False
    ''' <summary>
    ''' Set by any ACK reply. Nothing in this class sets it back to False, so once one server has
    ''' answered ACK, later failed rounds only log and report instead of ending the login attempt.
    ''' </summary>
    Public fAtLeastOneSeverIsGood As Boolean = False
    ''' <summary>
    ''' Latch for decryption errors: the first one reports, dumps the call and shows a box, repeats
    ''' stay silent. A free or a ringing state clears it for the next call.
    ''' </summary>
    Public fDecryptFailure As Boolean = False
    ''' <summary>
    ''' Remote number of the latest state event, written before the second-call check, so even a
    ''' dropped ringing call ends up here.
    ''' </summary>
    Public stLastNumber As String
    ''' <summary>
    ''' Set by an audio device error (engine error 2) and shown to the setup dialog by VoipSetup;
    ''' SetAudioDevices clears it when it restarts registration after an unregister.
    ''' </summary>
    Public fAudioDeviceError As Boolean = False
    ''' <summary>
    ''' Server names and IPs exactly as last given to RegisterSite or UpdateRegisterSite, leading
    ''' pipe included; RegisterSiteRetry replays them and the stripping runs again.
    ''' </summary>
    Public stLastListOfServers As String
    Public stLastListOfServerIPs As String
    ''' <summary>
    ''' Site count of the last list; any value above 0 makes subSetAsteriskServers ignore later
    ''' lists.
    ''' </summary>
    Public nLastListOfServers As Integer
    ''' <summary>
    ''' Names of the system default capture and render devices, read only on newer systems and only
    ''' after SetAudioDevices succeeded.
    ''' </summary>
    Public stDefaultMicDevice As String
    Public stDefaultSpeakerDevice As String
    ''' <summary>
    ''' Time of the last loop-stats error sent to the web side. It starts at construction, so the
    ''' first report can come no sooner than 10 seconds after this object is made.
    ''' </summary>
    Public dtLastAudioLoopDate As Date = Date.Now
    ''' <summary>
    ''' True until the first loop-stats error of a call has been sent; every path that ends a call
    ''' sets it back to True.
    ''' </summary>
    Public fFirstLoopStatsErrorInCall As Boolean = True
    ''' <summary>
    ''' Device names in use for mic, speaker and ringer. InitIAX fills them from My.Settings,
    ''' GetDeviceSelection and VoipSetup update them, and SetAudioDevices uses them to reapply the
    ''' per-device volumes.
    ''' </summary>
    Public stMic As String = ""
    Public stSpeaker As String = ""
    Public stRinger As String = ""
    ''' <summary>
    ''' Credentials sent with IAXC_register (the password through stCurrentPassword). RegisterSite
    ''' takes each from its argument, or from the login only when both the argument and the stored
    ''' value are empty; a failed login with no good server clears the password so the next round
    ''' takes it afresh.
    ''' </summary>
    Public stAsteriskUsername As String = ""
    Public stAsteriskPassword As String = ""
    ''' <summary>
    ''' UDP port passed to IAXC_set_upd_port in InitIAX; the "initiax" command overwrites it with
    ''' its thirteenth value before the background setup starts.
    ''' </summary>
    Public nAsteriskPortNo As Integer = 4569
    ''' <summary>
    ''' Roles SetAudioDevices could not match, e.g. "Input(mic), Output(Ringer)"; InitIAX puts it in
    ''' the failure box and the iax_error text. It is empty when the engine, not a missing device,
    ''' caused the failure.
    ''' </summary>
    Private strDeviceErrorList As String = ""
    ''' <summary>
    ''' Set by InitIAX when enumeration or device selection fails, alongside blocking operator
    ''' login.
    ''' </summary>
    Public fDeviceErrorStopAutoLogin As Boolean = False

    ''' <summary>
    ''' One entry of the device arrays built by SetAudioDeviceOption. ID is the 1-based position in
    ''' its array, devID the engine's id that SetAudioDevices passes to IAXC_audio_devices_set, and
    ''' HostAPI is compared with the stored host API strings after CInt.
    ''' </summary>
    Public Structure AudioDevice
        Public Name As String
        Public ID As Integer
        Public defaultDevice As Boolean
        Public devID As Integer
        Public HostAPI As Integer
    End Structure
    Public Enum AudioDeviceTypes
        Mic
        speaker
        ring
    End Enum
    ''' <summary>
    ''' Raw device record filled in funGetAudioList from IAXC_AudioDevicesGetOne. capabilities is a
    ''' set of IAXC_AD_ bits, so one device can join more than one array.
    ''' </summary>
    Public Structure iaxc_audio_device
        Public name As String
        Public capabilities As Integer
        Public devID As Integer
        Public hostAPI As Integer
        ' Host API
    End Structure
    ''' <summary>
    ''' One server in Registrations. A reply's id minus one is matched to SiteID, RegNumber holds
    ''' the id of the last reply (0 before any), LastResult the last reply code with -999 meaning
    ''' none or cleared, LastRenewed the UTC time of that reply, and enumState decides what
    ''' subDoServerRegisteration sends and what UpdateRegisterSite drops.
    ''' </summary>
    Private Structure RegistrationDetails
        Public SiteName As String
        Public SiteID As Integer
        Public IP As String
        Public RegNumber As Integer
        Public LastResult As Integer
        Public LastRenewed As Date
        Public enumState As RegistrationState
        Public InboundCallTestResult As Integer
        Public OutboundTestResult As Integer
        Public PingTime As Integer
    End Structure
    ''' <summary>
    ''' update marks a site to register or still awaiting its reply, done a site that answered or
    ''' was kept unchanged, remove a site UpdateRegisterSite will unregister and drop. The value
    ''' unchanged is not assigned in this class.
    ''' </summary>
    Public Enum RegistrationState
        done
        update
        remove
        unchanged
    End Enum

    '  Registeration statemachine list
    ' Register a new site, add to the list
    ' If already registered site resend login
    ' Then once finished unregister the site
    '
    Private Const IAXC_AD_INPUT As Integer = 1
    ''' <summary>
    ''' Capability bits tested by SetAudioDeviceOption: the plain bits decide which arrays a device
    ''' joins, the _DEFAULT bits flag it as that array's default, the fallback used by
    ''' GetDeviceSelection and SetAudioDevices.
    ''' </summary>
    Private Const IAXC_AD_OUTPUT As Integer = 2
    Private Const IAXC_AD_RING As Integer = 4
    Private Const IAXC_AD_INPUT_DEFAULT As Integer = 8
    Private Const IAXC_AD_OUTPUT_DEFAULT As Integer = 16
    Private Const IAXC_AD_RING_DEFAULT As Integer = 32

    ''' <summary>
    ''' Single-bit codec flags. SetCodec maps an index from 0 to 10 to one of them as the preferred
    ''' codec and sums the enabled ones into the allowed mask, e.g. GSM and ULAW enabled give 2 + 4
    ''' = 6.
    ''' </summary>
    Private Const IAXC_FORMAT_G723_1 As Integer = 1
    Private Const IAXC_FORMAT_GSM As Integer = 2
    Private Const IAXC_FORMAT_ULAW As Integer = 4
    Private Const IAXC_FORMAT_ALAW As Integer = 8
    Private Const IAXC_FORMAT_G726 As Integer = 16
    Private Const IAXC_FORMAT_ADPCM As Integer = 32
    Private Const IAXC_FORMAT_SLINEAR As Integer = 64
    Private Const IAXC_FORMAT_LPC10 As Integer = 128
    Private Const IAXC_FORMAT_G729A As Integer = 256
    Private Const IAXC_FORMAT_SPEEX As Integer = 512
    Private Const IAXC_FORMAT_ILBC As Integer = 1024

    Private Const IAXC_FORMAT_MAX_AUDIO As Long = 32768

    Private Const IAXC_FORMAT_JPEG As Long = 65536
    Private Const IAXC_FORMAT_PNG As Long = 131072
    Private Const IAXC_FORMAT_H261 As Long = 262144
    Private Const IAXC_FORMAT_H263 As Long = 524288
    Private Const IAXC_FORMAT_H263_PLUS As Long = 1048576
    Private Const IAXC_FORMAT_H264 As Long = 2097152
    Private Const IAXC_FORMAT_MPEG4 As Long = 4194304
    Private Const IAXC_FORMAT_THEORA As Long = 16777216

    Private Const IAXC_FORMAT_MAX_VIDEO As Long = 16777216

    ''' <summary>
    ''' Filter bits combined by InitIAX and VoipSetup into the mask for IAXC_set_filters; AGC and
    ''' echo on give 2 + 4 = 6.
    ''' </summary>
    Private Const IAXC_FILTER_DENOISE = 1
    Private Const IAXC_FILTER_AGC = 2
    Private Const IAXC_FILTER_ECHO = 4
    Private Const IAXC_FILTER_AAGC = 8
    Private Const IAXC_FILTER_CN = 16
    Private Const IAXC_FILTER_DEREVERB = 32

    ''' <summary>
    ''' Reply codes read by UpdateSiteRegister; any other code is reported as "unknown:" followed by
    ''' the number.
    ''' </summary>
    Private Const IAXC_REGISTRATION_REPLY_ACK = 18
    Private Const IAXC_REGISTRATION_REPLY_REJ = 30
    Private Const IAXC_REGISTRATION_REPLY_TIMEOUT = 6

    Private Const IAXC_EVENT_TEXT = 1 ' iaxc_event_text();
    Private Const IAXC_EVENT_LEVELS = 2 ' iaxc_event_levels();
    Private Const IAXC_EVENT_STATE = 3 ' iaxc_event_call_state();
    Private Const IAXC_EVENT_NETSTAT = 4 ' iaxc_event_netstats();
    Private Const IAXC_EVENT_URL = 5 ' iaxc_event_url();
    Private Const IAXC_EVENT_VIDEO = 6 ' iaxc_event_video();
    Private Const IAXC_EVENT_REGISTRATION = 8 ' iaxc_event_registration_reply();
    Private Const IAXC_EVENT_DTMF = 9 ' iaxc_event_dtmf() ;
    Private Const IAXC_EVENT_AUDIO = 10 '  iaxc_event_audio()
    Private Const IAXC_EVENT_VIDEOSTATS = 11
    Private Const IAXC_EVENT_VIDCAP_ERROR = 12 '  iaxc_event_vidcap_error()
    Private Const IAXC_EVENT_VIDCAP_DEVICE = 13 '  iaxc_event_vidcap_device_changed()

    ''' <summary>
    ''' Call-state bits read by EventStateHandler. FREE is 0, so it is compared for equality while
    ''' the rest are tested with And; one state can carry several bits, e.g. 8 + 32 = 40 is ringing
    ''' and selected.
    ''' </summary>
    Private Const IAXC_CALL_STATE_FREE = 0
    Private Const IAXC_CALL_STATE_ACTIVE = 2
    Private Const IAXC_CALL_STATE_OUTGOING = 4
    Private Const IAXC_CALL_STATE_RINGING = 8
    Private Const IAXC_CALL_STATE_COMPLETE = 16
    Private Const IAXC_CALL_STATE_SELECTED = 32
    Private Const IAXC_CALL_STATE_BUSY = 64
    Private Const IAXC_CALL_STATE_TRANSFER = 128
    Private Const IAXC_CALL_STATE_KEYED = 256
    Private Const IAXC_CALL_STATE_MUTE = 512
    Private Const IAXC_CALL_STATE_UNMUTE = 1024
    Private Const IAXC_CALL_STATE_QUELCH = 2048
    Private Const IAXC_CALL_STATE_UNQUELCH = 4096

    ' the properies
    Dim oProperties As New clsWidgetExProperties
    ''' <summary>
    ''' Progress dialog created by RegisterSite. UpdateSiteRegister and subUpdateVoIPProgressDlg use
    ''' it directly, so a registration reply is handled correctly only after RegisterSite has
    ''' created it.
    ''' </summary>
    Public dlgProgress As frmVoIPRegistrationProgress

    ''' <summary>
    ''' Acts only when an engine exists and IAX is in use. CleanUpIAX drops the site list and clears
    ''' blInitialised, so the next InitIAX runs the full setup; the engine is then reset and
    ''' SetupIAXClient replaces it with a new one whose events are hooked again. A failed reset is
    ''' logged and the new engine is still created.
    ''' </summary>
    Public Sub ResetIAXClient()
        'Reset call for those attempting to login again
        If ptrVoIP IsNot Nothing And S.VoIPPhone.blUsingIAX Then
            CleanUpIAX()
            Try
                ptrVoIP.IAXC_Reset()
            Catch ex As Exception
                S.frmMain.LogEvent("SydaNor", "iax ptr is invalid: " & ex.Message, EventLogEntryType.Error)
            End Try

            SetupIAXClient()
        End If
    End Sub

    ''' <summary>
    ''' If the engine cannot be created, SetupFailed is set and the menus and device timer stay off.
    ''' Any exception in the remaining steps blocks continuing, shows reinstall advice on the login
    ''' panel and stops the application.
    ''' </summary>
    Public Sub New()
        SetupFailed = False
        Try
            If SetupIAXClient() = False Then
                SetupFailed = True
                Exit Sub
            End If
            ' The VoIP menus and the device-check timer are only switched on once the engine
            ' exists.
            S.frmMain.VoipSetupToolStripMenuItem.Visible = True
            S.frmMain.ControlPanelToolStripMenuItem.Visible = True
            subEnableContingencyNumberMenuItem()
            S.frmMain.timCheckDevices.Enabled = True
            S.frmMain.timCheckDevices.Start()
        Catch ex As Exception
            S.frmMain.DoNotContinue = True
            S.frmMain.LogEvent("SydaNor", "SetupIAXClient error: " + ex.Message & vbCrLf, EventLogEntryType.Error)
            S.frmMain.LoginStuff1.SetError("An error has occurred, try closing the application and retrying. If the problem persists, some of the required system files could be missing or corrupted.  You may need to reinstall some or all of the prerequisite files before reinstalling the application." & vbCrLf & vbCrLf &
                      "More information on steps to resolve this issue can be found on our website, under SydaNor configurations -> SydaNor download tab.")
            S.frmMain.StopForever()
        End Try
    End Sub

    ''' <summary>
    ''' Creates the VoIP engine by its ProgId and joins its events to this widget's IIAXClientEvent
    ''' methods. A previous engine (ResetIAXClient) is let go first. False when the engine cannot be
    ''' created.
    ''' </summary>
    Public Function SetupIAXClient() As Boolean
        Try
            ' The old engine's handlers are detached before the field is replaced, so its events
            ' stop reaching this object and a later reset does not leave double handlers.
            If ptrVoIP IsNot Nothing Then
                RemoveHandler ptrVoIP.Levels, AddressOf Levels
                RemoveHandler ptrVoIP.Messages, AddressOf Messages
                RemoveHandler ptrVoIP.Registration, AddressOf Registration
                RemoveHandler ptrVoIP.Text, AddressOf Text
                RemoveHandler ptrVoIP.ErrorEv, AddressOf ErrorEv
                RemoveHandler ptrVoIP.State, AddressOf State
                RemoveHandler ptrVoIP.Netstat, AddressOf Netstat
                RemoveHandler ptrVoIP.DTMF, AddressOf DTMF
                RemoveHandler ptrVoIP.Loopstats, AddressOf Loopstats
            End If
            ' Late-bound creation by ProgId; if the COM class is not registered this throws, the
            ' Catch logs it and the function returns False.
            ptrVoIP = CType(CreateObject("IAXCLIENTCOM.IAXClient"), IAXCLIENTCOMLib.IAXClient)
            AddHandler ptrVoIP.Levels, AddressOf Levels
            AddHandler ptrVoIP.Messages, AddressOf Messages
            AddHandler ptrVoIP.Registration, AddressOf Registration
            AddHandler ptrVoIP.Text, AddressOf Text
            AddHandler ptrVoIP.ErrorEv, AddressOf ErrorEv
            AddHandler ptrVoIP.State, AddressOf State
            AddHandler ptrVoIP.Netstat, AddressOf Netstat
            AddHandler ptrVoIP.DTMF, AddressOf DTMF
            AddHandler ptrVoIP.Loopstats, AddressOf Loopstats
            Return True
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "SetupIAXClient: the VoIP engine could not be created - " & ex.Message & vbCrLf, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Engine event methods: each passes its arguments on to S.VoipHelper unchanged, except DTMF,
    ''' which turns the digit byte into a Char, and Levels, which skips the call when S.VoipHelper
    ''' is Nothing.
    ''' </summary>
    Public Sub Loopstats(ByVal netMic As Integer, ByVal netSpeaker As Integer, _
                                 ByVal paMic As Integer, ByVal paSpeaker As Integer) Implements IAXCLIENTCOMLib.IIAXClientEvent.Loopstats
        S.VoipHelper.EventLoopstatsHandler(netMic, netSpeaker, paMic, paSpeaker)
    End Sub
    Public Sub DTMF(ByVal callNo As Integer, ByVal digit As Byte) Implements IAXCLIENTCOMLib.IIAXClientEvent.DTMF
        S.VoipHelper.EventDTMFHandler(callNo, Convert.ToChar(digit))
    End Sub

    Public Sub Levels(ByVal input As Integer, ByVal output As Integer) Implements IAXCLIENTCOMLib.IIAXClientEvent.Levels
        If Not (S.VoipHelper Is Nothing) Then
            S.VoipHelper.EventLevelsHandler(input, output)
        End If
    End Sub
    ''' <summary>
    ''' Message events from the engine are dropped.
    ''' </summary>
    Public Sub Messages(ByVal message As String, ByVal eventType As Integer) Implements IAXCLIENTCOMLib.IIAXClientEvent.Messages
    End Sub
    Public Sub Netstat(ByVal callNo As Integer, ByVal rtt As Integer, ByVal l_jitter As Integer, ByVal l_losscnt As Integer, ByVal l_losspct As Integer, ByVal l_packets As Integer, ByVal l_delay As Integer, ByVal l_dropped As Integer, ByVal l_ooo As Integer, ByVal r_jitter As Integer, ByVal r_losscnt As Integer, ByVal r_losspct As Integer, ByVal r_packets As Integer, ByVal r_delay As Integer, ByVal r_dropped As Integer, ByVal r_ooo As Integer) Implements IAXCLIENTCOMLib.IIAXClientEvent.Netstat
        S.VoipHelper.EventNetstatsHandler(callNo, rtt, l_jitter, l_losscnt, l_losspct, l_packets, l_delay, l_dropped, l_ooo, r_jitter, _
                             r_losscnt, r_losspct, r_packets, r_delay, r_dropped, r_ooo)
    End Sub
    Public Sub ErrorEv(ByVal errorNo As Integer, ByVal errorMsg As String) Implements IAXCLIENTCOMLib.IIAXClientEvent.ErrorEv
        S.VoipHelper.EventErrorHandler(errorNo, errorMsg)
    End Sub
    Public Sub Registration(ByVal id As Integer, ByVal reply As Integer, ByVal mcount As Integer) Implements IAXCLIENTCOMLib.IIAXClientEvent.Registration
        S.VoipHelper.EventRegHandler(id, reply, mcount)
    End Sub
    Public Sub State(ByVal callNo As Integer, ByVal State As Integer, ByVal format As Integer, _
                    ByVal rnumber As String, ByVal rname As String, _
                    ByVal lnumber As String, ByVal lcontext As String) Implements IAXCLIENTCOMLib.IIAXClientEvent.State
        S.VoipHelper.EventStateHandler(callNo, State, format, rnumber, _
                             rname, lnumber, _
                             lcontext)
    End Sub
    Public Sub Text(ByVal type As Integer, ByVal callNo As Integer, ByVal msg As String) Implements IAXCLIENTCOMLib.IIAXClientEvent.Text
        S.VoipHelper.EventTextHandler(type, callNo, msg)
    End Sub


    ''' <summary>
    ''' Dispatches string commands from the web widget. The command is lower-cased first, so "DIAL"
    ''' and "dial" match; unknown names and the empty cases do nothing. Numeric values go through
    ''' Val, so "abc" becomes 0 and "12x" becomes 12 instead of throwing, while values assigned to
    ''' Boolean fields or parameters are converted implicitly and must be readable as Boolean.
    ''' </summary>
    Public Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "") Implements IWidgetExtension.EventHandler
        ' handle the event from the widget system
        ' has to be very friendly and format checking on the values passed
        Select Case LCase(stState)
            ' state wise handling update display, otherwise does nothing
            Case "mutecallemergency"
                'setVoIPmute - inline / none
                S.WebBrowserEval.Invoke("document.getElementById('1-callStateText').innerHTML = 'Operator Muted';")
                ' The page text is changed before the engine mutes; MuteCall then swaps the mute
                ' and unmute buttons only when a call is in progress in emergency mode.
                MuteCall("true")
            Case "unmutecallemergency"
                'setVoIPmute - displays the other
                S.WebBrowserEval.Invoke("document.getElementById('1-callStateText').innerHTML = 'In Call';")
                MuteCall("false")
            Case "acceptcall"
                ' click the green phone
                AcceptCall()
            Case "showvolume"
                S.frmMain.RolloutVolume(0, 100)
            Case "create"
            Case "dial"
                ' make the call
                Dial(value1)
            Case "localfilters"
                subSetLocalFilterAccess(value1)
            Case "endcall"
                ' end the call - top right phone
                EndCall()
            ' Value order for "initiax": AGC, noise reduction, echo, AAGC, CN, mic, speaker, ring
            ' device, dereverb, the three host APIs and the port. InitIAX later replaces the three
            ' device names with those saved in My.Settings.
            Case "initiax"
                ' initial start up
                InitIAXAsyncSetup(Val(value1), Val(value2), Val(value3), Val(value4), Val(value5), value6, value7, value8, Val(value9), value10, value11, value12, Val(value13))
            ' Values are reordered for SetOptions: value1 ring type, value2 outdial delay, value8
            ' and value9 outdial enabled and local lock, value3 and value4 the clunk numbers,
            ' value5 to value7 incoming delay, enabled and lock.
            Case "setoptions"
                ' set the screen behaviour
                SetOptions(value1, value2, value8, value9, Val(value3), Val(value4), value5, value6, value7)
            Case "encrypt"
                SetEncrypt(Val(value1))
            ' Always passes 0, so this command turns pokes off whatever value comes with it.
            Case "setpoke"
                SetPokeInterval(0)
            Case "playsounds"
                ' play only when the ring options are set and the call is inbound, or outbound without auto answer
                If CurrentRingTypeSet And (Not S.CurrentCallWidget.fOutboundCall Or (CurrentOutdialerAutoAnswerTimeout = "0" And S.CurrentCallWidget.fOutboundCall)) Then
                    PlaySounds(value1)
                End If
            ' value4 is the password and value5 the user name; when both are empty RegisterSite
            ' keeps the stored Asterisk credentials.
            Case "registersite"
                ' start the registration process on one or more registration servers
                RegisterSite(value1, value2, Val(value3), value4, value5)
            ' value4 is an optional new Asterisk password, handed to the engine before the list is
            ' merged.
            Case "serverlistupdate"
                ' updates the list of servers
                UpdateRegisterSite(value1, value2, Val(value3), value4)
            Case "rejectcall"
                RejectCall()
            Case "mute"
                ' mute - on the top right of the call
                MuteCall(value1)
            Case "selectline"
                ' select the IAX output line ie and instance of the protocol
                SelectLine(Val(value1))
            ' value1 is the preferred codec index; value2 to value12 are the G.723.1 to iLBC flags
            ' in SetCodec's parameter order.
            Case "setcodec"
                ' tell IAX what codecs to use
                SetCodec(Val(value1), value2, value3, value4, value5, value6, value7, value8, value9, value10, value11, value12, value13)
            Case "enumaudio"
                If (S.frmMain.IsVistaOrHigher()) Then
                    Sound1.Enumerate7Devices()
                Else
                    Sound1.EnumerateDevices()
                End If
            Case "setmicvolume"
            Case "setsilencethreshold"
                SetSilenceThreshold(Val(value1))
            Case "setspeakervolume"
            Case "stopsound"
                StopSound()
            Case "voipsetup"
                VoipSetup("", False)
            Case "dtmf"
                DoDTMF(value1)
            ' value1 to value3 are converted to Boolean on assignment. The contingency menu item
            ' is shown first, so it is already visible when the contingency number is switched on
            ' below.
            Case "voip_active"
                fSipCallByVoIP = value1
                fAsteriskKnown = value2
                fCanUseContingencyNumber = value3
                subEnableContingencyNumberMenuItem()
                ' When calls are not carried by this phone, auto-login starts here at once instead
                ' of after a registration round ends.
                If Not fSipCallByVoIP And Not (S.InOutWidget Is Nothing) Then
                    S.frmMain.LogEvent("SydaNor", "DoAutoLogin voip_active", EventLogEntryType.Information)
                    S.InOutWidget.DoAutoLogin()
                End If

                ' Contingency is switched on only when it is allowed and this phone does not carry
                ' calls; the opposite case leaves the flag as it was.
                If fCanUseContingencyNumber And Not fSipCallByVoIP Then
                    fUseContigencyVoIPNumber = True
                    S.frmMain.SetContingencyNumberMenu()
                End If
            Case "cont_result"
                'Echo by web of result of backend's database query if Contingency is available for agent or not
                S.frmMain.SetContingencyNumberMenuStatus(Val(value1))
                'value1 = 0 : Contingency number defined, no permission for using it, value1 = 1 : Contingency number defined, permission granted to use it
            Case "use_contingency"
                'value1 = 0 : reset to default VoIP number
                'value1 = 1 : switch to Contingency VoIP number
                fUseContigencyVoIPNumber = value1
                S.frmMain.SetContingencyNumberMenu()
            Case "request_updated_list"
                CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "server_list_update", "", "", "", "", "", True)
        End Select
    End Sub
    ''' <summary>
    ''' Bitrate and ABR are read and then discarded.
    ''' </summary>
    Public Sub subGetSpeexSettings(ByRef nDecodeEnhance As Integer, ByRef sQuality As Single, ByRef nVBR As Integer, ByRef nComplexity As Integer)
        Dim nBitrate As Integer
        Dim nABR As Integer
        ptrVoIP.IAXC_get_speex_settings(nDecodeEnhance, sQuality, nBitrate, nVBR, nABR, nComplexity)
    End Sub

    ''' <summary>
    ''' Always writes a bitrate of -1 and an ABR of 0.
    ''' </summary>
    Public Sub subSetSpeexSettings(ByVal nDecodeEnhance As Integer, ByVal sQuality As Single, ByVal nVBR As Integer, ByVal nComplexity As Integer)
        Dim nBitrate As Integer = -1
        Dim nABR As Integer = 0
        ptrVoIP.IAXC_set_speex_settings(nDecodeEnhance, sQuality, nBitrate, nVBR, nABR, nComplexity)
    End Sub

    Public ReadOnly Property P() As clsWidgetExProperties Implements IWidgetExtension.P
        Get
            P = oProperties
        End Get
    End Property

    ''' <summary>
    ''' nSoundId is the handle of the sound started last by PlaySounds or PlayHangup, which
    ''' StopSound passes to the engine; nCurrentCallId is the call number of the latest state event,
    ''' which AcceptCall selects.
    ''' </summary>
    Private nSoundId, nCurrentCallId As Integer

    ''' <summary>
    ''' "true" in any letter case mutes and every other string unmutes. Nothing happens before
    ''' InitIAX has set blUsingIAX. In emergency mode during a call the page's mute and unmute
    ''' buttons are swapped to match.
    ''' </summary>
    Public Sub MuteCall(ByVal strValue As String)
        If blUsingIAX Then
            If (strValue.ToLower = "true") Then
                ptrVoIP.IAXC_mute()
                'setVoIPmute - inline / none
                If S.frmMain.fEmergencyMode And S.VoipHelper.InCall Then
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPMute').style.display = 'none';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPUnmute').style.display = 'inline';")
                End If
            Else
                ptrVoIP.IAXC_unmute()
                'setVoIPunmute - displays the other
                If S.frmMain.fEmergencyMode And S.VoipHelper.InCall Then
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPMute').style.display = 'inline';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPUnmute').style.display = 'none';")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same string rule as MuteCall; quelch is sent for call 0 with a second argument of 0,
    ''' unquelch for call 0.
    ''' </summary>
    Public Sub QuelchCall(ByVal strValue As String)
        If blUsingIAX Then
            If (strValue.ToLower = "true") Then
                ptrVoIP.IAXC_quelch(0, 0)
            Else
                ptrVoIP.IAXC_unquelch(0)
            End If
        End If

    End Sub
    ' ********************************
    ' widget system

    Public Sub Shutdown() Implements IWidgetExtension.Shutdown
        ShutDownIAX()
    End Sub
    ''' <summary>
    ''' Arguments of the last SetAudioDevices call, stored at its start whether or not it succeeds,
    ''' so ResetAudio can apply them again.
    ''' </summary>
    Public CurrentInAudio As String
    Public CurrentOutAudio As String
    Public CurrentRingAudio As String
    Public CurrentInAudioHostAPI As String
    Public CurrentOutAudioHostAPI As String
    Public CurrentRingAudioHostAPI As String
    ''' <summary>
    ''' Ring sound name that a ringing state passes to PlaySounds; SetOptions replaces it.
    ''' </summary>
    Public CurrentRingType As String = "ring1"
    ''' <summary>
    ''' Outdial auto-answer delay as text. "0" means no auto-answer, and then outbound calls ring
    ''' like inbound ones; SetOptions forces "0" when auto-answer is disabled.
    ''' </summary>
    Public CurrentOutdialerAutoAnswerTimeout As String = "2"
    Public CurrentOutdialerAutoAnswerEnabled As Boolean = False
    ''' <summary>
    ''' When True, SetAutoAnswerTimeout ignores local changes; SetOptions sets it True whenever
    ''' outdial auto-answer is disabled.
    ''' </summary>
    Public CurrentOutdialerAutoAnswerLocalChangeDisable As Boolean = False
    Public CurrentIncomingAutoAnswerTimeout As String = "0"
    Public CurrentIncomingAutoAnswerEnabled As Boolean = False
    Public CurrentIncomingAutoAnswerLocalChangeDisable As Boolean = False
    ''' <summary>
    ''' Gates PlayHangup, so the hangup sound at a free state plays only when this is on.
    ''' </summary>
    Public EnableClunck As Boolean = False
    ''' <summary>
    ''' When False, SetEnableClunck ignores local changes; SetOptions sets both clunk flags from -1
    ''' meaning on.
    ''' </summary>
    Public AllowedEnabledClunk As Boolean = True
    ''' <summary>
    ''' False until the first SetOptions call; until then neither a ringing state nor "playsounds"
    ''' plays a ring.
    ''' </summary>
    Public CurrentRingTypeSet As Boolean = False
    ''' <summary>
    ''' Unless locked, stores the delay, saves it to My.Settings so that SetOptions restores it when
    ''' the server allows local choice, and reports it to the current call widget.
    ''' </summary>
    Public Sub SetAutoAnswerTimeout(ByVal AutoAnswerTimeout As String)
        If Not CurrentOutdialerAutoAnswerLocalChangeDisable Then
            CurrentOutdialerAutoAnswerTimeout = AutoAnswerTimeout
            My.Settings.OutdialerAutoAnswerDelay = CurrentOutdialerAutoAnswerTimeout
            My.Settings.Save()
            CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_setautoanswertimeout", AutoAnswerTimeout, "", "", "", "", True)
        End If
    End Sub
    ''' <summary>
    ''' Same as SetAutoAnswerTimeout for incoming calls, with its own lock, setting and command
    ''' name.
    ''' </summary>
    Public Sub SetIncomingAutoAnswerTimeout(ByVal AutoAnswerTimeout As String)
        If Not CurrentIncomingAutoAnswerLocalChangeDisable Then
            CurrentIncomingAutoAnswerTimeout = AutoAnswerTimeout
            My.Settings.IncomingAutoAnswerDelay = CurrentIncomingAutoAnswerTimeout
            My.Settings.Save()
            CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_setincomingautoanswertimeout", AutoAnswerTimeout, "", "", "", "", True)
        End If
    End Sub
    ''' <summary>
    ''' Sends "1" or "0" to the current call widget; unlike the auto-answer setters, nothing goes to
    ''' My.Settings, so SetOptions' server value wins at the next options update.
    ''' </summary>
    Public Sub SetEnableClunck(ByVal fEnableClunck As Boolean)
        If AllowedEnabledClunk Then
            EnableClunck = fEnableClunck
            CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_setenableclunck", CStr(IIf(fEnableClunck, "1", "0")), "", "", "", "", True)
        End If
    End Sub

    ''' <summary>
    ''' Sends input and output levels to the page only while stCurrentState is not exactly "Free",
    ''' which is its value when idle. Returns 1, or 0 when sending throws, with the error logged
    ''' only while the main form exists.
    ''' </summary>
    Public Function EventLevelsHandler(ByVal inLevel As Integer, ByVal outLevel As Integer) As Integer
        Try
            If stCurrentState <> "Free" Then
                CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, inLevel, outLevel, "", "")
            End If
            EventLevelsHandler = 1
        Catch ex As Exception
            If S.frmMain IsNot Nothing Then
                S.frmMain.LogEvent("SydaNor", "EventLevelsHandler: error - " & ex.Message & vbCrLf, EventLogEntryType.Error)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Every engine text goes to the default phone widget as "iax_msg" and is logged only in
    ''' event-debug mode. Always returns 1.
    ''' </summary>
    Public Function EventTextHandler(ByVal type As Integer, ByVal callNo As Integer, ByVal msg As String) As Integer
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "Text: " & msg, EventLogEntryType.Information)
        End If
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_msg", msg, "", "", "", "", False)
        EventTextHandler = 1
    End Function

    ''' <summary>
    ''' Handles engine error numbers 1 and 2; any other number is ignored and returns 0, as do both
    ''' handled cases. Error 1 is a decryption failure, latched by fDecryptFailure so only the first
    ''' one reports, dumps the call and shows a modal box until the next call. Error 2 is an audio
    ''' device failure: the operator is logged out, queued page commands are flushed, and the setup
    ''' dialog opens in warning colours.
    ''' </summary>
    Public Function EventErrorHandler(ByVal errorNo As Integer, ByVal errorMsg As String) As Integer
        Select Case errorNo
            Case 1
                ' decryption failure
                If Not fDecryptFailure Then
                    S.frmMain.LogEvent("SydaNor", "error from IAX: decryption of packet from " & errorMsg, EventLogEntryType.Error)
                    CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "error from IAX: decryption of packet from " & errorMsg & vbCrLf, "decryption", "", "", "", False)
                    DumpCallDueToError()
                    MsgBox("The incoming call has failed, " & vbCrLf & "Please check the event log and" & vbCrLf & "please contact customer services", MsgBoxStyle.SystemModal)
                    fDecryptFailure = True
                End If
            Case 2
                ' audio device failure
                Dim dtStart As Date = Date.Now
                ' On the contingency number the operator stays logged in, so neither the logout
                ' nor the error message goes out; the wait and the setup dialog still follow.
                If Not fUseContigencyVoIPNumber Then
                    If S.InOutWidget IsNot Nothing Then
                        CommunicationWithServer.subDispatch(-redirect_to_opinout_widget, "cmdLogOut", "OUT", "", "", "", "", True)
                    End If
                    CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "error from IAX: Audio device Error: " & errorMsg & ", so user logged out until fixed, to avoid incoming calls", "audio", "", "", "", False)
                End If
                ' intPendingCommands is polled from the page and subWaitingCommandsToSend is run
                ' each pass, so queued commands such as the logout above are sent before the modal
                ' setup dialog opens.
                Dim nPendingCommands As Integer
                nPendingCommands = CommunicationWithServer.funGetJSVariableInteger("intPendingCommands", True, False)
                Convert.ToString(CommunicationWithServer.funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))
                ' wait for the pending commands to be sent, at most 10 seconds
                Do While nPendingCommands > 0
                    ' Pumps messages so the page can keep running while this loop waits.
                    My.Application.DoEvents()
                    nPendingCommands = CommunicationWithServer.funGetJSVariableInteger("intPendingCommands", True, False)
                    Convert.ToString(CommunicationWithServer.funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))
                    ' Gives up 10 seconds after dtStart; a loop started at second 0 exits on the
                    ' first pass after second 10 even if commands remain.
                    If Date.Compare(dtStart.AddSeconds(10), Date.Now) < 0 Then
                        EventErrorHandler = 0
                        Exit Do
                    End If
                Loop
                ' Set before the dialog opens so VoipSetup hands the device-error state to it.
                fAudioDeviceError = True
                VoipSetup("The application failed to register with your chosen audio device." & vbCrLf & "Please select a valid device or check your audio settings through the  audio control panel.", True)
        End Select
    End Function

    ''' <summary>
    ''' Reacts to a call-state change from the engine. In design mode any call is rejected at once
    ''' and the function returns 0. Otherwise a ringing call that arrives during another call is
    ''' dumped; all other states go to the default phone widget, then state 0 resets the call, while
    ''' a non-zero state is read bit by bit. Ringing and complete replace stCurrentState and the
    ''' other bits append to it, so 8 + 32 ends as "|Ringing|Selected". Returns 1 when handled and 0
    ''' after a logged exception.
    ''' </summary>
    Public Function EventStateHandler(ByVal callNo As Integer, ByVal state As Integer, ByVal format As Integer, ByVal rnumber As String, ByVal rname As String, ByVal lnumber As String, ByVal lcontext As String) As Integer
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "4 - voip processing state: " & CStr(state) & "; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
        End If
        Try
            If S.frmMain.fEmergencyMode AndAlso S.WebBroswerArea.Document.Url.ToString().IndexOf("web.html") > -1 Then
            End If
            ' In design mode no state event is dispatched, only an iax_error, and the call flags
            ' are cleared as for a finished call.
            If S.DesignMode Then
                ' calls can not be taken in design mode
                S.CurrentCallWidget.fOutboundCall = False
                S.ConnectionWidget.mnuRefresh3.Enabled = True
                S.VoipHelper.InCall = False
                S.VoipHelper.CallID = ""
                fFirstLoopStatsErrorInCall = True
                StopSound()
                ptrVoIP.IAXC_reject_call()
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "4 - voip processing state: in design mode; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                End If
                CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "Incoming VoIP call rejected as calls can not be taken whilst in Design mode.", "Design Mode: call rejection", "", "", "", False)
                Exit Function
            End If
            ' Stored before the second-call check, so even a dumped ringing call becomes the last
            ' number.
            stLastNumber = rnumber
            ' A ringing event for a different number during a call is dropped: the ringing call is
            ' selected and dumped, and nothing is sent to the web side. The same number ringing
            ' again passes through.
            If S.VoipHelper.InCall And (state And IAXC_CALL_STATE_RINGING) = IAXC_CALL_STATE_RINGING And S.VoipHelper.CallID <> rnumber Then
                ' already in a call, reject the second one
                If (state And IAXC_CALL_STATE_RINGING) = IAXC_CALL_STATE_RINGING Then
                    ptrVoIP.IAXC_select_call(callNo)
                    ptrVoIP.IAXC_dump_call()
                    ' Counts ringing calls dumped because another call was already in progress.
                    nRejectedCalls += 1
                End If
                EventStateHandler = 1
                S.frmMain.LogEvent("SydaNor", "4 - Already in call, reject 2nd call; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Warning)
                Exit Function
            End If
            ' Every state that passes the checks above is sent first to the default phone widget
            ' with the local context; the free, ringing, complete and outgoing branches send it
            ' again to the current call widget with the remote number.
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_stateEvent", CStr(state), CStr(callNo), lcontext, rname, "", True)
            ' Remembered so AcceptCall selects the call that reported a state most recently.
            nCurrentCallId = callNo
            ' Only an exact 0 is free; since the other states are bit masks, testing free with And
            ' would always succeed.
            If state = IAXC_CALL_STATE_FREE Then
                If S.frmMain.fEmergencyMode Then
                    S.WebBrowserEval.Invoke("document.getElementById('1-cli').innerHTML = '';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cliLabel').innerHTML = '';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton1').style.display = 'inline';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdAnswer').style.display = 'none';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton3').style.display = 'inline';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdEndCall').style.display = 'none';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPMute').style.display = 'none';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPUnmute').style.display = 'none';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton8').style.display = 'inline';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-callStateText').innerHTML = 'Ready';")
                    S.WebBrowserEval.Invoke("document.getElementById('1-centralIcon').src = 'central_icon_grey.png';")
                End If
                stCurrentState = "Free"
                ' The hangup sound plays for 400 ms on this thread before StopSound. Because
                ' nSoundId holds whichever sound started last, StopSound also stops a ring left
                ' from an unanswered call when the clunk option is off.
                PlayHangup("hangup1")
                System.Threading.Thread.Sleep(400)
                StopSound()
                fDecryptFailure = False
                S.ConnectionWidget.LocalJitterBufferToolStripMenuItem.Enabled = True
                S.ConnectionWidget.mnuRefresh3.Enabled = True
                S.VoipHelper.InCall = False
                S.VoipHelper.CallID = ""
                fFirstLoopStatsErrorInCall = True
                If S.frmMain.fEmergencyMode Then
                    ' After a call in emergency mode the operator is asked once about returning to
                    ' the main servers, and the request is cleared whether or not it was pending.
                    If S.frmMain.fAskEmergencySwitchAfterCall Then
                        S.frmMain.subAskToReturnToMain("You can now establish a connection to the main webservers. Would you like to switch from emergency mode to normal working service?.")
                    End If
                    S.frmMain.fAskEmergencySwitchAfterCall = False
                End If
                CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_stateEvent", CStr(state), CStr(callNo), rnumber, rname, "", True)
                CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, -90, -90, "", "")
                S.CurrentCallWidget.fOutboundCall = False
                S.frmMain.ResetCPUCounter()
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "4 - voip processing state free: muting, waitng for new call; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                End If
                ' The microphone stays muted while idle. The ringing branch below also mutes and
                ' quelches, so no audio is sent until a later unmute.
                MuteCall("true")
                S.VoipHelper.stCurCodec = ""
            Else
                If (state And IAXC_CALL_STATE_RINGING) = IAXC_CALL_STATE_RINGING Then
                    QuelchCall("true")
                    MuteCall("true")
                    If S.frmMain.fEmergencyMode Then
                        ' The remote number is HTML-encoded and then escaped for a JavaScript
                        ' string, in that order because the injected text is read as script first
                        ' and then as HTML.
                        S.WebBrowserEval.Invoke("document.getElementById('1-cli').innerHTML = '" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.HtmlEncode(rnumber)) & "';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cliLabel').innerHTML = 'Call ID:';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton1').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdAnswer').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton3').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdEndCall').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPMute').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPUnmute').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton8').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-callStateText').innerHTML = 'Ringing';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-centralIcon').src = 'Central_Icon_green.png';")
                    End If
                    S.ConnectionWidget.mnuRefresh3.Enabled = False
                    ' A new ringing call clears the decryption latch, so a failure on this call is
                    ' reported again. The free branch above does the same.
                    fDecryptFailure = False
                    ' Replaces rather than appends, so tags from the previous call are dropped
                    ' when a new call rings.
                    stCurrentState = "|Ringing"
                    S.VoipHelper.InCall = True
                    S.VoipHelper.CallID = rnumber
                    ptrVoIP.IAXC_ringing(callNo)
                    CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_stateEvent", CStr(state), CStr(callNo), rnumber, rname, "", True)
                    ' With CurrentOutdialerAutoAnswerTimeout "2" an outbound call rings silently;
                    ' with "0" it rings like an inbound call. Before the first SetOptions nothing
                    ' rings.
                    If CurrentRingTypeSet And (Not S.CurrentCallWidget.fOutboundCall Or (CurrentOutdialerAutoAnswerTimeout = "0" And S.CurrentCallWidget.fOutboundCall)) Then
                        PlaySounds(CurrentRingType)
                    End If
                    S.ShowBaloonMessage("New Call", "New incoming call from " & rnumber, S.bAlwaysDisplayBalloonOnRinging, S.bNeverDisplayBalloon)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state ringing:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                ' Complete replaces the tag string like ringing does; in emergency mode the page
                ' switches to the in-call buttons.
                If (state And IAXC_CALL_STATE_COMPLETE) = IAXC_CALL_STATE_COMPLETE Then
                    stCurrentState = "|Completed"
                    CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_stateEvent", CStr(state), CStr(callNo), rnumber, rname, "", True)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state complete:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                    If S.frmMain.fEmergencyMode Then
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton1').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdAnswer').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton3').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdEndCall').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-phoneButton8').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPMute').style.display = 'inline';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-cmdVOIPUnmute').style.display = 'none';")
                        S.WebBrowserEval.Invoke("document.getElementById('1-callStateText').innerHTML = 'In Call';")
                    End If
                End If
                ' The remaining bits only append to stCurrentState; of them, selected, mute,
                ' unmute, quelch and unquelch also change other state.
                If (state And IAXC_CALL_STATE_ACTIVE) = IAXC_CALL_STATE_ACTIVE Then
                    stCurrentState &= "|Active"
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state active:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_OUTGOING) = IAXC_CALL_STATE_OUTGOING Then
                    stCurrentState &= "|Outgoing"
                    CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "iax_stateEvent", CStr(state), CStr(callNo), rnumber, rname, "", True)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state outgoing:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                ' A selected call counts as in progress, which arms the second-call check above
                ' for any later ringing event from another number.
                If (state And IAXC_CALL_STATE_SELECTED) = IAXC_CALL_STATE_SELECTED Then
                    stCurrentState &= "|Selected"
                    S.ConnectionWidget.mnuRefresh3.Enabled = False
                    S.VoipHelper.InCall = True
                    S.VoipHelper.CallID = rnumber
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state selected:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_BUSY) = IAXC_CALL_STATE_BUSY Then
                    stCurrentState &= "|Busy"
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state busy:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_TRANSFER) = IAXC_CALL_STATE_TRANSFER Then
                    stCurrentState &= "|Transfer"
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state transfer:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_KEYED) = IAXC_CALL_STATE_KEYED Then
                    stCurrentState &= "|Keyed"
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state keyed:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                ' The mute and quelch bits are mirrored into the connection widget's menu state.
                If (state And IAXC_CALL_STATE_MUTE) = IAXC_CALL_STATE_MUTE Then
                    stCurrentState &= "|Mute"
                    S.ConnectionWidget.MuteMenu(True)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state mute:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_UNMUTE) = IAXC_CALL_STATE_UNMUTE Then
                    stCurrentState &= "|Unmute"
                    S.ConnectionWidget.MuteMenu(False)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state unmute:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_QUELCH) = IAXC_CALL_STATE_QUELCH Then
                    stCurrentState &= "|Quelch"
                    S.ConnectionWidget.QuelchMenu(True)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state quelch:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
                If (state And IAXC_CALL_STATE_UNQUELCH) = IAXC_CALL_STATE_UNQUELCH Then
                    stCurrentState &= "|Unquelch"
                    S.ConnectionWidget.QuelchMenu(False)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "4 - voip processing state unquelch:; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                    End If
                End If
            End If
            EventStateHandler = 1
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "EventStateHandler error: " & ex.Message, EventLogEntryType.Error)
        End Try
        ' Outside the Try, so the debug end marker is written even after a logged exception.
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "4 - voip finished processing state: " & CStr(state) & "; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
        End If
    End Function

    ''' <summary>
    ''' Passes a registration reply to UpdateSiteRegister and returns its 0 or -1, or 0 if that call
    ''' throws.
    ''' </summary>
    Public Function EventRegHandler(ByVal id As Integer, ByVal reply As Integer, ByVal mcount As Integer) As Integer
        Try
            EventRegHandler = UpdateSiteRegister(id, reply)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "EventRegHandler: error - " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Builds one line per non-zero code from the four audio-loop status values, e.g. netMic 1 and
    ''' paSpeaker 2 give "net mic error: silence" and "pa speaker error: overflow - audio lost".
    ''' Every error is logged; the web side gets at most one report per 10 seconds and only during a
    ''' call, and any pass with net speaker code 1 is never sent there, whatever the other codes.
    ''' The codes then go to S.VoipHelper.SetLoopInfo even when all are zero. Returns 0.
    ''' </summary>
    Public Function EventLoopstatsHandler(ByVal netMic As Integer, ByVal netSpeaker As Integer, ByVal paMic As Integer, ByVal paSpeaker As Integer) As Integer
        Dim stErrors As String = ""
        Dim fReportError As Boolean = True
        If netMic > 0 Then
            stErrors = "net mic error: "
            Select Case netMic
                Case 1
                    stErrors &= "silence"
                Case 2
                    stErrors &= "no encoder"
                Case 3
                    stErrors &= "encoder error"
                Case 4
                    stErrors &= "no data"
                Case 5
                    stErrors &= "failed to send"
                Case Else
                    ' Unknown codes keep the number, e.g. 7 gives "net mic error: 7 unknown".
                    stErrors = stErrors & CStr(netMic) & " unknown"
            End Select
            stErrors &= vbCrLf
        End If
        If netSpeaker > 0 Then
            stErrors &= "net speaker error: "
            Select Case netSpeaker
                Case 1
                    stErrors &= "audio for unselected call"
                    fReportError = False
                Case 2
                    stErrors &= "bad or incomplete audio"
                Case Else
                    stErrors = stErrors & CStr(netSpeaker) & " unknown"
            End Select
            stErrors &= vbCrLf
        End If
        If paMic > 0 Then
            stErrors &= "pa mic error: "
            Select Case paMic
                Case 1
                    stErrors &= "underflow - silence added"
                Case 2
                    stErrors &= "overflow - audio lost"
                Case Else
                    stErrors = stErrors & CStr(paMic) & " unknown"
            End Select
            stErrors &= vbCrLf
        End If
        If paSpeaker > 0 Then
            stErrors &= "pa speaker error: "
            Select Case paSpeaker
                Case 1
                    stErrors &= "underflow - silence added"
                Case 2
                    stErrors &= "overflow - audio lost"
                Case Else
                    stErrors = stErrors & CStr(paSpeaker) & " unknown"
            End Select
            stErrors &= vbCrLf
        End If
        If stErrors <> "" Then
            S.frmMain.LogEvent("SydaNor", "audio loop errors: " & vbCrLf & stErrors, EventLogEntryType.Error)
            ' report at most every 10 seconds while in a call
            If fReportError And DateDiff(DateInterval.Second, dtLastAudioLoopDate, Date.Now) >= 10 And S.VoipHelper.InCall Then
                ' The timestamp moves only when a report is sent, so suppressed errors do not push
                ' the next report back.
                dtLastAudioLoopDate = Date.Now
                ' The first report in a call is tagged "minor", later ones "msg".
                If fFirstLoopStatsErrorInCall Then
                    CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "audio loop errors: " & vbCrLf & stErrors, "audio", "minor", "", "", False)
                    fFirstLoopStatsErrorInCall = False
                Else
                    CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "audio loop errors: " & vbCrLf & stErrors, "audio", "msg", "", "", False)
                End If
            End If
        End If
        If S.VoipHelper IsNot Nothing Then
            S.VoipHelper.SetLoopInfo(netMic, netSpeaker, paMic, paSpeaker)
        End If
    End Function

    Public Function EventNetstatsHandler(ByVal callNo As Integer, ByVal rtt As Integer, ByVal l_jitter As Integer, ByVal l_losscnt As Integer, ByVal l_losspct As Integer, ByVal l_packets As Integer, ByVal l_delay As Integer, ByVal l_dropped As Integer, ByVal l_ooo As Integer, ByVal r_jitter As Integer, ByVal r_losscnt As Integer, ByVal r_losspct As Integer, ByVal r_packets As Integer, ByVal r_delay As Integer, ByVal r_dropped As Integer, ByVal r_ooo As Integer) As Integer
    End Function

    ''' <summary>
    ''' Only the first character of the key is used, so an empty string throws. The tone is played
    ''' locally for nDTMFInterval and sent to the call as a begin/end pair; the sleep between them
    ''' blocks the calling thread.
    ''' </summary>
    Public Sub DoDTMF(ByVal stKey As String)
        If blUsingIAX Then
            ptrVoIP.IAXC_PlayDTMF_Interval(Convert.ToSByte(stKey(0)), nDTMFInterval)
            ptrVoIP.IAXC_send_dtmf_begin(Convert.ToByte(stKey(0)))
            ' The gap is an eighth of the interval: 1200 gives 150 ms, and 100 gives 12 because
            ' CInt rounds 12.5 to the even number.
            System.Threading.Thread.Sleep(CInt(nDTMFInterval / 8))
            ptrVoIP.IAXC_send_dtmf_end(Convert.ToByte(stKey(0)))
        End If
    End Sub

    Public Sub SetDTMFInterval(ByVal nInterval As Integer)
        nDTMFInterval = nInterval
    End Sub

    ''' <summary>
    ''' Returns the engine's result with the version parts through the ByRef arguments; on failure
    ''' it logs and returns 0.
    ''' </summary>
    Public Function GetVersion(ByRef nMajor As Integer, ByRef nMinor As Integer, ByRef nRevision As Integer, ByRef nBuild As Integer, ByRef nCPU As Integer) As Integer
        Try
            GetVersion = ptrVoIP.IAXC_get_version(nMajor, nMinor, nRevision, nBuild, nCPU)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "GetVersion error: " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Fills the setup form's three device lists from a fresh enumeration and chooses what each
    ''' shows: the stored device if the form accepts it, otherwise the array's default device. With
    ''' no form it only resolves the names. The ByRef parameters carry the same names as the fields
    ''' VoipSetup passes in. When enumeration fails it warns, unregisters and bars operator login,
    ''' then still fills the lists from whatever the arrays hold.
    ''' </summary>
    Private Sub GetDeviceSelection(ByRef stMic As String, ByRef stSpeaker As String, ByRef stRinger As String, ByRef frmSetup As frmVoIPSetup)
        Dim n As Integer
        If Not funGetAudioList(False) Then
            MsgBox("We could not find any audio devices." & vbCrLf & "Please contact customer services.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground)
            S.frmMain.LogEvent("SydaNor", "GetDeviceSelection error: no audio devices available", EventLogEntryType.Error)
            subUnRegisterSite(False)
            If S.InOutWidget IsNot Nothing AndAlso Not fUseContigencyVoIPNumber Then
                S.InOutWidget.OpLoginEnabled = False
            End If
        End If

        ' input devices
        If frmSetup IsNot Nothing Then
            ' Runs to the count inclusive, so the blank slot at the end of the array is passed to
            ' the form too.
            For n = 0 To intInAudioDevices
                frmSetup.SetInAudioDevices(colInAudioDevices(n).Name, colInAudioDevices(n).HostAPI)
            Next
        End If
        If stInAudio <> "" Then
            ' A stored name the form cannot select is forgotten by clearing stInAudio, which makes
            ' the default search below run; without a form the stored name is kept.
            If frmSetup IsNot Nothing AndAlso Not frmSetup.SetDefaultInAudioDevice(stInAudio, stInHostAPI) Then
                stInAudio = ""
            End If
            stMic = stInAudio
        End If
        If stInAudio = "" Then
            ' The first device flagged default wins; if none is flagged, stMic keeps its previous
            ' value.
            For Each oDevice As AudioDevice In colInAudioDevices
                If oDevice.defaultDevice Then
                    If frmSetup IsNot Nothing Then
                        frmSetup.SetDefaultInAudioDevice(oDevice.Name, Convert.ToString(oDevice.HostAPI))
                    End If
                    stMic = oDevice.Name
                    Exit For
                End If
            Next
        End If

        ' output devices
        If frmSetup IsNot Nothing Then
            For n = 0 To intOutAudioDevices
                frmSetup.SetOutAudioDevices(colOutAudioDevices(n).Name, colOutAudioDevices(n).HostAPI)
            Next
        End If
        ' The speaker and ring lists follow the same rule as the mic.
        If stOutAudio <> "" Then
            If frmSetup IsNot Nothing AndAlso Not frmSetup.SetDefaultOutAudioDevice(stOutAudio, stOutHostAPI) Then
                stOutAudio = ""
            End If
            stSpeaker = stOutAudio
        End If
        If stOutAudio = "" Then
            For Each oDevice As AudioDevice In colOutAudioDevices
                If oDevice.defaultDevice Then
                    If frmSetup IsNot Nothing Then
                        frmSetup.SetDefaultOutAudioDevice(oDevice.Name, Convert.ToString(oDevice.HostAPI))
                    End If
                    stSpeaker = oDevice.Name
                    Exit For
                End If
            Next
        End If

        ' ring devices
        If frmSetup IsNot Nothing Then
            For n = 0 To intRingAudioDevices
                frmSetup.SetRingAudioDevices(colRingAudioDevices(n).Name, colRingAudioDevices(n).HostAPI)
            Next
        End If
        If stRingDevice <> "" Then
            If frmSetup IsNot Nothing AndAlso Not frmSetup.SetDefaultRingAudioDevice(stRingDevice, stRingHostAPI) Then
                stRingDevice = ""
            End If
            stRinger = stRingDevice
        End If
        If stRingDevice = "" Then
            For Each oDevice As AudioDevice In colRingAudioDevices
                If oDevice.defaultDevice Then
                    If frmSetup IsNot Nothing Then
                        frmSetup.SetDefaultRingAudioDevice(oDevice.Name, Convert.ToString(oDevice.HostAPI))
                    End If
                    stRinger = oDevice.Name
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the modal audio setup dialog prefilled with devices, volumes and filter settings;
    ''' stMsg goes in its output box, red on white when blWarningFont is set. On Save the device
    ''' names go to the fields and My.Settings, the filter flags are combined into a mask, and only
    ''' if SetAudioDevices succeeds are the filters applied, each flag reported to the page, and
    ''' auto-login started. Any run-time error jumps to the handler, which shows a box and logs the
    ''' error number.
    ''' </summary>
    Public Sub VoipSetup(Optional ByVal stMsg As String = "", Optional ByVal blWarningFont As Boolean = False)
        Dim nFilterFlag As Integer
        On Error GoTo ErrorHandler
        Dim frmSetup As New frmVoIPSetup
        If Not blWarningFont Then
            frmSetup.txtOutput.ForeColor = SystemColors.WindowText
            frmSetup.txtOutput.BackColor = SystemColors.Control
        Else
            frmSetup.txtOutput.ForeColor = Color.Red
            frmSetup.txtOutput.BackColor = Color.White
        End If
        If stMsg.Length > 0 Then
            frmSetup.txtOutput.Text = stMsg
        End If
        GetDeviceSelection(stMic, stSpeaker, stRinger, frmSetup)
        ' Without local filter access these four boxes are disabled; echo and noise reduction stay
        ' available.
        If Not fLocalFilterAccess Then
            frmSetup.chkAGC.Enabled = False
            frmSetup.chkAAGC.Enabled = False
            frmSetup.chkCN.Enabled = False
            frmSetup.chkDereverb.Enabled = False
        End If
        ' A -1 from a device-specific read falls back to the default device, and a second -1
        ' leaves the slider unset. Each read also stores its value in My.Settings.
        Dim nVolume As Integer = GetMicVolume(stMic)
        If nVolume = -1 Then
            nVolume = GetMicVolume("")
        End If
        If nVolume > -1 Then
            frmSetup.SetMicVolume(nVolume)
        End If
        nVolume = GetSpeakerVolume(stSpeaker)
        If nVolume = -1 Then
            nVolume = GetSpeakerVolume("")
        End If
        If nVolume > -1 Then
            frmSetup.SetSpeakerVolume(nVolume)
        End If
        nVolume = GetRingerVolume(stRinger)
        If nVolume = -1 Then
            nVolume = GetRingerVolume("")
        End If
        If nVolume > -1 Then
            frmSetup.SetRingerVolume(nVolume)
        End If
        If S.frmMain.IsVistaOrHigher() Then
            frmSetup.lblMasterVolume.Enabled = True
            frmSetup.tbMasterVolume.Enabled = True
            frmSetup.setMasterVolume(GetMasterVolume(""))
        Else
            frmSetup.lblMasterVolume.Enabled = False
            frmSetup.tbMasterVolume.Enabled = False
        End If
        frmSetup.SetAAGC(CShort(intAAGC))
        frmSetup.SetAGC(CShort(intAGC))
        frmSetup.SetCN(CShort(intCN))
        frmSetup.SetEC(CShort(intEchoCancel))
        frmSetup.SetNC(CShort(intNoiseReduction))
        frmSetup.SetDereverb(CShort(intDereverb))
        ' When the OS version string contains "10.", the echo and noise boxes are unchecked and
        ' locked before the dialog opens.
        If InStr(My.Computer.Info.OSVersion, "10.") > 0 Then
            frmSetup.chkEC.Enabled = False
            frmSetup.chkEC.CheckState = CheckState.Unchecked
            frmSetup.chkNC.Enabled = False
            frmSetup.chkNC.CheckState = CheckState.Unchecked
        End If
        frmSetup.blAudioDeviceError = fAudioDeviceError
        frmSetup.ShowDialog()
        ' Turning VoIP off in the dialog unregisters even when the dialog is then closed without
        ' saving.
        If frmSetup.blTurnOffVoip Then
            subUnRegisterSite(False)
        End If
        If Not frmSetup.blSave Then
            Exit Sub
        End If
        stInAudio = frmSetup.GetInAudioDevice(stInHostAPI)
        stOutAudio = frmSetup.GetOutAudioDevice(stOutHostAPI)
        stRingDevice = frmSetup.GetRingAudioDevice(stRingHostAPI)
        stSpeaker = stOutAudio
        stMic = stInAudio
        stRinger = stRingDevice
        intAGC = frmSetup.GetAGC()
        intNoiseReduction = frmSetup.GetNC()
        intEchoCancel = frmSetup.GetEC()
        intAAGC = frmSetup.GetAAGC()
        intCN = frmSetup.GetCN()
        intDereverb = frmSetup.GetDereverb()
        My.Settings.MicDevice = stInAudio
        My.Settings.SpeakerDevice = stOutAudio
        My.Settings.RingerDevice = stRingDevice
        ' The mask is built with Or; AGC, echo and CN on give 2 Or 4 Or 16 = 22.
        If intAGC = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_AGC
        If intNoiseReduction = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_DENOISE
        If intEchoCancel = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_ECHO
        If intAAGC = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_AAGC
        If intCN = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_CN
        If intDereverb = 1 Then nFilterFlag = nFilterFlag Or IAXC_FILTER_DEREVERB
        ' On device failure the filters are neither applied nor reported, and
        ' InitialAudioSetupSuccess keeps its previous value.
        If Not SetAudioDevices(stInAudio, stOutAudio, stRingDevice, stInHostAPI, stOutHostAPI, stRingHostAPI) Then
            Exit Sub
        End If
        ptrVoIP.IAXC_set_filters(nFilterFlag)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intAGC), "agc", "", "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intNoiseReduction), "nc", "", "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intEchoCancel), "ec", "", "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intAAGC), "aagc", "", "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intCN), "cn", "", "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", CStr(intDereverb), "dereverb", "", "", "", True)
        InitialAudioSetupSuccess = True
        If S.InOutWidget Is Nothing Then
            Exit Sub
        End If
        S.frmMain.LogEvent("SydaNor", "DoAutoLogin voipsetup", EventLogEntryType.Information)
        S.InOutWidget.DoAutoLogin()
        Exit Sub
' Reached from any failing step above, including the engine calls, so an error midway leaves the
' earlier fields and settings already updated.
ErrorHandler:
        MsgBox("Application error occured, " & vbCrLf & "if the issue persists please check your Eventlog" & vbCrLf & "for more details and if needed, contact your helpdesk", MsgBoxStyle.SystemModal)
        S.frmMain.LogEvent("SydaNor", "error  in VoipSetup " & CStr(Err.Number) & ": " & Err.Description, EventLogEntryType.Error)
    End Sub

    ''' <summary>
    ''' Appends the device to each array whose capability bit it carries, so a device that records
    ''' and plays goes into two arrays. The count is raised first, the array resized to count + 1
    ''' with Preserve, and the device written at count - 1, so one blank slot always stays at the
    ''' end: after two input devices the array has three entries, 0 and 1 filled. funGetAudioList
    ''' resets the counts and arrays before each enumeration.
    ''' </summary>
    Public Sub SetAudioDeviceOption(ByVal dev As iaxc_audio_device)
        If (dev.capabilities And IAXC_AD_RING) = IAXC_AD_RING Then
            intRingAudioDevices += 1
            ReDim Preserve colRingAudioDevices(intRingAudioDevices)
            colRingAudioDevices(intRingAudioDevices - 1).Name = dev.name
            colRingAudioDevices(intRingAudioDevices - 1).devID = dev.devID
            colRingAudioDevices(intRingAudioDevices - 1).ID = intRingAudioDevices
            colRingAudioDevices(intRingAudioDevices - 1).HostAPI = dev.hostAPI
            If (dev.capabilities And IAXC_AD_RING_DEFAULT) = IAXC_AD_RING_DEFAULT Then
                colRingAudioDevices(intRingAudioDevices - 1).defaultDevice = True
            End If
        End If
        If (dev.capabilities And IAXC_AD_INPUT) = IAXC_AD_INPUT Then
            intInAudioDevices += 1
            ReDim Preserve colInAudioDevices(intInAudioDevices)
            colInAudioDevices(intInAudioDevices - 1).Name = dev.name
            colInAudioDevices(intInAudioDevices - 1).devID = dev.devID
            colInAudioDevices(intInAudioDevices - 1).ID = intInAudioDevices
            colInAudioDevices(intInAudioDevices - 1).HostAPI = dev.hostAPI
            If (dev.capabilities And IAXC_AD_INPUT_DEFAULT) = IAXC_AD_INPUT_DEFAULT Then
                colInAudioDevices(intInAudioDevices - 1).defaultDevice = True
            End If
        End If
        If (dev.capabilities And IAXC_AD_OUTPUT) = IAXC_AD_OUTPUT Then
            intOutAudioDevices += 1
            ReDim Preserve colOutAudioDevices(intOutAudioDevices)
            colOutAudioDevices(intOutAudioDevices - 1).Name = dev.name
            colOutAudioDevices(intOutAudioDevices - 1).devID = dev.devID
            colOutAudioDevices(intOutAudioDevices - 1).ID = intOutAudioDevices
            colOutAudioDevices(intOutAudioDevices - 1).HostAPI = dev.hostAPI
            If (dev.capabilities And IAXC_AD_OUTPUT_DEFAULT) = IAXC_AD_OUTPUT_DEFAULT Then
                colOutAudioDevices(intOutAudioDevices - 1).defaultDevice = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Engine input buffer length; 0 when IAX is not in use or the call throws.
    ''' </summary>
    Public Function funMicBufferDelay() As Integer
        Try
            If blUsingIAX Then
                funMicBufferDelay = ptrVoIP.IAXC_input_buffer_len()
            End If
        Catch ex As Exception
            funMicBufferDelay = 0
        End Try
    End Function

    ''' <summary>
    ''' Engine output buffer length, with the same 0 fallbacks as funMicBufferDelay.
    ''' </summary>
    Public Function funSpeakerBufferDelay() As Integer
        Try
            If blUsingIAX Then
                funSpeakerBufferDelay = ptrVoIP.IAXC_output_buffer_len()
            End If
        Catch ex As Exception
            funSpeakerBufferDelay = 0
        End Try
    End Function

    ''' <summary>
    ''' A positive interval makes every ACKed registration start a poke with it; 0 or less turns
    ''' pokes off and keeps the old interval.
    ''' </summary>
    Public Sub SetPokeInterval(ByVal PokeInterval As Integer)
        If PokeInterval > 0 Then
            fUsePoke = True
            intPokeInterval = PokeInterval
        Else
            fUsePoke = False
        End If
    End Sub

    Public Sub StopProcessingThread()
        ptrVoIP.IAXC_stop_processing_thread()
    End Sub

    ''' <summary>
    ''' Opens a panel per host API of the speaker or ring device: "0" runs the system sound control
    ''' panel through rundll32, "1" asks the engine for its own panel, and both can open. Errors are
    ''' ignored.
    ''' </summary>
    Public Sub ShowControlPanel()
        On Error Resume Next
        If stOutHostAPI = "0" Or stRingHostAPI = "0" Then
            Shell("rundll32 shell32,Control_RunDLL mmsys.cpl,,2", AppWinStyle.NormalFocus, False, -1)
        End If
        If stOutHostAPI = "1" Or stRingHostAPI = "1" Then
            ptrVoIP.IAXC_show_control_panel(0)
        End If
    End Sub

    ''' <summary>
    ''' Encrypt = 1 appends " *" to the main window title on every call, so two calls give " * *".
    ''' The value goes to the engine either way.
    ''' </summary>
    Public Sub SetEncrypt(ByVal Encrypt As Integer)
        If Encrypt = 1 Then
            S.frmMain.Text = S.frmMain.Text & " *"
        End If
        ptrVoIP.IAXC_set_encryption(Encrypt)
    End Sub

    ''' <summary>
    ''' Reapplies the last devices; if an unregister is pending, a successful SetAudioDevices also
    ''' restarts registration and auto-login.
    ''' </summary>
    Public Sub ResetAudio()
        SetAudioDevices(CurrentInAudio, CurrentOutAudio, CurrentRingAudio, CurrentInAudioHostAPI, CurrentOutAudioHostAPI, CurrentRingAudioHostAPI)
    End Sub

    ''' <summary>
    ''' Clunk numbers use -1 for True, as CInt(True) gives; any other number means False. For each
    ''' auto-answer type: when disabled, the delay becomes "0" and local change is locked; when
    ''' enabled and locked, the server's delay is used; when enabled and unlocked, the delay saved
    ''' in My.Settings wins. Finally marks the options as set, which lets ring sounds play.
    ''' </summary>
    Public Sub SetOptions(ByVal RingType As String, ByVal OutdialerAutoAnswerTimeout As String, ByVal OutdialerAutoAnswerEnabled As Boolean, ByVal OutdialerAutoAnswerDisabledLocal As Boolean, ByVal nEnableClunck As Integer, ByVal nAllowedEnableClunk As Integer, ByVal IncomingAutoAnswerTimeout As String, ByVal IncomingAutoAnswerEnabled As Boolean, ByVal IncomingAutoAnswerDisabledLocal As Boolean)
        CurrentRingType = RingType
        AllowedEnabledClunk = IIf(nAllowedEnableClunk = -1, True, False)
        EnableClunck = IIf(nEnableClunck = -1, True, False)
        CurrentOutdialerAutoAnswerEnabled = OutdialerAutoAnswerEnabled
        If CurrentOutdialerAutoAnswerEnabled Then
            CurrentOutdialerAutoAnswerLocalChangeDisable = OutdialerAutoAnswerDisabledLocal
            If OutdialerAutoAnswerDisabledLocal Then
                CurrentOutdialerAutoAnswerTimeout = OutdialerAutoAnswerTimeout
            Else
                CurrentOutdialerAutoAnswerTimeout = My.Settings.OutdialerAutoAnswerDelay
            End If
        Else
            CurrentOutdialerAutoAnswerTimeout = "0"
            CurrentOutdialerAutoAnswerLocalChangeDisable = True
        End If
        'ring1|100|False|True|0|True
        CurrentIncomingAutoAnswerEnabled = IncomingAutoAnswerEnabled
        If CurrentIncomingAutoAnswerEnabled Then
            CurrentIncomingAutoAnswerLocalChangeDisable = IncomingAutoAnswerDisabledLocal
            If IncomingAutoAnswerDisabledLocal Then
                CurrentIncomingAutoAnswerTimeout = IncomingAutoAnswerTimeout
            Else
                CurrentIncomingAutoAnswerTimeout = My.Settings.IncomingAutoAnswerDelay
            End If
        Else
            CurrentIncomingAutoAnswerTimeout = "0"
            CurrentIncomingAutoAnswerLocalChangeDisable = True
        End If
        CurrentRingTypeSet = True
    End Sub
    Public fEventDebug As Boolean = False
    ''' <summary>
    ''' The COM engine, created by SetupIAXClient and replaced by ResetIAXClient. Most methods call
    ''' it directly, so they need New to have created it.
    ''' </summary>
    Private ptrVoIP As IAXCLIENTCOMLib.IAXClient

    ''' <summary>
    ''' Does nothing once the main form is marked not to continue, which failures in New and InitIAX
    ''' set.
    ''' </summary>
    Public Sub subSetVoIPDebug(ByVal bSet As Boolean)
        If S.frmMain.DoNotContinue Then
            Exit Sub
        End If

        If bSet Then
            ptrVoIP.IAXC_debug_iax_set(1, "SydaNor")
        Else
            ptrVoIP.IAXC_debug_iax_set(0, "SydaNor")
        End If
    End Sub

    ''' <summary>
    ''' True when New could not create the engine.
    ''' </summary>
    Public SetupFailed As Boolean = False
    ''' <summary>
    ''' Set by the "localfilters" command; when False VoipSetup disables four filter boxes.
    ''' </summary>
    Private fLocalFilterAccess As Boolean = False
    ''' <summary>
    ''' Packs the settings into a keyed Collection and runs InitIAXAsync on a background thread, so
    ''' the caller returns before the engine is set up; the port is stored on the caller's thread
    ''' first. A background thread does not keep the process alive at exit.
    ''' </summary>
    Public Sub InitIAXAsyncSetup(ByVal AGC As Integer, ByVal NoiseReduction As Integer, _
                            ByVal EchoCancel As Integer, ByVal AAGC As Integer, ByVal CN As Integer, _
                            ByVal InAudio As String, ByVal OutAudio As String, _
                            ByVal RingDevice As String, ByVal Dereverb As Integer, _
                            ByVal InHostAPI As String, ByVal OutHostAPI As String, ByVal RingHostAPI As String, ByVal nPortNo As Integer)
        Dim col As New Collection
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAXAsyncSetup start" & vbCrLf, EventLogEntryType.Information)
        End If
        col.Add(AGC, "AGC")
        col.Add(NoiseReduction, "NoiseReduction")
        col.Add(EchoCancel, "EchoCancel")
        col.Add(AAGC, "AAGC")
        col.Add(CN, "CN")
        col.Add(InAudio, "InAudio")
        col.Add(OutAudio, "OutAudio")
        col.Add(RingDevice, "RingDevice")
        col.Add(Dereverb, "Dereverb")
        col.Add(InHostAPI, "InHostAPI")
        col.Add(OutHostAPI, "OutHostAPI")
        col.Add(RingHostAPI, "RingHostAPI")
        nAsteriskPortNo = nPortNo
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: before InitIAXAsync" & vbCrLf, EventLogEntryType.Information)
        End If
        Dim initIAXThread As New System.Threading.Thread(AddressOf InitIAXAsync)
        initIAXThread.IsBackground = True
        initIAXThread.Start(col)
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAXAsyncSetup end" & vbCrLf, EventLogEntryType.Information)
        End If
    End Sub
    ''' <summary>
    ''' Runs on the background thread. Collection items come back as Object and are converted to
    ''' InitIAX's parameter types implicitly. This widget gets "async_result_initIAX" only when
    ''' InitIAX returns True.
    ''' </summary>
    Public Sub InitIAXAsync(ByVal obj As Object)
        Dim col As Collection = obj
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAXAsync start" & vbCrLf, EventLogEntryType.Information)
        End If
        If InitIAX(col.Item("AGC"), col.Item("NoiseReduction"), col.Item("EchoCancel"), col.Item("AAGC"), col.Item("CN"), col.Item("InAudio"), col.Item("OutAudio"), col.Item("RingDevice"), col.Item("Dereverb"), col.Item("InHostAPI"), col.Item("OutHostAPI"), col.Item("RingHostAPI")) Then
            If S.frmMain.EventDebug Then
                S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAXAsync async_result_initIAX sent" & vbCrLf, EventLogEntryType.Information)
            End If
            CommunicationWithServer.subDispatch(P.WidgetID, "async_result_initIAX", "command finished", "", "", "", "", True)
        End If
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAXAsync end" & vbCrLf, EventLogEntryType.Information)
        End If
    End Sub
    ''' <summary>
    ''' Signature of InitIAX, used to run a repeat call on the main form's thread through Invoke.
    ''' </summary>
    Public Delegate Function initIAXInvoker(ByVal AGC As Integer, ByVal NoiseReduction As Integer, _
                            ByVal EchoCancel As Integer, ByVal AAGC As Integer, ByVal CN As Integer, _
                            ByVal InAudio As String, ByVal OutAudio As String, _
                            ByVal RingDevice As String, ByVal Dereverb As Integer, _
                            ByVal InHostAPI As String, ByVal OutHostAPI As String, ByVal RingHostAPI As String) As Boolean
    ''' <summary>
    ''' Sets the engine up once per blInitialised cycle. The device names passed in are replaced by
    ''' those saved in My.Settings and reported to the page first. A first call starts the helper
    ''' threads, stores the filter values and, if IAX is not yet in use, sets the port, initialises
    ''' the engine, applies filters, starts its processing thread, sets the caller id and enumerates
    ''' and selects devices. A later call only clears frmMain.ClickedRefresh on the UI thread,
    ''' invoking itself there when needed, and returns True. Returns False after an initialise
    ''' failure or exception, both of which stop the application.
    ''' </summary>
    Public Function InitIAX(ByVal AGC As Integer, ByVal NoiseReduction As Integer, _
                            ByVal EchoCancel As Integer, ByVal AAGC As Integer, ByVal CN As Integer, _
                            ByVal InAudio As String, ByVal OutAudio As String, _
                            ByVal RingDevice As String, ByVal Dereverb As Integer, _
                            ByVal InHostAPI As String, ByVal OutHostAPI As String, ByVal RingHostAPI As String) As Boolean
        Dim nFilterFlag As Integer
        Dim fCorrectInit As Boolean = False

        InAudio = My.Settings.MicDevice
        OutAudio = My.Settings.SpeakerDevice
        RingDevice = My.Settings.RingerDevice
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_devices_speaker", OutAudio, "", "", "", "", False)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_devices_microphone", InAudio, "", "", "", "", False)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_devices_ring", RingDevice, "", "", "", "", False)
        If S.frmMain.EventDebug Then
            S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAX start" & vbCrLf, EventLogEntryType.Information)
        End If
        stMic = InAudio
        stSpeaker = OutAudio
        stRinger = RingDevice
        ' Set in this process before the engine is initialised below, from
        ' My.Settings.AudioLatency as text.
        System.Environment.SetEnvironmentVariable("PA_MIN_LATENCY_MSEC", Convert.ToString(My.Settings.AudioLatency))

        If blInitialised Then
            If S.frmMain.InvokeRequired Then
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAX invoke" & vbCrLf, EventLogEntryType.Information)
                End If
                S.frmMain.Invoke(New initIAXInvoker(AddressOf InitIAX), New Object() {AGC, NoiseReduction, _
                            EchoCancel, AAGC, CN, InAudio, OutAudio, RingDevice, Dereverb, InHostAPI, OutHostAPI, RingHostAPI})
            Else
                frmMain.ClickedRefresh = False
            End If
            If S.frmMain.EventDebug Then
                S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAX initialised end" & vbCrLf, EventLogEntryType.Information)
            End If
            fCorrectInit = True
        Else
            ' Set before the work, so a second call takes the short branch even if this setup then
            ' fails.
            blInitialised = True

            Try
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "InitIAX info: start helper" & vbCrLf, EventLogEntryType.Information)
                End If
                S.VoipHelper.StartThreads()
                '
                Me.intAGC = AGC
                Me.intNoiseReduction = NoiseReduction
                Me.intEchoCancel = EchoCancel
                Me.intAAGC = AAGC
                Me.intCN = CN
                Me.intDereverb = Dereverb


                ' Guarded by blUsingIAX: after CleanUpIAX has cleared both flags the full engine
                ' setup runs again, while an engine still in use only gets its filter fields
                ' refreshed.
                If Not blUsingIAX Then
                    ' The masks and the site counter restart from zero for the first registration
                    ' round.
                    intRegisteredSites = 0
                    intTotalRegisteredSitesSinceStartup = 0
                    nRegisteredSiteStatus = 0
                    blRegisteringSite = False
                    blUsingIAX = True
                    stInAudio = InAudio
                    stOutAudio = OutAudio
                    stRingDevice = RingDevice
                    stInHostAPI = InHostAPI
                    stOutHostAPI = OutHostAPI
                    stRingHostAPI = RingHostAPI
                    ' turn off debug
                    ptrVoIP.IAXC_debug_iax_set(0, "SydaNor")

                    ' initialise
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "InitIAX info: IAXC_SetEventCallback " & vbCrLf, EventLogEntryType.Information)
                    End If
                    ' The port and event callback are set before IAXC_initialize; a return of -1
                    ' from it stops the application.
                    ptrVoIP.IAXC_set_upd_port(nAsteriskPortNo)
                    ptrVoIP.IAXC_SetEventCallback()
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "InitIAX info: IAXC_initialize start" & vbCrLf, EventLogEntryType.Information)
                    End If
                    If ptrVoIP.IAXC_initialize(1) = -1 Then
                        S.frmMain.DoNotContinue = True
                        S.frmMain.LogEvent("SydaNor", "InitIAX error: error in log entry before this." & vbCrLf, EventLogEntryType.Error)
                        S.frmMain.LoginStuff1.SetError("An error has occurred. Failed to open up the port to the Net." + vbCrLf + vbCrLf +
                          "More information on steps to resolve this issue can be found on our website, under SydaNor configurations -> SydaNor download tab")
                        S.frmMain.StopForever()

                        Exit Function
                    End If


                    ' note only the values below are used all others should be ignored

                    If NoiseReduction = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_DENOISE
                    ' Filters are combined with +, which gives the same mask as Or because each
                    ' flag is added at most once.
                    If AGC = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_AGC
                    If EchoCancel = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_ECHO
                    If AAGC = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_AAGC
                    If CN = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_CN
                    If Dereverb = 1 Then nFilterFlag = nFilterFlag + IAXC_FILTER_DEREVERB

                    ptrVoIP.IAXC_set_filters(nFilterFlag)
                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "InitIAX info: IAXC_start_processing_thread " & vbCrLf, EventLogEntryType.Information)
                    End If
                    ptrVoIP.IAXC_start_processing_thread(0)

                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "InitIAX info: IAXC_set_callerid " & vbCrLf, EventLogEntryType.Information)
                    End If
                    ptrVoIP.IAXC_set_callerid("user", S.frmMain.LoginStuff1.UserName)

                    If S.frmMain.EventDebug Then
                        S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList " & vbCrLf, EventLogEntryType.Information)
                    End If
                    ' With no device list the operator is barred from login unless on the
                    ' contingency number, logged out and told why; InitIAX still returns True
                    ' here.
                    If Not (funGetAudioList(True)) Then
                        MsgBox("We could not find any audio devices." & vbCrLf & "Please contact your helpdesk.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground)
                        S.frmMain.LogEvent("SydaNor", "InitIAX error: no audio devices available", EventLogEntryType.Error)
                        If Not (S.InOutWidget Is Nothing) AndAlso Not fUseContigencyVoIPNumber Then
                            S.InOutWidget.OpLoginEnabled = False
                        End If
                        fDeviceErrorStopAutoLogin = True
                        If Not S.InOutWidget Is Nothing Then
                            CommunicationWithServer.subDispatch(-redirect_to_opinout_widget, "cmdLogOut", "OUT", "", "", "", "", True)
                        End If
                        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "error from IAX: Audio device Error: there was no audio hardware, so user logged out until fixed, to avoid incoming calls", "audio", "", "", "", False)
                        If S.frmMain.EventDebug Then
                            S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList sent iax_error" & vbCrLf, EventLogEntryType.Information)
                        End If
                    Else
                        If S.frmMain.EventDebug Then
                            S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList have list" & vbCrLf, EventLogEntryType.Information)
                        End If
                        ' A device failure takes the same path, naming the missing roles when
                        ' known; if strDeviceErrorList is empty the engine refused the devices,
                        ' and no box is shown.
                        If Not (SetAudioDevices(InAudio, OutAudio, RingDevice, InHostAPI, OutHostAPI, RingHostAPI)) Then
                            If S.frmMain.EventDebug Then
                                S.frmMain.LogEvent("SydaNor", "InitIAX info: SetAudioDevices failed " & vbCrLf, EventLogEntryType.Information)
                            End If
                            If strDeviceErrorList.Length > 0 Then
                                MsgBox("We could not find any audio hardware on this machine for " + strDeviceErrorList + "." + vbCrLf + "Please contact your helpdesk.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground)
                                S.frmMain.LogEvent("SydaNor", "InitIAX error: no audio devices available", EventLogEntryType.Error)
                            End If
                            If Not (S.InOutWidget Is Nothing) AndAlso Not fUseContigencyVoIPNumber Then
                                S.InOutWidget.OpLoginEnabled = False
                            End If
                            fDeviceErrorStopAutoLogin = True
                            If Not S.InOutWidget Is Nothing Then
                                CommunicationWithServer.subDispatch(-redirect_to_opinout_widget, "cmdLogOut", "OUT", "", "", "", "", True)
                            End If
                            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "error from IAX: Audio device Error: missing hardware to handle " + strDeviceErrorList + ", so user logged out until fixed, to avoid incoming calls", "audio", "", "", "", False)
                            If S.frmMain.EventDebug Then
                                S.frmMain.LogEvent("SydaNor", "InitIAX info: SetAudioDevices  iax_error " & vbCrLf, EventLogEntryType.Information)
                            End If
                        Else
                            If S.frmMain.EventDebug Then
                                S.frmMain.LogEvent("SydaNor", "InitIAX info: SetAudioDevices success " & vbCrLf, EventLogEntryType.Information)
                            End If
                            InitialAudioSetupSuccess = True
                        End If
                    End If
                End If
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "InitIAX info: InitIAX end" & vbCrLf, EventLogEntryType.Information)
                End If
                fCorrectInit = True
            Catch ex As Exception
                S.frmMain.DoNotContinue = True
                S.frmMain.LogEvent("SydaNor", "InitIAX error: " + ex.Message + vbCrLf, EventLogEntryType.Error)
                S.frmMain.LoginStuff1.SetError("An error has occurred, try closing the application and retrying. If the problem persists, some of the required system files could be missing or corrupted.  You may need to reinstall some or all of the prerequisite files before reinstalling the application." & vbCrLf & vbCrLf &
                          "More information on steps to resolve this issue can be found on our website, under SydaNor configurations -> SydaNor download tab.")
                S.frmMain.StopForever()

            End Try
        End If
        InitIAX = fCorrectInit

    End Function
    ''' <summary>
    ''' Rebuilds the three device arrays from the engine: counts and arrays are reset to a single
    ''' blank slot, the device count is read, and each device is fetched by index and sorted by
    ''' SetAudioDeviceOption. Returns True when enumeration completes, even with zero devices; False
    ''' only when an engine call throws.
    ''' </summary>
    Public Function funGetAudioList(Optional ByVal fStartup As Boolean = False) As Boolean
        Dim fCorrectInit As Boolean = False
        Try


            Dim devInfo As iaxc_audio_device
            Dim n As Integer
            Dim nDeviceCount As Integer
            Dim nIAXInAudio As Integer = -1
            Dim nIAXOutAudio As Integer = -1
            Dim nIAXRingAudio As Integer = -1
            Dim name As String
            Dim capabilities As Integer
            Dim devID As Integer
            Dim hostAPI As Integer

            intRingAudioDevices = 0
            ReDim colRingAudioDevices(intRingAudioDevices)
            intInAudioDevices = 0
            ReDim colInAudioDevices(intInAudioDevices)
            intOutAudioDevices = 0
            ReDim colOutAudioDevices(intOutAudioDevices)

            Dim strHostAPIName As String = ""
            If S.frmMain.EventDebug Then
                S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList start" & vbCrLf, EventLogEntryType.Information)
            End If
            ptrVoIP.IAXC_AudioDevicesGetSatus(nDeviceCount, nIAXInAudio, nIAXOutAudio, nIAXRingAudio)
            For n = 0 To nDeviceCount - 1

                name = ""
                strHostAPIName = ""
                Dim strGuid As String = ""
                Dim strDevicePath As String = ""
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList get device " & n & vbCrLf, EventLogEntryType.Information)
                End If
                ptrVoIP.IAXC_AudioDevicesGetOne(n, name, capabilities, devID, hostAPI, strHostAPIName, strGuid, strDevicePath)
                If S.frmMain.EventDebug Then
                    S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList get device " & name & ":" & capabilities & ":" & devID & ":" & hostAPI & ":" & strHostAPIName & ":" & strGuid & vbCrLf, EventLogEntryType.Information)
                End If
                devInfo.capabilities = capabilities
                devInfo.devID = devID
                devInfo.name = name
                devInfo.hostAPI = hostAPI
                SetAudioDeviceOption(devInfo)
            Next n
            fCorrectInit = True
            If S.frmMain.EventDebug Then
                S.frmMain.LogEvent("SydaNor", "InitIAX info: funGetAudioList end" & vbCrLf, EventLogEntryType.Information)
            End If

        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "funGetAudioList - getting devices : " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
        funGetAudioList = fCorrectInit
    End Function


    Public Sub SetAudioLoopbackLevel(ByVal level As Integer)
        ' note that actual level changes based on speaker mode
        ptrVoIP.IAXC_set_loopback_level(level)
    End Sub
    ' these calls are overkill because they are called every time a value changes.
    ' the web system should save off state and only do it once per call to OpenVoip.
    Public Sub SetCodec(ByVal preferred As Integer, ByVal formatG723_1 As Boolean, _
                        ByVal formatGSM As Boolean, ByVal formatULAW As Boolean, _
                        ByVal formatALAW As Boolean, ByVal formatG726 As Boolean, _
                        ByVal formatADPCM As Boolean, ByVal formatSLINEAR As Boolean, _
                        ByVal formatLPC10 As Boolean, ByVal formatG729A As Boolean, _
                        ByVal formatSPEEX As Boolean, ByVal formatILBC As Boolean, _
                        ByVal formatMaxAudio As Boolean)
        ' The preferred index maps to one format bit, 0 for G.723.1 up to 10 for iLBC, and any
        ' other index falls back to G.729A; the enabled formats are summed into the allowed mask.
        ' The preferred codec is not added to the mask, so index 1 with only ULAW enabled sends
        ' preferred 2 with mask 4.
        Dim nPreferred As Integer
        Dim nFormats As Integer

        Select Case preferred
            Case 0
                nPreferred = IAXC_FORMAT_G723_1
            Case 1
                nPreferred = IAXC_FORMAT_GSM
            Case 2
                nPreferred = IAXC_FORMAT_ULAW
            Case 3
                nPreferred = IAXC_FORMAT_ALAW
            Case 4
                nPreferred = IAXC_FORMAT_G726
            Case 5
                nPreferred = IAXC_FORMAT_ADPCM
            Case 6
                nPreferred = IAXC_FORMAT_SLINEAR
            Case 7
                nPreferred = IAXC_FORMAT_LPC10
            Case 8
                nPreferred = IAXC_FORMAT_G729A
            Case 9
                nPreferred = IAXC_FORMAT_SPEEX
            Case 10
                nPreferred = IAXC_FORMAT_ILBC
            Case Else
                nPreferred = IAXC_FORMAT_G729A
        End Select
        If (formatG723_1) Then nFormats = nFormats + IAXC_FORMAT_G723_1
        If (formatGSM) Then nFormats = nFormats + IAXC_FORMAT_GSM
        If (formatULAW) Then nFormats = nFormats + IAXC_FORMAT_ULAW
        If (formatALAW) Then nFormats = nFormats + IAXC_FORMAT_ALAW
        If (formatG726) Then nFormats = nFormats + IAXC_FORMAT_G726
        If (formatADPCM) Then nFormats = nFormats + IAXC_FORMAT_ADPCM
        If (formatSLINEAR) Then nFormats = nFormats + IAXC_FORMAT_SLINEAR
        If (formatLPC10) Then nFormats = nFormats + IAXC_FORMAT_LPC10
        If (formatG729A) Then nFormats = nFormats + IAXC_FORMAT_G729A
        If (formatSPEEX) Then nFormats = nFormats + IAXC_FORMAT_SPEEX
        If (formatILBC) Then nFormats = nFormats + IAXC_FORMAT_ILBC

        ptrVoIP.IAXC_set_formats(nPreferred, nFormats)
    End Sub

    ''' <summary>
    ''' Drops the registration list without unregistering and clears the in-use, unregistered and
    ''' initialised flags, leaving the engine running. It sets blStopRegisterationIAX, which makes
    ''' RegisterSite return early until UpdateSiteRegister ends a round and clears it.
    ''' </summary>
    Public Sub CleanUpIAX()
        Try
            If blUsingIAX Then
                subClearRegisterSite()

                blUsingIAX = False
                blUnRegisteredIAX = False
                blStopRegisterationIAX = True
                blInitialised = False
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":stopdown site " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Unregisters every site, marks IAX not in use and stops the engine's processing thread.
    ''' blInitialised stays set, so a later InitIAX takes the short branch, and blUnRegisteredIAX is
    ''' cleared again after subUnRegisterSite set it.
    ''' </summary>
    Public Sub StopIAX()
        Try
            If blUsingIAX Then
                subUnRegisterSite(False)
                blUsingIAX = False
                blUnRegisteredIAX = False
                blStopRegisterationIAX = True

                ptrVoIP.IAXC_stop_processing_thread()
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":stopdown site " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Full teardown used by Shutdown: unregister, clear the in-use and initialised flags, stop the
    ''' processing thread and shut the engine down. Errors are logged, not raised.
    ''' </summary>
    Public Sub ShutDownIAX()
        Try
            If blUsingIAX Then
                subUnRegisterSite(False)
                blUsingIAX = False
                blInitialised = False
                ptrVoIP.IAXC_stop_processing_thread()
                ptrVoIP.IAXC_shutdown()
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":shutdown site " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Counts RegisterSiteRetry calls for the life of this object; nothing here resets it, so from
    ''' the fourth call on every retry logs out instead of registering.
    ''' </summary>
    Private nRegistrationRetries As Integer = 0
    ''' <summary>
    ''' Re-arms blInitialStartup and clears the unregistered flag so RegisterSite runs a full round
    ''' with the last server list; the empty credentials keep the stored ones.
    ''' </summary>
    Public Sub RegisterSiteRetry()
        nRegistrationRetries += 1
        If nRegistrationRetries > 3 Then
            S.frmMain.DoLogout()
            S.frmMain.bForcedClose = False
            S.frmMain.bAlreadyClosing = False
            S.frmMain.LoginStuff1.chkAutoConnect.CheckState = CheckState.Unchecked
            S.frmMain.LoginStuff1.timAutoLogin.Enabled = False
            MsgBox("You have tried 3 times to authenticate with the VoIP Servers" & vbCrLf & "Please wait a few moments before trying again," & vbCrLf & " or contact your helpdesk.", vbCritical + vbSystemModal + vbMsgBoxSetForeground)
        Else


            S.frmMain.bForcedClose = False
            S.frmMain.bAlreadyClosing = False

            blInitialStartup = True
            blUnRegisteredIAX = False
            RegisterSite(stLastListOfServers, stLastListOfServerIPs, nLastListOfServers, "", "")
        End If

    End Sub

    ''' <summary>
    ''' Starts one registration round: shows the progress dialog, disables the main form, resolves
    ''' the credentials, splits the pipe-separated names and IPs, rebuilds Registrations with the
    ''' non-empty pairs in update state, and calls subDoServerRegisteration, which sends the
    ''' requests and starts the 65-second timer. UpdateSiteRegister re-enables the form when the
    ''' round ends. Errors are logged only.
    ''' </summary>
    Public Sub RegisterSite(ByVal SiteNames As String, ByVal IPs As String, ByVal nSites As Integer, Optional ByVal Password As String = "", Optional ByVal UserName As String = "")
        Dim n As Integer
        Dim nNewSite As Integer = 0

        Try
            ' Reset before the blInitialStartup check, so even a call that only reports "0" clears
            ' the reply mask of a round in progress.
            nRegisteredSiteStatus = 0
            ' Only the first call, or a call re-armed by RegisterSiteRetry, registers. Any other
            ' call just reports "0" to the web side and clears the error lists. blInitialStartup
            ' is cleared below, so a repeated request cannot start a second round.
            If blInitialStartup Then
            Else
                CommunicationWithServer.subDispatch(P.WidgetID, "iax_registrationEvent", "0", "", "", "", "", True)
                stErrorSites = ""
                stErrorSiteCodes = ""
                Exit Sub
            End If

            ' Returns before blInitialStartup is cleared, so a later call can still start the
            ' round.
            If blStopRegisterationIAX Then Exit Sub
            ' set up progress dlg
            dlgProgress = New frmVoIPRegistrationProgress
            dlgProgress.txtStatus.Text = "Authenticating with VoIP Servers, this may take several minutes"
            dlgProgress.TopMost = True
            dlgProgress.OK_Button.Enabled = False
            dlgProgress.OK_Button.Visible = False
            dlgProgress.Show()

            S.frmMain.Enabled = False

            ' Stored before the leading pipe is removed, so a replay through RegisterSiteRetry
            ' goes through the same stripping.
            stLastListOfServers = SiteNames
            stLastListOfServerIPs = IPs
            nLastListOfServers = nSites

            blInitialStartup = False
            fFailedLogin = False
            fUnknownUser = False
            fMissingServer = False
            stErrorSites = ""
            stErrorSiteCodes = ""

            ' The first call fills stSuperUser and the second stCurrentUser; both write
            ' stCurrentPassword, and the second call's value is kept.
            S.frmMain.LoginStuff1.GetLoginInfo(stSuperUser, stCurrentPassword, False, False)
            S.frmMain.LoginStuff1.GetLoginInfo(stCurrentUser, stCurrentPassword, True, True)
            ' the header can come back with just the asterisk user name
            If UserName = "" Then
                ' A stored name from an earlier round is kept; the login name is used only when
                ' none is stored.
                If stAsteriskUsername = "" Then
                    stAsteriskUsername = stCurrentUser
                End If
            Else
                stAsteriskUsername = UserName
            End If

            ' the header can come back with just the asterisk password
            If Password = "" Then
                If stAsteriskPassword = "" Then
                    stAsteriskPassword = stCurrentPassword
                End If
            Else
                If stSuperUser = "" Then
                    stAsteriskPassword = Password
                Else
                    stAsteriskPassword = Password
                End If
            End If
            ' IAXC_register in subDoServerRegisteration sends stCurrentPassword, so from here on the
            ' Asterisk password chosen above replaces the login password.
            stCurrentPassword = stAsteriskPassword
            If S.VoipHelper.frmDebug IsNot Nothing Then
                S.VoipHelper.frmDebug.subUpdateText("Registering  " & SiteNames & vbCrLf & "    " & IPs & vbCrLf)
            End If
            ' get the latest list of servers.

            If SiteNames.IndexOf("|") = 0 Then
                ' Only one leading pipe is removed: "|A|B" becomes "A|B" and splits into two
                ' sites.
                SiteNames = SiteNames.Substring(1)
            End If
            If IPs.IndexOf("|") = 0 Then
                IPs = IPs.Substring(1)
            End If

            ' With no names or no IPs the round ends at once: form enabled, dialog closed,
            ' auto-login stopped, and a "No Active servers" event sent with "FALSE" as the
            ' good-server flag.
            If IPs = "" Or SiteNames = "" Then
                S.frmMain.LogEvent("SydaNor", "No active asterisk servers", EventLogEntryType.Error)
                S.frmMain.Enabled = True
                dlgProgress.Close()
                S.frmMain.LoginStuff1.chkAutoConnect.CheckState = CheckState.Unchecked
                S.frmMain.LoginStuff1.timAutoLogin.Enabled = False
                S.frmMain.LoginStuff1.VoIPLoginFailed("There were no active VoIP Servers" & vbCrLf & "to authenticate with." & vbCrLf & vbCrLf & "If this problem persists," & vbCrLf & "please contact customer services")
                CommunicationWithServer.subDispatch(P.WidgetID, "iax_registrationEvent", "No Active servers", "-1", "No active voip servers", "", "FALSE", True)
                Exit Sub
            End If


            Dim stNames() As String = Split(SiteNames, "|")
            Dim stIPs() As String = Split(IPs, "|")


            ' The name count wins over nSites. There must be at least as many IPs as names; a
            ' shorter IP list throws inside the loop below.
            If nSites <> stNames.Length Then
                nSites = stNames.Length
            End If

            '  get the latest list of servers loop list removing exist set state as update

            ReDim Preserve Registrations(nSites - 1)
            ' Valid pairs are packed to the front with SiteID set to their position in the input,
            ' so skipped pairs leave gaps: names "A||C" give entries A with SiteID 0 and C with
            ' SiteID 2. The array is cut to the packed count, and with no valid pair it becomes
            ' empty, so subDoServerRegisteration returns without sending or starting the timer.
            ' intTotalRegisteredSitesSinceStartup ends as the last input index, the base for later
            ' SiteIDs.
            For n = 0 To nSites - 1

                If Not (stIPs(n) = "" Or stNames(n) = "") Then
                    Registrations(nNewSite).IP = stIPs(n)
                    Registrations(nNewSite).SiteName = stNames(n)
                    Registrations(nNewSite).SiteID = n
                    Registrations(nNewSite).LastResult = -999
                    Registrations(nNewSite).RegNumber = 0
                    Registrations(nNewSite).enumState = RegistrationState.update
                    nNewSite += 1
                End If
                intTotalRegisteredSitesSinceStartup = n
            Next n
            ReDim Preserve Registrations(nNewSite - 1)
            dlgProgress.ProgressBar1.MarqueeAnimationSpeed = 30
            ' The user name and the chosen Asterisk password go to this widget as "iax_user"
            ' before any request is sent.
            CommunicationWithServer.subDispatch(P.WidgetID, "iax_user", stCurrentUser, stCurrentPassword, "", "", "", True)
            ' An unregister or stop that happened meanwhile ends the round here, before any
            ' request, with the progress dialog still shown.
            If blUnRegisteredIAX Or blStopRegisterationIAX Then
                Exit Sub
            End If

            ' go through  find list for update and remove
            subDoServerRegisteration(True)
            Exit Sub
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "RegisterSite " + ex.Message + vbCrLf, EventLogEntryType.Error)

        End Try
    End Sub
    ''' <summary>
    ''' Always resets the status text; nCode does not change it.
    ''' </summary>
    Private Sub subUpdateVoIPProgressDlg(Optional ByVal nCode As Integer = -1)
        dlgProgress.txtStatus.Text = "Authenticating with VoIP Servers, this may take several minutes"
    End Sub
    ''' <summary>
    ''' Merges a new server list into Registrations without a new round: every entry is marked
    ''' remove, entries whose name and IP both match become done, unmatched list entries are
    ''' appended in update state with new SiteIDs, removed entries holding a RegNumber are
    ''' unregistered, all removed entries are dropped, and if anything was appended the update
    ''' entries are registered without the timer. A new password is stored and sent to the engine
    ''' first. Registrations must exist; after CleanUpIAX it is Nothing and LBound throws into the
    ''' Catch.
    ''' </summary>
    Public Sub UpdateRegisterSite(ByVal SiteNames As String, ByVal IPs As String, ByVal nSites As Integer, Optional ByVal stAsteriskNewPassword As String = "")
        Dim n As Integer
        Dim fFoundMatch As Boolean() = Nothing
        Dim stNames() As String
        Dim stIPs() As String
        Dim fUpdateRequired As Boolean = False
        Dim nLen As Integer
        Dim nRemoves As Integer = 0
        Dim nArrayPosition As Integer
        Try
            stErrorSites = ""
            stErrorSiteCodes = ""
            fFailedLogin = False
            fUnknownUser = False
            fMissingServer = False
            If stAsteriskNewPassword <> "" Then
                stAsteriskPassword = stAsteriskNewPassword
                ptrVoIP.IAXC_update_password(stAsteriskNewPassword)
            End If
            stLastListOfServers = SiteNames
            stLastListOfServerIPs = IPs
            nLastListOfServers = nSites
            If SiteNames.IndexOf("|") = 0 Then SiteNames = SiteNames.Substring(1)
            If IPs.IndexOf("|") = 0 Then IPs = IPs.Substring(1)
            stNames = Split(SiteNames, "|")
            stIPs = Split(IPs, "|")
            ' One slot more than there are names, so fFoundMatch(n) exists for every name.
            ReDim fFoundMatch(stNames.Length)

            If nSites <> stNames.Length Then
                nSites = stNames.Length
            End If

            ' set all to be removed
            For nArrayPosition = LBound(Registrations) To UBound(Registrations)
                Registrations(nArrayPosition).enumState = RegistrationState.remove
            Next
            nRemoves = 0
            ' keep the unchanged ones, all others are added
            For n = 0 To stNames.Length - 1
                ' go though each one doing the job
                For nArrayPosition = LBound(Registrations) To UBound(Registrations)

                    ' An empty name or IP counts as matched, so it is neither added nor changes an
                    ' entry. New list "A|B" against A with the same IP and B with a new IP keeps A
                    ' as done, leaves the old B marked remove, and appends B with the new IP.
                    If stNames(n) = "" Or stIPs(n) = "" Then
                        fFoundMatch(n) = True
                        Exit For
                    End If

                    If Registrations(nArrayPosition).SiteName = stNames(n) Then

                        If Registrations(nArrayPosition).IP = stIPs(n) Then
                            Registrations(nArrayPosition).enumState = RegistrationState.done
                            fFoundMatch(n) = True
                            ' nothing else to do as no change
                            Exit For
                        Else
                            ' ip has changed so the site is added again and the old entry removed
                            Exit For
                        End If
                    End If
                Next
                ' nRemoves counts additions at this point, the number of slots to grow by; it is
                ' reused for removals below.
                If fFoundMatch(n) = False Then
                    ' site did not find match so add the address
                    nRemoves += 1
                    fUpdateRequired = True
                End If
            Next
            If nRemoves > 0 Then
                nLen = Registrations.Length
                ' Grows by the additions; nLen, the old length, is the first new slot.
                ReDim Preserve Registrations(Registrations.Length - 1 + nRemoves)
                For n = LBound(stNames) To UBound(stNames)
                    If fFoundMatch(n) = False Then


                        intTotalRegisteredSitesSinceStartup += 1
                        ' New SiteIDs continue from the counter: after a first list of three sites
                        ' (last index 2) the next added site gets SiteID 3.
                        Registrations(nLen).SiteID = intTotalRegisteredSitesSinceStartup
                        Registrations(nLen).IP = stIPs(n)
                        Registrations(nLen).SiteName = stNames(n)
                        Registrations(nLen).LastResult = -999
                        Registrations(nLen).enumState = RegistrationState.update
                        nLen += 1

                    End If

                Next n
            End If

            ' and then go through the loop, removing remove and evoking update as required
            Dim newRegistrations(Registrations.Length - 1) As RegistrationDetails
            nRemoves = 0
            nLen = 0
            ' Entries marked remove are left out of the copy, and counted in nRemoves for the final
            ' size. Those that hold a RegNumber are unregistered first.
            For nArrayPosition = LBound(Registrations) To UBound(Registrations)
                If Registrations(nArrayPosition).enumState = RegistrationState.remove Then
                    If Registrations(nArrayPosition).RegNumber > 0 Then
                        ' unregister
                        If S.VoipHelper.frmDebug IsNot Nothing Then

                            S.VoipHelper.frmDebug.subUpdateText("UnRegister with " & Registrations(nArrayPosition).SiteName & ":" & Registrations(nArrayPosition).IP & vbCrLf)
                        End If
                        If fUsePoke Then ptrVoIP.IAXC_stop_poke(Registrations(nArrayPosition).RegNumber)
                        If Registrations(nArrayPosition).RegNumber > -1 And Not (Registrations(nArrayPosition).LastResult = -999) Then
                            ptrVoIP.IAXC_unregister(Registrations(nArrayPosition).RegNumber, 0)
                        End If
                        Registrations(nArrayPosition).RegNumber = 0
                        Registrations(nArrayPosition).LastResult = -999
                    End If
                    nRemoves += 1
                Else
                    newRegistrations(nLen) = Registrations(nArrayPosition)
                    nLen += 1
                End If

            Next
            ' Cut to the kept count: four entries with one removed leave indexes 0 to 2.
            ReDim Preserve newRegistrations(Registrations.Length - 1 - nRemoves)
            Registrations = newRegistrations


            ' change server list
            If fUpdateRequired Then
                If S.VoipHelper.frmDebug IsNot Nothing Then
                    S.VoipHelper.frmDebug.subUpdateText("Updating servers  " & SiteNames & vbCrLf & "    " & IPs & vbCrLf)
                End If

            End If
            S.frmMain.LogEvent("SydaNor", "UpdateRegisterSite server list updated: " + SiteNames + ":" + IPs, EventLogEntryType.Information)
            If fUpdateRequired Then
                For nArrayPosition = LBound(Registrations) To UBound(Registrations)
                    If Registrations(nArrayPosition).enumState = RegistrationState.update Then
                        intRegisteredSites = nArrayPosition
                        Exit For
                    End If
                Next
                ' subDoServerRegisteration stops any running timer before sending and, with False,
                ' does not restart it, so this round ends only through replies.
                subDoServerRegisteration(False)
            Else
                ' change server list

                If S.VoipHelper.frmDebug IsNot Nothing Then
                    S.VoipHelper.frmDebug.subUpdateText("server list updated: " & vbCrLf & SiteNames & vbCrLf & IPs & vbCrLf)
                End If

            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "UpdateRegisterSite " + ex.Message + vbCrLf, EventLogEntryType.Error)

        End Try

    End Sub
    ''' <summary>
    ''' Sends IAXC_register for every update entry, 100 ms apart, with the Asterisk user name in
    ''' lower case and stCurrentPassword, and records each entry's bit in intRegisteredSites. With
    ''' blUseTimer the 65-second timer starts; when it fires, UpdateSiteRegister(-1, 99) closes the
    ''' round for sites that have not answered. An entry with a Nothing name or IP stops the loop
    ''' for it and all later entries.
    ''' </summary>
    Private Sub subDoServerRegisteration(Optional ByVal blUseTimer As Boolean = True)
        Dim n As Integer
        Try
            ' Stopped first, so a round started while an earlier one is pending gets a full 65
            ' seconds.
            timRegisterationTimer.Stop()
            If UBound(Registrations) - LBound(Registrations) < 0 Then
                Exit Sub
            End If
            For n = LBound(Registrations) To UBound(Registrations)
                If Registrations(n).enumState = RegistrationState.update Then
                    ' intRegisteredSites is a bit mask of array positions that still owe a reply;
                    ' UpdateSiteRegister sets the same bit in nRegisteredSiteStatus as replies arrive, and
                    ' finishes the round when the two masks are equal. With pending entries at
                    ' positions 0, 1 and 2 the mask is 1 + 2 + 4 = 7. VB masks an Integer shift
                    ' count to its low five bits, so only positions 0 to 31 get distinct bits. The
                    ' bit is set before the Nothing checks below.
                    intRegisteredSites = intRegisteredSites Or (1 << n)
                    If Registrations(n).SiteName Is Nothing Then Exit For
                    If Registrations(n).IP Is Nothing Then Exit For
                    If S.VoipHelper.frmDebug IsNot Nothing Then
                        S.VoipHelper.frmDebug.subUpdateText("Registering site: " & Registrations(n).SiteName & " at " & Registrations(n).IP & vbCrLf)
                    End If
                    blRegisteringSite = True
                    ' added as there is output for the widget as well
                    If S.ConnectionWidget.blDoInitialTraceRt Then S.ConnectionWidget.DoTraceRoute(Registrations(n).IP, 300)
                    stLastRegisteredSite = Registrations(n).IP
                    subUpdateVoIPProgressDlg(-1)
                    S.frmMain.LogEvent("SydaNor", "Register user:" & stAsteriskUsername.ToLower, EventLogEntryType.Error)
                    ptrVoIP.IAXC_register(stAsteriskUsername.ToLower, stCurrentPassword, Registrations(n).IP)
                    ' Sleeps 100 ms on the calling thread between requests.
                    System.Threading.Thread.Sleep(100)
                End If

            Next n

            If blUseTimer Then
                timRegisterationTimer.Interval = 65000
                timRegisterationTimer.Enabled = True
                timRegisterationTimer.Start()
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subDoServerRegisteration " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Linear search for the first entry with that SiteID; -1 when none matches or there is no
    ''' list. UpdateSiteRegister calls it with the reply id minus one.
    ''' </summary>
    Public Function funFindRegistration(ByVal nRegNum As Integer) As Integer
        Dim n As Integer

        If Registrations Is Nothing Then
            funFindRegistration = -1
            Exit Function
        End If
        funFindRegistration = -1
        For n = LBound(Registrations) To UBound(Registrations)
            If Registrations(n).SiteID = nRegNum Then
                funFindRegistration = n
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Finds the first entry whose RegNumber already equals the reply id, so that id has replied
    ''' before; -1 otherwise. It does not check for Nothing and is only called after
    ''' funFindRegistration found an entry.
    ''' </summary>
    Public Function funIsRenewalRegistration(ByVal nRegNum As Integer) As Integer
        Dim n As Integer

        funIsRenewalRegistration = -1
        For n = LBound(Registrations) To UBound(Registrations)
            If Registrations(n).RegNumber = nRegNum Then
                funIsRenewalRegistration = n
                Exit For
            End If
        Next
    End Function
    Public Function GetSiteRegisterationStatus() As Boolean
        ' returns true if at least one site shows registered
        ' used by the other widgets which are run on a timer
        Dim nReg As Integer
        GetSiteRegisterationStatus = False
        If S.VoIPPhone.blUsingIAX = False Then
            GetSiteRegisterationStatus = True
            Exit Function
        End If
        If Registrations Is Nothing Then
            GetSiteRegisterationStatus = True
            Exit Function
        End If
        For nReg = LBound(Registrations) To UBound(Registrations)
            If (Registrations(nReg).RegNumber <> 0) AndAlso (Registrations(nReg).LastResult <> -999) AndAlso (Registrations(nReg).LastResult <> 0) Then
                ' A site counts only when its last reply was an ACK less than 65 seconds ago by
                ' UTC: renewed 64 seconds ago counts, 65 does not. It is also true when IAX is off
                ' or there is no list.
                If (Registrations(nReg).LastResult = IAXC_REGISTRATION_REPLY_ACK) AndAlso (DateDiff(DateInterval.Second, Registrations(nReg).LastRenewed, Date.UtcNow) < 65) Then
                    GetSiteRegisterationStatus = True
                    Exit Function
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Comma-led lists built during a round, each site entry as ",name(error|server|request)" with
    ''' the matching ",code text" in the second list; sent with the registration event at round end
    ''' and then cleared.
    ''' </summary>
    Dim stErrorSites, stErrorSiteCodes As String
    Public stCurrentUser As String
    Private stCurrentPassword As String
    Public stSuperUser As String
    ''' <summary>
    ''' Handles one registration reply, or the pair (-1, 99) sent by the registration timer to close
    ''' a round. A first reply for a known site during a round records the result, sets that site's
    ''' bit in nRegisteredSiteStatus and starts pokes on ACK, while failures set fFailedLogin,
    ''' fUnknownUser or fMissingServer and add to the error lists. When the reply mask equals
    ''' intRegisteredSites, or the timer fired, the round ends and the result is sent as
    ''' "iax_registrationEvent". Replies outside a round only update their entry, or reset it while
    ''' unregistering. Returns 0, or -1 after a logged exception.
    ''' </summary>
    Public Function UpdateSiteRegister(ByVal Registration_id As Integer, ByVal Registration_reply As Integer) As Integer
        Try
            Dim stError As String = ""
            Dim stRet As String
            Dim stServer As String = ""
            Dim stRequestSite As String = ""
            Dim n As Integer
            Dim nRenewal As Integer
            Select Case Registration_reply
                Case IAXC_REGISTRATION_REPLY_TIMEOUT
                    stRet = "server unavailable"
                Case IAXC_REGISTRATION_REPLY_ACK
                    stRet = "ok"
                Case IAXC_REGISTRATION_REPLY_REJ
                    stRet = "login failed"
                Case Else
                    stRet = "unknown:" & Registration_reply
            End Select
            ' Every entry still in update state is listed as an unknown server with code text
            ' "unknown:99", since 99 falls in Case Else.
            If Registration_id = -1 And Registration_reply = 99 Then
                ' registration timed out, mark the pending sites
                stErrorSites = ""
                stErrorSiteCodes = ""
                For n = LBound(Registrations) To UBound(Registrations)
                    If Registrations(n).enumState = RegistrationState.update Then
                        SyncLock updateLock
                            stError = "unknown server:" & Registrations(n).IP
                            stErrorSites = stErrorSites & "," & Registrations(n).SiteName & "(" & stError & "|" & stServer & "|" & stRequestSite & ")"
                            stErrorSiteCodes = stErrorSiteCodes & "," & stRet
                            fMissingServer = True
                        End SyncLock
                    End If
                Next n
            End If
            ' Reply ids are one more than SiteIDs, so reply 3 matches SiteID 2. If that entry
            ' already holds this id as RegNumber, the reply is a renewal.
            n = funFindRegistration(Registration_id - 1)
            If n > -1 Then
                nRenewal = funIsRenewalRegistration(Registration_id) ' always -1 if not a renewal or a ptr to it
            Else
                nRenewal = -1
            End If
            ' And binds tighter than Or, so this reads: (round in progress and known site and not
            ' a renewal) or the timer pair.
            If (intRegisteredSites > 0) And (n > -1) And nRenewal <= -1 Or (Registration_id = -1 And Registration_reply = 99) Then
                ' -1 is for a timed out peer, used to create and 99 as reply for no registration peers
                ' only updates real ptrs
                If (Registration_id = -1 And Registration_reply = 99) = False Then
                    ' Only a real reply updates the entry; the timer pair skips to the log line
                    ' below.
                    Registrations(n).LastRenewed = Date.UtcNow
                    Registrations(n).LastResult = Registration_reply
                    Registrations(n).RegNumber = Registration_id
                    Registrations(n).enumState = RegistrationState.done
                    subUpdateVoIPProgressDlg(Registration_reply)
                    dlgProgress.Update()
                    If Registration_reply = IAXC_REGISTRATION_REPLY_ACK Then
                        ' ok

                        fAtLeastOneSeverIsGood = True
                        If fUsePoke Then ptrVoIP.IAXC_start_poke(Registration_id, stLastRegisteredSite, S.frmMain.LoginStuff1.UserName, intPokeInterval)
                    Else
                        If Registration_reply = IAXC_REGISTRATION_REPLY_REJ Then
                            ' the data does not change with subsequent events
                            ptrVoIP.IAXC_get_last_reg_md5_data(stError, stServer, stRequestSite)
                            ' Empty error text from the engine is treated as an unknown user; any
                            ' text marks a failed login and is kept for the error list.
                            If stError = "" Then
                                fUnknownUser = True
                                stError = "unknown user"

                            Else
                                ' unknown login error
                                fFailedLogin = True
                            End If

                        Else
                            ' unknown server timed out
                            fMissingServer = True
                            stError = "unknown server:" & Registrations(n).IP

                            ' A timed-out reply overwrites the result just stored above with
                            ' -999, so the site never counts as registered in
                            ' GetSiteRegisterationStatus, although RegNumber keeps the id. If an
                            ' unregister or a stop is under way the function returns here, before
                            ' the error is recorded and before this position's bit is set below.
                            Registrations(n).LastResult = -999


                            If blUnRegisteredIAX Or blStopRegisterationIAX Then Exit Function
                        End If
                        SyncLock updateLock
                            stErrorSites = stErrorSites & "," & Registrations(n).SiteName & "(" & stError & "|" & stServer & "|" & stRequestSite & ")"
                            stErrorSiteCodes = stErrorSiteCodes & "," & stRet
                        End SyncLock
                    End If

                    If S.VoipHelper.frmDebug IsNot Nothing Then
                        S.VoipHelper.frmDebug.subUpdateText("Registered response: " & Registrations(n).SiteName & " with id:" & Convert.ToString(Registration_id) & " and reply:" & stRet & vbCrLf)
                    End If

                Else
                    ' The timer pair logs the lists collected above.
                    S.frmMain.LogEvent("SydaNor", "VoIP timeout error" & vbCrLf & stErrorSites & vbCrLf & stErrorSiteCodes, EventLogEntryType.Error)
                End If
                ' For the timer pair n is -1, since every SiteID is 0 or more, so no bit is set
                ' and the round ends through the timer test below.
                If n > -1 Then nRegisteredSiteStatus = nRegisteredSiteStatus Or (1 << n)
                ' With a pending mask of 7 and replies from positions 0 and 2 the status is 5; the
                ' reply from position 1 makes it 7 and ends the round.
                If (intRegisteredSites = nRegisteredSiteStatus) Or (Registration_id = -1 And Registration_reply = 99) Then
                    blRegisteringSite = False
                    timRegisterationTimer.Stop()
                    stError = ""
                    ' The web side receives "0" when there were no errors.
                    If stErrorSites = "" Then stErrorSites = "0"
                    ' send the updates

                    If fFailedLogin Then
                        ' The first flag set among fFailedLogin, fUnknownUser and fMissingServer
                        ' picks the message. Only when no server answered ACK does it end the
                        ' login attempt: form enabled, dialog closed, auto-login stopped and a
                        ' failure shown; otherwise it is only logged and sent.
                        If fAtLeastOneSeverIsGood = False Then
                            ' Cleared so the next RegisterSite takes the login password again.
                            stAsteriskPassword = ""
                            S.frmMain.Enabled = True
                            dlgProgress.Close()
                            S.frmMain.LoginStuff1.chkAutoConnect.CheckState = CheckState.Unchecked
                            S.frmMain.LoginStuff1.timAutoLogin.Enabled = False
                            S.frmMain.LoginStuff1.VoIPLoginFailed("Your VoIP Phone failed to authenticate" & vbCrLf & "with some of the network," & vbCrLf & "you may not be able to take calls correctly." & vbCrLf & vbCrLf & "If this problem persists," & vbCrLf & "please contact customer services")
                            stError = "Authenication error"
                        End If
                        S.frmMain.LogEvent("SydaNor", "VoIP Authenication error" & vbCrLf & stErrorSites & vbCrLf & stErrorSiteCodes, EventLogEntryType.Error)
                    ElseIf fUnknownUser Then
                        If fAtLeastOneSeverIsGood = False Then
                            S.frmMain.Enabled = True
                            dlgProgress.Close()
                            S.frmMain.LoginStuff1.chkAutoConnect.CheckState = CheckState.Unchecked
                            S.frmMain.LoginStuff1.timAutoLogin.Enabled = False
                            S.frmMain.LoginStuff1.VoIPLoginFailed("Failed to authenticate successfully," & vbCrLf & "please wait 5-10 minutes and try again." & vbCrLf & vbCrLf & "If the problem persists," & vbCrLf & "please contact customer services.")
                            stError = "Unknown User"
                        End If
                        S.frmMain.LogEvent("SydaNor", "VoIP Unknown User error" & vbCrLf & stErrorSites & vbCrLf & stErrorSiteCodes, EventLogEntryType.Error)
                    ElseIf fMissingServer Then
                        If fAtLeastOneSeverIsGood = False Then
                            S.frmMain.Enabled = True
                            dlgProgress.Close()
                            S.frmMain.LoginStuff1.chkAutoConnect.CheckState = CheckState.Unchecked
                            S.frmMain.LoginStuff1.timAutoLogin.Enabled = False
                            S.frmMain.LoginStuff1.VoIPLoginFailed("Your VoIP Service is currently unavailable," & vbCrLf & "please retry signing in. " & vbCrLf & vbCrLf & "If the problem persists, " & vbCrLf & "check the local network " & vbCrLf & "and contact your support desk.")
                            stError = "No Servers available"
                            ' Also unregisters and runs CleanUpIAX, which drops Registrations and
                            ' sets blStopRegisterationIAX; that flag is cleared again a few steps
                            ' below when the round closes.
                            subUnRegisterSite(False)
                            CleanUpIAX()
                        End If
                        S.frmMain.LogEvent("SydaNor", "VoIP Server error" & vbCrLf & stErrorSites & vbCrLf & stErrorSiteCodes, EventLogEntryType.Error)
                    End If
                    ' With at least one good server the form is re-enabled and auto-login starts,
                    ' whatever failures were also seen.
                    If fAtLeastOneSeverIsGood Then
                        S.frmMain.Enabled = True
                        S.frmMain.LogEvent("SydaNor", "DoAutoLogin finished with at least one voip server", EventLogEntryType.Information)
                        If Not S.InOutWidget Is Nothing Then
                            S.InOutWidget.DoAutoLogin()
                        End If
                        dlgProgress.Close()
                    End If
                    dlgProgress.ProgressBar1.MarqueeAnimationSpeed = 0
                    dlgProgress.OK_Button.Enabled = True
                    dlgProgress.OK_Button.Visible = True
                    dlgProgress.OK_Button.Text = "Retry"
                    ' The fourth value of the event is "md5" only after a failed login.
                    Dim stRequestWhat = ""
                    If fFailedLogin Then
                        stRequestWhat = "md5"
                    End If
                    ' Sends the site errors, code texts, error summary, request and the
                    ' good-server flag as text.
                    CommunicationWithServer.subDispatch(P.WidgetID, "iax_registrationEvent", stErrorSites, stErrorSiteCodes, stError, stRequestWhat, CStr(fAtLeastOneSeverIsGood), True)
                    stErrorSites = ""
                    stErrorSiteCodes = ""

                    UpdateSiteRegister = 0

                    ' Both flags are cleared so the next RegisterSite and UpdateSiteRegister calls
                    ' run normally.
                    blUnRegisteredIAX = False
                    blStopRegisterationIAX = False
                Else
                    If blUnRegisteredIAX Or blStopRegisterationIAX Then Exit Function
                End If
            ElseIf (Registration_reply = IAXC_REGISTRATION_REPLY_ACK) And (bUnregistering) Then
                'Handle unregistration.
                ' just has run into logout and then login again
                If n > -1 Then
                    ' While unregistering, an ACK outside a round resets its entry to -999, which
                    ' subAllUnregistered counts as unregistered.
                    Registrations(n).RegNumber = 0
                    Registrations(n).LastResult = -999
                    Registrations(n).LastRenewed = Date.UtcNow
                End If

            Else
                ' just update the result in the table
                If n > -1 Then
                    ' Renewals and late replies only refresh LastResult and LastRenewed, which
                    ' GetSiteRegisterationStatus reads.
                    Registrations(n).LastResult = Registration_reply
                    Registrations(n).LastRenewed = Date.UtcNow
                End If

            End If
            Return 0
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":UpdateSiteRegister " + ex.Message + vbCrLf, EventLogEntryType.Error)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Does nothing before the engine exists. The menu text offers the opposite of the current
    ''' setting, and the engine gets 1 or 0.
    ''' </summary>
    Public Sub SetLocalJitterBuffer(ByVal fUseBuffer As Boolean)
        ' set up the jitter buffer true then use it
        Try
            If ptrVoIP Is Nothing Then Return
            S.VoipHelper.subEnableLocalJBControls(fUseBuffer)
            If fUseBuffer = False Then
                S.ConnectionWidget.LocalJitterBufferToolStripMenuItem.Text = "Local Jitter Buffer - Enable"
                ptrVoIP.IAXC_jitter_iax_set(0)
            Else
                S.ConnectionWidget.LocalJitterBufferToolStripMenuItem.Text = "Local Jitter Buffer - Disable"
                ptrVoIP.IAXC_jitter_iax_set(1)
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":SetLocalJitterBuffer " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    Public Sub SetLocalJitterBufferMenuItems()
        If My.Settings.UseLocalJitterBuffer = False Then
            S.ConnectionWidget.LocalJitterBufferEnabledToolStripMenuItem.Text = "Local Jitter Buffer - Enable"
            S.ConnectionWidget.LocalJitterBufferToolStripMenuItem.Text = "Local Jitter Buffer - Enable"
        Else
            S.ConnectionWidget.LocalJitterBufferEnabledToolStripMenuItem.Text = "Local Jitter Buffer - Disable"
            S.ConnectionWidget.LocalJitterBufferToolStripMenuItem.Text = "Local Jitter Buffer - Disable"
        End If

    End Sub
    ''' <summary>
    ''' Flips the setting, then updates both menu texts and the engine from the new value.
    ''' </summary>
    Public Sub ToggleLocalJitterBuffer()
        Try
            If My.Settings.UseLocalJitterBuffer = True Then
                My.Settings.UseLocalJitterBuffer = False
            Else
                My.Settings.UseLocalJitterBuffer = True
            End If
            SetLocalJitterBufferMenuItems()
            SetLocalJitterBuffer(My.Settings.UseLocalJitterBuffer)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":ToggleLocalJitterBuffer " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the volume through Sound1's newer or older interface by OS, stores it in My.Settings
    ''' even when it is -1, and returns it; VoipSetup treats -1 as not found.
    ''' </summary>
    Public Function GetMicVolume(ByVal stdevice As String) As Integer
        If S.frmMain.IsVistaOrHigher() Then
            Dim retVol As Integer = Sound1.Get7Volume(stdevice, True)
            My.Settings.MicVolume = retVol
            Return retVol
        Else
            Dim retVol As Integer = Sound1.GetVolume(stdevice, True)
            My.Settings.MicVolume = retVol
            Return retVol
        End If
    End Function

    ''' <summary>
    ''' Makes the same read as GetSpeakerVolume; only the setting written differs.
    ''' </summary>
    Public Function GetRingerVolume(ByVal stdevice As String) As Integer
        If S.frmMain.IsVistaOrHigher() Then
            Dim retVol As Integer = Sound1.Get7Volume(stdevice, False)
            My.Settings.RingerVolume = retVol
            Return retVol
        Else
            Dim retVol As Integer = Sound1.GetVolume(stdevice, False)
            My.Settings.RingerVolume = retVol
            Return retVol
        End If
    End Function

    ''' <summary>
    ''' Same pattern as GetMicVolume for the output side.
    ''' </summary>
    Public Function GetSpeakerVolume(ByVal stdevice As String) As Integer
        If S.frmMain.IsVistaOrHigher() Then
            Dim retVol As Integer = Sound1.Get7Volume(stdevice, False)
            My.Settings.SpeakerVolume = retVol
            Return retVol
        Else
            Dim retVol As Integer = Sound1.GetVolume(stdevice, False)
            My.Settings.SpeakerVolume = retVol
            Return retVol
        End If
    End Function

    ''' <summary>
    ''' Sets the volume on the named device, or the default one for an empty name, then stores it in
    ''' My.Settings.
    ''' </summary>
    Public Sub SetMicVolume(ByVal volume As Integer, Optional ByVal stDevice As String = "")
        If S.frmMain.IsVistaOrHigher() Then
            Sound1.Set7Volume(volume, stDevice, True)
        Else
            Sound1.SetVolume(volume, stDevice, True)
        End If
        My.Settings.MicVolume = volume
    End Sub

    Public Sub SetRingerVolume(ByVal volume As Integer, Optional ByVal stDevice As String = "")
        If S.frmMain.IsVistaOrHigher() Then
            Sound1.Set7Volume(volume, stDevice, False)
        Else
            Sound1.SetVolume(volume, stDevice, False)
        End If
        My.Settings.RingerVolume = volume
    End Sub

    ''' <summary>
    ''' On newer systems this process's own volume is set as well as the device's.
    ''' </summary>
    Public Sub SetSpeakerVolume(ByVal volume As Integer, Optional ByVal stDevice As String = "")
        If S.frmMain.IsVistaOrHigher() Then
            Sound1.Set7AppVolume(volume, S.frmMain.AppProcessID)
            Sound1.Set7Volume(volume, stDevice, False)
        Else
            Sound1.SetVolume(volume, stDevice, False)
        End If
        My.Settings.SpeakerVolume = volume
    End Sub

    Public Function GetMasterVolume(Optional ByVal stDevice As String = "") As Integer
        ' returns -1 for xp
        If S.frmMain.IsVistaOrHigher() Then
            Return Sound1.Get7Volume(stDevice, False)
        Else
            Return -1
        End If
    End Function

    Public Sub SetMasterVolume(ByVal volume As Integer, Optional ByVal stDevice As String = "")
        If S.frmMain.IsVistaOrHigher() Then
            Sound1.Set7Volume(volume, stDevice, False)
        End If
    End Sub
    ''' <summary>
    ''' Plays only with the clunk option on and IAX in use; the name is lower-cased and the returned
    ''' id replaces nSoundId, so StopSound stops this sound next.
    ''' </summary>
    Public Sub PlayHangup(ByVal wavefile As String)
        If EnableClunck AndAlso blUsingIAX Then
            nSoundId = ptrVoIP.IAXC_play_hangup(LCase(wavefile))
        End If
    End Sub
    ''' <summary>
    ''' The returned id replaces nSoundId, so a later StopSound ends this ring.
    ''' </summary>
    Public Sub PlaySounds(ByVal wavefile As String)
        If blUsingIAX Then
            nSoundId = ptrVoIP.IAXC_play_ring(LCase(wavefile))
        End If

    End Sub

    ''' <summary>
    ''' nSoundId is reset to 0 even when IAX is not in use.
    ''' </summary>
    Public Sub StopSound()
        If blUsingIAX Then
            ptrVoIP.IAXC_stop_sound(nSoundId)
        End If
        nSoundId = 0
    End Sub
    ''' <summary>
    ''' Tag string built by EventStateHandler: "Free" when idle, otherwise tags joined by "|" such
    ''' as "|Ringing|Selected". AcceptCall and EventLevelsHandler test it.
    ''' </summary>
    Public stCurrentState As String = "Free"
    Public intRegisteredSites As Integer
    ''' <summary>
    ''' Highest SiteID handed out so far; sites added later take the next numbers.
    ''' </summary>
    Public intTotalRegisteredSitesSinceStartup As Integer
    Public intTotalSites As Integer
    ''' <summary>
    ''' True while a round is sending or waiting; UpdateSiteRegister clears it when the round ends.
    ''' </summary>
    Public blRegisteringSite As Boolean
    Public blInitialised As Boolean
    ''' <summary>
    ''' While True, RegisterSite may start a round; it clears the flag itself and RegisterSiteRetry
    ''' sets it again.
    ''' </summary>
    Public blInitialStartup As Boolean = True
    Public nRejectedCalls As Long = 0

    Private intAGC As Integer
    Private intNoiseReduction As Integer
    Private intEchoCancel As Integer
    Private intAAGC As Integer
    Private intCN As Integer
    Private intDereverb As Integer
    Private stInAudio, stOutAudio, stRingDevice As String
    Private stInHostAPI, stOutHostAPI, stRingHostAPI As String
    Private intCurrentLine As Integer
    Private colInAudioDevices() As AudioDevice
    Private colOutAudioDevices() As AudioDevice
    Private colRingAudioDevices() As AudioDevice
    Private intInAudioDevices As Integer
    Private intOutAudioDevices As Integer
    Private intRingAudioDevices As Integer
    Private intPokeInterval As Integer
    Public fUsePoke As Boolean
    ''' <summary>
    ''' Length of the local DTMF tone; an eighth of it is the gap between sending begin and end.
    ''' </summary>
    Private nDTMFInterval As Integer = 1200
    ''' <summary>
    ''' Server list in registration order. Array positions, not SiteIDs, give the bits of the two
    ''' masks. Nothing after CleanUpIAX.
    ''' </summary>
    Private Registrations() As RegistrationDetails
    ''' <summary>
    ''' True once InitIAX has set up the engine; most call-control methods do nothing while it is
    ''' False.
    ''' </summary>
    Public blUsingIAX As Boolean
    ''' <summary>
    ''' True after subUnRegisterSite: a second unregister is skipped, RegisterSite stops before
    ''' sending, and SetAudioDevices restarts registration on success. Cleared at round end and by
    ''' RegisterSiteRetry.
    ''' </summary>
    Public blUnRegisteredIAX As Boolean = False
    ''' <summary>
    ''' Set by CleanUpIAX and StopIAX; RegisterSite returns early while it is set, and only the end
    ''' of a round clears it.
    ''' </summary>
    Public blStopRegisterationIAX As Boolean = False
    ''' <summary>
    ''' Acts only when the state string does not contain "Free": it marks the phone in a call, stops
    ''' the ring, and selects the call that last reported a state.
    ''' </summary>
    Public Sub AcceptCall()
        If Not stCurrentState Is Nothing AndAlso Not stCurrentState.Contains("Free") Then
            S.ConnectionWidget.mnuRefresh3.Enabled = False
            S.VoipHelper.InCall = True
            ' stops the sound of the call
            StopSound()
            ptrVoIP.IAXC_select_call(nCurrentCallId)
        End If
    End Sub
    Public Sub DumpCallDueToError()
        StopSound()
        ptrVoIP.IAXC_dump_call()
        CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, -90, -90, "", "")
    End Sub
    Public Sub RejectCall()
        StopSound()
        ptrVoIP.IAXC_reject_call()
    End Sub
    ''' <summary>
    ''' The outbound flag and menu are reset even without IAX; with IAX the call flags are cleared,
    ''' the call dumped, the page levels sent as -90 and the microphone muted, as a free state does.
    ''' </summary>
    Public Sub EndCall()
        S.CurrentCallWidget.fOutboundCall = False
        If S.frmMain.fEmergencyMode Then S.WebBrowserEval.Invoke("document.getElementById('1-centralIcon').src = 'Central_Icon_red.png';")
        S.ConnectionWidget.mnuRefresh3.Enabled = True
        If blUsingIAX Then
            S.VoipHelper.InCall = False
            S.VoipHelper.CallID = ""
            fFirstLoopStatsErrorInCall = True
            ' stops the sound of the call
            StopSound()
            ptrVoIP.IAXC_dump_call()
            CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, -90, -90, "", "")
            MuteCall("true")
        End If

    End Sub

    Public Sub SelectLine(ByVal line As Integer)
        intCurrentLine = line
    End Sub
    Public Sub SetSilenceThreshold(ByVal threshold As Integer)
        Try
            ptrVoIP.IAXC_set_silence_db_threshold(threshold)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "SetSilenceThreshold: error - " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    Public Sub Dial(ByVal phoneNumber As String)
        Dim retnumb As Integer
        Dim stAsteriskAddress() As String
        Dim stAsterisk() As String

        stAsteriskAddress = Split(phoneNumber, "/")

        If stAsteriskAddress.Length = 2 Then
            stAsterisk = Split(stAsteriskAddress(0), "@")
            If stAsterisk.Length = 2 Then
                If stAsterisk(1) <> "0.0.0.0" And stAsterisk(1) <> "" Then
                    retnumb = ptrVoIP.IAXC_call(phoneNumber)
                    If retnumb >= 0 Then
                        ptrVoIP.IAXC_select_call(retnumb)
                    End If
                Else
                    ' no active asterisk server for the dial
                    CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_msg", "Select a voip server.", "", "", "", "", True)
                End If
            Else
                ' incorrect format for dialling
                CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_msg", "incorrect format to server", "", "", "", "", True)
            End If
        Else
            ' incorrect format to server
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_msg", "incorrect format to server", "", "", "", "", True)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the three device names to engine ids and applies them. For each role the name is
    ''' matched trimmed and case-insensitively with an equal host API, else the array's default
    ''' device is used; a role still unmatched is added to strDeviceErrorList and the function
    ''' returns False without calling the engine. On success operator login is re-enabled, volumes
    ''' are reapplied from My.Settings, and a pending unregister is followed by fresh registration.
    ''' Returns False after a logged exception, e.g. a host API string CInt cannot read.
    ''' </summary>
    Public Function SetAudioDevices(ByVal Mic As String, ByVal speaker As String, ByVal ring As String, ByVal host_mic As String, ByVal host_speaker As String, ByVal host_ring As String) As Boolean

        Dim nMicDevID As Integer = -1
        Dim nSpeakerDevID As Integer = -1
        Dim nRingDevID As Integer = -1
        Dim nExclusiveMode As Integer = 0
        SetAudioDevices = False
        strDeviceErrorList = ""
        Dim fDeviceFound As Boolean = True
        Try
            If S.frmMain.EventDebug Then
                S.frmMain.LogEvent("SydaNor", "SetAudioDevices info: " & Mic & ":" & speaker & ":" & ring & ":" & host_mic & ":" & host_speaker & ":" & host_ring & ":" & vbCrLf, EventLogEntryType.Information)
            End If
            CurrentInAudio = Mic
            CurrentOutAudio = speaker
            CurrentRingAudio = ring
            CurrentInAudioHostAPI = host_mic
            CurrentOutAudioHostAPI = host_speaker
            CurrentRingAudioHostAPI = host_ring
            ' The page is told the stInAudio, stOutAudio and stRingDevice fields, not the
            ' arguments; InitIAX and VoipSetup set those fields to the same names before calling.
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stInAudio, "input", stInHostAPI, "", "", True)
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stOutAudio, "output", stOutHostAPI, "", "", True)
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stRingDevice, "ring", stRingHostAPI, "", "", True)
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stInAudio, "host_in", stInHostAPI, "", "", True)
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stOutAudio, "host_out", stOutHostAPI, "", "", True)
            CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_audioDevices", stRingDevice, "host_ring", stRingHostAPI, "", "", True)
            ' And evaluates every part, so CInt of the host API string runs for every device, the
            ' blank slot included.
            For Each oDevice As AudioDevice In colInAudioDevices
                If Trim(oDevice.Name) <> "" And LCase(Trim(oDevice.Name)) = LCase(Trim(Mic)) And oDevice.HostAPI = CInt(host_mic) Then
                    nMicDevID = oDevice.devID
                    Exit For
                End If
            Next
            If nMicDevID = -1 Then
                For Each oDevice As AudioDevice In colInAudioDevices
                    If oDevice.defaultDevice Then
                        nMicDevID = oDevice.devID
                        Exit For
                    End If
                Next
            End If
            For Each oDevice As AudioDevice In colOutAudioDevices
                If Trim(oDevice.Name) <> "" And LCase(Trim(oDevice.Name)) = LCase(Trim(speaker)) And oDevice.HostAPI = CInt(host_speaker) Then
                    nSpeakerDevID = oDevice.devID
                    Exit For
                End If
            Next
            If nSpeakerDevID = -1 Then
                For Each oDevice As AudioDevice In colOutAudioDevices
                    If oDevice.defaultDevice Then
                        nSpeakerDevID = oDevice.devID
                        Exit For
                    End If
                Next
            End If
            For Each oDevice As AudioDevice In colRingAudioDevices
                If Trim(oDevice.Name) <> "" And LCase(Trim(oDevice.Name)) = LCase(Trim(ring)) And oDevice.HostAPI = CInt(host_ring) Then
                    nRingDevID = oDevice.devID
                    Exit For
                End If
            Next
            If nRingDevID = -1 Then
                For Each oDevice As AudioDevice In colRingAudioDevices
                    If oDevice.defaultDevice Then
                        nRingDevID = oDevice.devID
                        Exit For
                    End If
                Next
            End If
            If nMicDevID = -1 Then
                fDeviceFound = False
                strDeviceErrorList = strDeviceErrorList + ", Input(mic)"
            End If
            If nSpeakerDevID = -1 Then
                fDeviceFound = False
                strDeviceErrorList = strDeviceErrorList + ", Output(Speaker)"
            End If
            If nRingDevID = -1 Then
                fDeviceFound = False
                strDeviceErrorList = strDeviceErrorList + ", Output(Ringer)"
            End If
            ' The leading ", " is cut off: mic and ringer missing give "Input(mic),
            ' Output(Ringer)".
            If strDeviceErrorList.Length > 0 Then strDeviceErrorList = strDeviceErrorList.Substring(2)
            If S.frmMain.EventDebug And strDeviceErrorList.Length > 0 Then
                S.frmMain.LogEvent("SydaNor", "SetAudioDevices info: errorlist:" & strDeviceErrorList & vbCrLf, EventLogEntryType.Information)
            End If
            If fDeviceFound = False Then
                Return False
            End If
            ' Zero from the library means success. The exclusive-mode argument is always 0 here.
            If ptrVoIP.IAXC_audio_devices_set(nMicDevID, nSpeakerDevID, nRingDevID, nExclusiveMode) = 0 Then
                SetAudioDevices = True
            Else
                SetAudioDevices = False
            End If
            If SetAudioDevices Then
                ' A usable device again: DoAutoLogin may log the operator in (InitIAX had barred it).
                If S.InOutWidget IsNot Nothing Then S.InOutWidget.OpLoginEnabled = True
                If S.frmMain.IsVistaOrHigher() Then
                    stDefaultMicDevice = Sound1.Get7DefaultDeviceName(True)
                    stDefaultSpeakerDevice = Sound1.Get7DefaultDeviceName(False)
                End If
                SetMicVolume(My.Settings.MicVolume, stMic)
                SetSpeakerVolume(My.Settings.SpeakerVolume, stSpeaker)
                ' The ringer volume is set only on a separate device, so a device shared with the
                ' speaker keeps the speaker volume.
                If stRinger <> stSpeaker Then SetRingerVolume(My.Settings.RingerVolume, stRinger)
            End If

            ' After an unregister, a successful device change clears the pending mask, restarts
            ' registration for all sites, clears the audio error flag and auto-logs in. The sites
            ' go back to the update state with the SiteIDs of the ids the library gives next (a
            ' reply's id is SiteID + 1, as for UpdateRegisterSite's new sites), and their replies
            ' count as registrations again, no longer as unregister replies.
            If SetAudioDevices = True And blUnRegisteredIAX Then
                blUnRegisteredIAX = False
                intRegisteredSites = 0
                nRegisteredSiteStatus = 0
                bUnregistering = False
                For n As Integer = 0 To If(Registrations Is Nothing, 0, Registrations.Length) - 1
                    intTotalRegisteredSitesSinceStartup += 1
                    Registrations(n).SiteID = intTotalRegisteredSitesSinceStartup
                    Registrations(n).enumState = RegistrationState.update
                Next
                subDoServerRegisteration(True)
                fAudioDeviceError = False
                If Not S.InOutWidget Is Nothing Then
                    S.frmMain.LogEvent("SydaNor", "DoAutoLogin setaudiodevices", EventLogEntryType.Information)
                    S.InOutWidget.DoAutoLogin()
                End If
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "SetAudioDevices error: " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Function

    Public Sub subClearRegisterSite()
        Registrations = Nothing
    End Sub
    ''' <summary>
    ''' True from subUnRegisterSite until subAllUnregistered sees every site at -999 or
    ''' SetAudioDevices restarts registration; while set, an ACK outside a round resets its entry.
    ''' </summary>
    Public bUnregistering As Boolean = False
    ''' <summary>
    ''' Skipped when IAX is off or an unregister has already run. Stops pokes and unregisters every
    ''' site holding a RegNumber, then sleeps 100 ms. The flags are set before the loop, so when
    ''' Registrations is Nothing the loop throws into the Catch with them already set.
    ''' </summary>
    Public Sub subUnRegisterSite(Optional ByVal blFailed As Boolean = False)
        Try
            Dim n As Integer
            ' change state of all registered sites to cancelled
            If blUsingIAX = False Then Exit Sub
            If blUnRegisteredIAX Then Exit Sub

            blUnRegisteredIAX = True
            bUnregistering = True
            For n = LBound(Registrations) To UBound(Registrations)
                If Registrations(n).RegNumber > 0 Then
                    ' unregister
                    If S.VoipHelper.frmDebug IsNot Nothing Then
                        S.VoipHelper.frmDebug.subUpdateText("Unregistering site: " & Registrations(n).SiteName & " at " & Registrations(n).RegNumber & vbCrLf)
                    End If
                    If fUsePoke Then ptrVoIP.IAXC_stop_poke(Registrations(n).RegNumber)
                    ' Sites whose last reply is neither -999 nor
                    ' IAXC_REGISTRATION_REPLY_TIMEOUT are unregistered with 0. Sites at
                    ' -999 get a second argument of 1. Timed-out sites get neither call.
                    If Registrations(n).RegNumber > -1 And Not (Registrations(n).LastResult = -999) And Not (Registrations(n).LastResult = IAXC_REGISTRATION_REPLY_TIMEOUT) Then

                        ptrVoIP.IAXC_unregister(Registrations(n).RegNumber, 0)
                    End If
                    If Registrations(n).RegNumber > -1 And Registrations(n).LastResult = -999 Then

                        ptrVoIP.IAXC_unregister(Registrations(n).RegNumber, 1)

                    End If
                End If
            Next
            System.Threading.Thread.Sleep(100)

        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":Unregister site " + ex.Message + vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub
    Public fSipCallByVoIP As Boolean = False
    Private fAsteriskKnown As Boolean = True
    Private fCanUseContingencyNumber As Boolean = False
    Public fUseContigencyVoIPNumber As Boolean = False
    Public InitialAudioSetupSuccess As Boolean = False
    Public Sub subSetLocalFilterAccess(ByVal stLocalFilterAccess As String)
        If stLocalFilterAccess.ToLower = "true" Then
            fLocalFilterAccess = True
        Else
            fLocalFilterAccess = False
        End If
    End Sub
    Public Property UseContingencyVoIPNumber As Boolean
        Get
            UseContingencyVoIPNumber = fUseContigencyVoIPNumber

        End Get
        Set(ByVal value As Boolean)
            fUseContigencyVoIPNumber = value
        End Set
    End Property

    Public Sub subEnableContingencyNumberMenuItem()
        If fCanUseContingencyNumber Then
            S.frmMain.UseContingencyNumberToolStripMenuItem.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' When allowed, toggles between the contingency and the default number, telling the phone
    ''' widget 1 or 0 before the flag flips.
    ''' </summary>
    Public Sub SetContingencyNumberUseage(Optional ByVal fUpdateWidget As Boolean = False)
        If fCanUseContingencyNumber Then
            If fUseContigencyVoIPNumber = False Then
                CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "use_contingency", 1, fUpdateWidget, "", "", "", True)
                fUseContigencyVoIPNumber = True
            Else
                CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "use_contingency", 0, fUpdateWidget, "", "", "", True)
                fUseContigencyVoIPNumber = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Line breaks are removed and spaces turned into underscores before sending, e.g. "rtt 20"
    ''' becomes "rtt_20"; errors are ignored.
    ''' </summary>
    Public Sub SendNetStatToCC4Web(ByVal strData As String)
        On Error Resume Next
        strData = strData.Replace(vbCrLf, "")
        strData = strData.Replace(" ", "_")
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_netstats", strData, "", "", "", "", False)
    End Sub

    Public Sub Test1()
        CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cc4win_error", "error from SydaNor: Test" & vbCrLf, "test", S.OperatorID.ToString(), "", "", True)
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_error", "error from IAX: decryption of packet from test" & vbCrLf, "test", S.OperatorID.ToString(), "", "", True)
    End Sub
    ''' <summary>
    ''' Sends a sample md5 registration event from the engine's last rejection data and the entry at
    ''' index 1, which must exist.
    ''' </summary>
    Public Sub Test2()
        Dim stError As String = ""
        Dim stServer As String = ""
        Dim stRequestSite As String = ""
        Dim stErrorSites As String
        Dim stRet As String
        ptrVoIP.IAXC_get_last_reg_md5_data(stError, stServer, stRequestSite)
        stErrorSites = "," & Registrations(1).SiteName & "(" & stError & "|" & stServer & "|" & stRequestSite & ")"
        stRet = ",6"
        CommunicationWithServer.subDispatch(-redirect_to_default_phone_widget, "iax_registrationEvent", stErrorSites, stRet, "Authenication error", "md5", "", True)
    End Sub

    ''' <summary>
    ''' Windows Forms timers raise Tick through the message loop of the thread that created them, so
    ''' UpdateSiteRegister(-1, 99) runs there.
    ''' </summary>
    Friend WithEvents timRegisterationTimer As New System.Windows.Forms.Timer
    Friend WithEvents timUnregisterationTimer As New System.Windows.Forms.Timer

    Private Sub subTimRegisterationTimer(ByVal sender As Object, ByVal e As System.EventArgs) Handles timRegisterationTimer.Tick
        UpdateSiteRegister(-1, 99)
    End Sub
    ''' <summary>
    ''' Each tick checks whether every site is back at -999; once so, the timer stops itself and
    ''' RegisterSiteRetry starts a new round.
    ''' </summary>
    Private Sub subTimUnRegisterationTimer(ByVal sender As Object, ByVal e As System.EventArgs) Handles timUnregisterationTimer.Tick
        subAllUnregistered()
        If bAllUnregistered Then
            timUnregisterationTimer.Enabled = False
            timUnregisterationTimer.Stop()
            RegisterSiteRetry()
        End If
    End Sub
    Public bAllUnregistered As Boolean = False
    ''' <summary>
    ''' Any entry with a real result makes bAllUnregistered False; otherwise bUnregistering is
    ''' cleared and bAllUnregistered set. An empty list counts as all unregistered, while Nothing
    ''' throws in For Each.
    ''' </summary>
    Private Sub subAllUnregistered()
        Dim site As RegistrationDetails
        For Each site In Registrations
            If site.LastResult <> -999 Then
                bAllUnregistered = False
                Exit Sub
            End If
        Next
        bUnregistering = False
        bAllUnregistered = True
    End Sub
    ''' <summary>
    ''' Reads a server list between "&lt;" and "&gt;", splits it on commas and pipes into name and
    ''' IP pairs, and starts a round with it. Ignored when a list is already known, when either
    ''' bracket is missing, or when nothing lies between them. An odd item count makes the last IP
    ''' index throw, which is caught and logged.
    ''' </summary>
    Public Sub subSetAsteriskServers(ByVal strData As String)
        Dim strArray As String() = strData.Split(New Char() {","c, "|"c})
        Dim strServerList As String = ""
        Dim strServerIPList As String = ""
        Dim nArrayIndex As Integer = 0
        Dim nServers As Integer = 0
        Try
            If Not S.VoIPPhone Is Nothing Then
                If S.VoIPPhone.nLastListOfServers > 0 Then
                    ' already have a list of servers just ignore this call
                    Exit Sub
                End If
            End If
            Dim nStart As Integer = strData.IndexOf("<"c)
            Dim nEnd As Integer = strData.IndexOf(">"c)
            If (nStart = -1) Or (nEnd = -1) Then
                Exit Sub
            End If
            If nStart = nEnd - 1 Then
                Exit Sub
            End If
            strData = strData.Substring(nStart + 1, nEnd - nStart - 2)
            strArray = strData.Split(New Char() {","c, "|"c})
            ' Walks the items in pairs; every name and IP gets a leading "|", which RegisterSite
            ' strips once.
            For nArrayIndex = 0 To strArray.Length - 1 Step 2
                strServerList = strServerList & "|" & strArray(nArrayIndex)
                strServerIPList = strServerIPList & "|" & strArray(nArrayIndex + 1)
                nServers += 1
            Next nArrayIndex
            'use usernames and passwords from registeration system
            RegisterSite(strServerList, strServerIPList, nServers, "", "")
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "Emergency mode voip list is corrupt " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub
    Public Sub ToggleLoopStats(ByVal bfEnable As Boolean)
        If bfEnable Then
            ptrVoIP.IAXC_loopstats_set(1)
        Else
            ptrVoIP.IAXC_loopstats_set(0)
        End If
    End Sub
End Class
