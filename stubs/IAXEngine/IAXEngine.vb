' Stand-in for the VoIP engine: the native COM server (ProgId IAXCLIENTCOM.IAXClient) that drives the
' sound card and speaks IAX2 to the VoIP servers. There is no COM, sound card or VoIP server here: the
' engine keeps what the program reads back (filters, codecs, speex settings, devices, registrations,
' calls), answers from it, and raises its events on its own thread, as the real engine does, once
' IAXC_SetEventCallback and IAXC_initialize have run. Members the program does not call, and
' settings nothing reads back, do nothing.
' - IAXC_register returns ids counting from 1 and replies ACK (18) when user, password and host
'   are given and the host resolves, REJ (30) otherwise; an ACK is renewed every 30 s until
'   IAXC_unregister (which replies ACK for a registered id unless remove is set). The servers are
'   played here for this machine's own addresses only: a host that resolves to another machine
'   never answers (TIMEOUT, 6). Names resolve without a name server (localhost, this machine's
'   own name). A REJ of a given user carries an md5 challenge (a wrong password), any other none
'   (an unknown user); secret and hash stay empty.
' - IAXC_call: outgoing, then ringing, then answered (or freed when the host is not this machine);
'   dump_call/reject_call end the selected call (state 0); select_call answers a ringing incoming
'   call. An incoming call only starts from IncomingCall (the far end, played by tests).
' - mute/unmute/quelch/unquelch raise their state flag for the selected call, nothing when there is
'   none; the DTMF calls the program makes are recorded (DTMFCalls).
' - While the selected call is answered, once a second: Netstat (the far end is this machine: no
'   delay, jitter or loss, 50 packets a second each way) and, while loop statistics are on,
'   Loopstats (the audio loop has no errors).
' - While IAXC_debug_iax_set(1) is on, each registration reply and call state is appended to
'   iax_debug.txt in the temp folder, which WinDump collects.
' - One sound card: device 0 "Microphone" (input) and device 1 "Speakers" (output and ring), the card
'   of the Sound1 mixer stand-in.

<ComVisible(True), ProgId("IAXCLIENTCOM.IAXClient")>
Public Class IAXEngine
    Implements IAXClient

    Private Const IAXC_AD_INPUT As Integer = 1, IAXC_AD_OUTPUT As Integer = 2, IAXC_AD_RING As Integer = 4
    Private Const IAXC_AD_INPUT_DEFAULT As Integer = 8, IAXC_AD_OUTPUT_DEFAULT As Integer = 16, IAXC_AD_RING_DEFAULT As Integer = 32
    Private Const REPLY_ACK As Integer = 18, REPLY_REJ As Integer = 30, REPLY_TIMEOUT As Integer = 6
    Private Const STATE_FREE As Integer = 0, STATE_ACTIVE As Integer = 2, STATE_OUTGOING As Integer = 4, STATE_RINGING As Integer = 8
    Private Const STATE_COMPLETE As Integer = 16, STATE_SELECTED As Integer = 32
    Private Const STATE_MUTE As Integer = 512, STATE_UNMUTE As Integer = 1024, STATE_QUELCH As Integer = 2048, STATE_UNQUELCH As Integer = 4096
    ''' <summary>
    ''' Seconds between the renewals of an accepted registration, and milliseconds between the
    ''' steps of an outgoing call.
    ''' </summary>
    Private Const nRenewSeconds As Integer = 30, nCallStepMs As Integer = 300
    Private Shared ReadOnly arrCodecs() As String = {"G723.1", "GSM", "ulaw", "alaw", "G726", "ADPCM", "slinear", "LPC10", "G729A", "speex", "iLBC"}
    Private Shared ReadOnly arrDevNames() As String = {"Microphone", "Speakers"}
    Private Shared ReadOnly arrDevCaps() As Integer = {IAXC_AD_INPUT Or IAXC_AD_INPUT_DEFAULT, IAXC_AD_OUTPUT Or IAXC_AD_RING Or IAXC_AD_OUTPUT_DEFAULT Or IAXC_AD_RING_DEFAULT}

    ''' <summary>
    ''' The engine the program created last (it creates it by ProgId), for tests.
    ''' </summary>
    Public Shared LastCreated As IAXEngine

    Private Class clsRegistration
        Public stUser, stPass, stHost As String
        Public fRegistered As Boolean
        Public dtLastReply As Date
    End Class
    Private Class clsCall
        Public nState As Integer
        Public stRemote As String = ""
        Public stRemoteName As String = ""
        Public nPackets As Integer
    End Class

    Private ReadOnly oLock As New Object
    ''' <summary>
    ''' Events waiting for the event thread; Nothing while the engine is not initialised.
    ''' </summary>
    Private qEvents As System.Collections.Concurrent.BlockingCollection(Of Action)
    Private fEventCallback As Boolean
    Private nMaxCalls As Integer
    Private ReadOnly dictRegs As New Dictionary(Of Integer, clsRegistration)
    Private nLastRegId As Integer
    Private ReadOnly dictCalls As New Dictionary(Of Integer, clsCall)
    Private nSelectedCall As Integer = -1
    Private stChallenge As String = ""
    Private ReadOnly lstDTMF As New List(Of String)
    Private ReadOnly dictSounds As New Dictionary(Of Integer, String)
    Private nLastSound As Integer
    Private nInDev As Integer = 0, nOutDev As Integer = 1, nRingDev As Integer = 1
    Private nPreferredFormat, nAllowedFormats, nFilters, nDebug, nLoopstats, nLatencyMs As Integer
    Private dtLastStats As Date
    Private nDecodeEnhance As Integer = 1, sQuality As Single = 8, nBitrate As Integer = 0, nVBR As Integer = 0, nABR As Integer = 0, nComplexity As Integer = 3

    Public Event Levels As IIAXClientEvent_LevelsEventHandler Implements IIAXClientEvent_Event.Levels
    Public Event Messages As IIAXClientEvent_MessagesEventHandler Implements IIAXClientEvent_Event.Messages
    Public Event Registration As IIAXClientEvent_RegistrationEventHandler Implements IIAXClientEvent_Event.Registration
    Public Event Text As IIAXClientEvent_TextEventHandler Implements IIAXClientEvent_Event.Text
    Public Event ErrorEv As IIAXClientEvent_ErrorEvEventHandler Implements IIAXClientEvent_Event.ErrorEv
    Public Event State As IIAXClientEvent_StateEventHandler Implements IIAXClientEvent_Event.State
    Public Event Netstat As IIAXClientEvent_NetstatEventHandler Implements IIAXClientEvent_Event.Netstat
    Public Event DTMF As IIAXClientEvent_DTMFEventHandler Implements IIAXClientEvent_Event.DTMF
    Public Event Loopstats As IIAXClientEvent_LoopstatsEventHandler Implements IIAXClientEvent_Event.Loopstats

    Public Sub New()
        LastCreated = Me
    End Sub

#Region "Event thread"
    ''' <summary>
    ''' Queues an event for the event thread. Dropped while not initialised or before
    ''' IAXC_SetEventCallback.
    ''' </summary>
    Private Sub subPost(ByVal aEvent As Action)
        SyncLock oLock
            If qEvents IsNot Nothing AndAlso fEventCallback Then qEvents.Add(aEvent)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Raises the queued events in order and renews the accepted registrations, until the engine
    ''' is shut down. An exception in a receiver does not stop the engine.
    ''' </summary>
    Private Sub subEventLoop(ByVal obj As Object)
        Dim q As System.Collections.Concurrent.BlockingCollection(Of Action) = obj
        Dim aEvent As Action = Nothing
        Do Until q.IsCompleted
            Try
                If q.TryTake(aEvent, 1000) Then aEvent()
                For Each nId As Integer In funRenewalsDue()
                    subReply(nId)
                Next
                subCallStats()
            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Function funRenewalsDue() As List(Of Integer)
        Dim lst As New List(Of Integer)
        SyncLock oLock
            For Each kv As KeyValuePair(Of Integer, clsRegistration) In dictRegs
                If kv.Value.fRegistered AndAlso (Date.UtcNow - kv.Value.dtLastReply).TotalSeconds >= nRenewSeconds Then lst.Add(kv.Key)
            Next
        End SyncLock
        Return lst
    End Function

    ''' <summary>
    ''' Raises the answered selected call's statistics, at most once a second (see the top).
    ''' </summary>
    Private Sub subCallStats()
        Dim nCallNo, nPackets As Integer
        Dim fLoop As Boolean
        SyncLock oLock
            Dim oCall As clsCall = Nothing
            If (Date.UtcNow - dtLastStats).TotalSeconds < 1 OrElse Not dictCalls.TryGetValue(nSelectedCall, oCall) OrElse (oCall.nState And STATE_COMPLETE) = 0 Then Exit Sub
            dtLastStats = Date.UtcNow
            oCall.nPackets += 50
            nCallNo = nSelectedCall : nPackets = oCall.nPackets : fLoop = nLoopstats <> 0
        End SyncLock
        RaiseEvent Netstat(nCallNo, 0, 0, 0, 0, nPackets, 0, 0, 0, 0, 0, 0, nPackets, 0, 0, 0)
        If fLoop Then RaiseEvent Loopstats(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Queues a State event carrying the call's state as it is now.
    ''' </summary>
    Private Sub subStateEvent(ByVal nCallNo As Integer, ByVal nState As Integer, ByVal oCall As clsCall)
        Dim nFormat As Integer = funFormat()
        Dim stRemote As String = If(oCall Is Nothing, "", oCall.stRemote)
        Dim stRemoteName As String = If(oCall Is Nothing, "", oCall.stRemoteName)
        subDebug("call " & nCallNo & " state " & nState & " remote " & stRemote)
        subPost(Sub() RaiseEvent State(nCallNo, nState, nFormat, stRemote, stRemoteName, "", "default"))
    End Sub

    ''' <summary>
    ''' Raises a Registration event, noting it in the debug file.
    ''' </summary>
    Private Sub subRegistrationEvent(ByVal nId As Integer, ByVal nReply As Integer)
        subDebug("registration " & nId & " reply " & nReply)
        RaiseEvent Registration(nId, nReply, 0)
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to iax_debug.txt in the temp folder while debug is on.
    ''' </summary>
    Private Sub subDebug(ByVal stLine As String)
        If nDebug <> 1 Then Exit Sub
        SyncLock oLock
            Try
                System.IO.File.AppendAllText(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "iax_debug.txt"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & stLine & Environment.NewLine)
            Catch ex As System.IO.IOException
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' The codec of a call: the preferred format when it is allowed (or nothing is restricted),
    ''' otherwise the lowest allowed one.
    ''' </summary>
    Private Function funFormat() As Integer
        If nAllowedFormats = 0 OrElse (nAllowedFormats And nPreferredFormat) <> 0 Then Return nPreferredFormat
        Return nAllowedFormats And -nAllowedFormats
    End Function

    Private Sub subAnsweredText(ByVal nCallNo As Integer)
        Dim nFormat As Integer = funFormat()
        Dim stCodec As String = "none"
        For n As Integer = 0 To arrCodecs.Length - 1
            If nFormat = (1 << n) Then stCodec = arrCodecs(n)
        Next
        subPost(Sub() RaiseEvent Text(1, nCallNo, "call " & nCallNo & " answered using codec|" & stCodec))
    End Sub
#End Region

#Region "Registration"
    ''' <summary>
    ''' Nothing when the host ("name[:port]") does not resolve, else whether it is this machine. An
    ''' address resolves to itself; of names only localhost and this machine's own name resolve, as
    ''' the stand-in asks no name server.
    ''' </summary>
    Private Shared Function funIsThisMachine(ByVal stHost As String) As Boolean?
        If String.IsNullOrEmpty(stHost) Then Return Nothing
        Dim stName As String = stHost.Split(":"c)(0)
        Dim ip As System.Net.IPAddress = Nothing
        If System.Net.IPAddress.TryParse(stName, ip) Then Return System.Net.IPAddress.IsLoopback(ip)
        If String.Equals(stName, "localhost", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(stName, System.Net.Dns.GetHostName(), StringComparison.OrdinalIgnoreCase) Then Return True
        Return Nothing
    End Function

    Private Shared Function funResolves(ByVal stHost As String) As Boolean
        Return funIsThisMachine(stHost).HasValue
    End Function

    ''' <summary>
    ''' Answers (or renews) registration nId as its server would: ACK when user, password and host
    ''' are given and the host resolves, REJ otherwise. A refusal of a given user on a reachable host
    ''' carries an md5 challenge (wrong password); otherwise the challenge is empty (unknown user).
    ''' A host of another machine never answers: the request times out.
    ''' </summary>
    Private Sub subReply(ByVal nId As Integer)
        Dim oReg As clsRegistration = Nothing
        Dim fOk, fHost As Boolean
        SyncLock oLock
            If Not dictRegs.TryGetValue(nId, oReg) Then Exit Sub
        End SyncLock
        fHost = funResolves(oReg.stHost)
        If fHost AndAlso Not funIsThisMachine(oReg.stHost).Value Then
            subRegistrationEvent(nId, REPLY_TIMEOUT)
            Exit Sub
        End If
        SyncLock oLock
            If Not dictRegs.ContainsValue(oReg) Then Exit Sub
            fOk = Not String.IsNullOrEmpty(oReg.stUser) AndAlso Not String.IsNullOrEmpty(oReg.stPass) AndAlso fHost
            oReg.fRegistered = fOk
            oReg.dtLastReply = Date.UtcNow
            If Not fOk Then stChallenge = If(Not String.IsNullOrEmpty(oReg.stUser) AndAlso fHost, CStr(New Random().Next(100000000, 999999999)), "")
        End SyncLock
        subRegistrationEvent(nId, If(fOk, REPLY_ACK, REPLY_REJ))
    End Sub

    ''' <summary>
    ''' Ids count from 1, one for each call since IAXC_initialize, and are never given twice.
    ''' </summary>
    Public Function IAXC_register(ByVal user As String, ByVal pass As String, ByVal host As String) As Integer Implements IIAXClient.IAXC_register
        Dim nId As Integer
        SyncLock oLock
            If qEvents Is Nothing Then Return -1
            nLastRegId += 1
            nId = nLastRegId
            dictRegs(nId) = New clsRegistration With {.stUser = user, .stPass = pass, .stHost = host}
        End SyncLock
        subPost(Sub() subReply(nId))
        Return nId
    End Function

    Public Sub IAXC_unregister(ByVal id As Integer, ByVal remove As Integer) Implements IIAXClient.IAXC_unregister
        Dim oReg As clsRegistration = Nothing
        SyncLock oLock
            If Not dictRegs.TryGetValue(id, oReg) Then Exit Sub
            dictRegs.Remove(id)
        End SyncLock
        If remove = 0 AndAlso oReg.fRegistered Then subPost(Sub() subRegistrationEvent(id, REPLY_ACK))
    End Sub

    Public Function IAXC_update_password(ByVal pass As String) As Integer Implements IIAXClient.IAXC_update_password
        SyncLock oLock
            For Each oReg As clsRegistration In dictRegs.Values
                oReg.stPass = pass
            Next
        End SyncLock
        Return 0
    End Function

    Public Function IAXC_get_last_reg_md5_data(ByRef challenge As String, ByRef secret As String, ByRef hash As String) As Integer Implements IIAXClient.IAXC_get_last_reg_md5_data
        SyncLock oLock
            challenge = stChallenge : secret = "" : hash = ""
        End SyncLock
        Return 0
    End Function

    Public Function IAXC_start_poke(ByVal id As Integer, ByVal host As String, ByVal user As String, ByVal interval As Integer) As Integer Implements IIAXClient.IAXC_start_poke
        Return 0
    End Function

    Public Sub IAXC_stop_poke(ByVal regNumber As Integer) Implements IIAXClient.IAXC_stop_poke
    End Sub
#End Region

#Region "Calls"
    ''' <summary>
    ''' The lowest free call number below the count given to IAXC_initialize, or -1.
    ''' </summary>
    Private Function funFreeCall() As Integer
        If qEvents Is Nothing Then Return -1
        For n As Integer = 0 To nMaxCalls - 1
            If Not dictCalls.ContainsKey(n) Then Return n
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Makes nCallNo the selected call (-1: none), raising the state of each call that changes.
    ''' </summary>
    Private Sub subSelect(ByVal nCallNo As Integer)
        Dim oCall As clsCall = Nothing
        If nSelectedCall >= 0 AndAlso nSelectedCall <> nCallNo AndAlso dictCalls.TryGetValue(nSelectedCall, oCall) Then
            oCall.nState = oCall.nState And Not STATE_SELECTED
            subStateEvent(nSelectedCall, oCall.nState, oCall)
        End If
        nSelectedCall = nCallNo
    End Sub

    Private Sub subEndCall(ByVal nCallNo As Integer)
        Dim oCall As clsCall = Nothing
        If Not dictCalls.TryGetValue(nCallNo, oCall) Then Exit Sub
        dictCalls.Remove(nCallNo)
        If nSelectedCall = nCallNo Then nSelectedCall = -1
        subStateEvent(nCallNo, STATE_FREE, oCall)
    End Sub

    ''' <summary>
    ''' num is "[user[:password]@]host[:port]/number". The call goes out at once; the far end rings
    ''' and answers a step later each, or the call is freed when the host is not this machine.
    ''' </summary>
    Public Function IAXC_call(ByVal num As String) As Integer Implements IIAXClient.IAXC_call
        Dim stAddress() As String = If(num, "").Split("/"c)
        Dim stHost As String = stAddress(0).Substring(stAddress(0).LastIndexOf("@"c) + 1)
        Dim oCall As New clsCall With {.nState = STATE_ACTIVE Or STATE_OUTGOING Or STATE_SELECTED, .stRemote = If(stAddress.Length > 1, stAddress(1), "")}
        Dim nCallNo As Integer
        SyncLock oLock
            nCallNo = funFreeCall()
            If nCallNo < 0 Then Return -1
            dictCalls(nCallNo) = oCall
            subSelect(nCallNo)
            subStateEvent(nCallNo, oCall.nState, oCall)
        End SyncLock
        Dim fReached As Boolean = funIsThisMachine(stHost).GetValueOrDefault()
        subPost(Sub() subCallStep(nCallNo, oCall, fReached))
        Return nCallNo
    End Function

    ''' <summary>
    ''' One step of an outgoing call on the event thread: ringing, then answered (the next step is
    ''' queued after the event), or freed when the host is not reached. Nothing when the call has ended.
    ''' </summary>
    Private Sub subCallStep(ByVal nCallNo As Integer, ByVal oCall As clsCall, ByVal fReached As Boolean)
        Thread.Sleep(nCallStepMs)
        SyncLock oLock
            Dim oNow As clsCall = Nothing
            If Not dictCalls.TryGetValue(nCallNo, oNow) OrElse oNow IsNot oCall Then Exit Sub
            If Not fReached Then
                subPost(Sub() RaiseEvent Text(1, nCallNo, "call " & nCallNo & " failed: host not reached"))
                subEndCall(nCallNo)
            ElseIf (oCall.nState And STATE_RINGING) = 0 AndAlso (oCall.nState And STATE_COMPLETE) = 0 Then
                oCall.nState = oCall.nState Or STATE_RINGING
                subStateEvent(nCallNo, oCall.nState, oCall)
                subPost(Sub() subCallStep(nCallNo, oCall, fReached))
            ElseIf (oCall.nState And STATE_RINGING) <> 0 Then
                oCall.nState = (oCall.nState And Not STATE_RINGING) Or STATE_COMPLETE
                subStateEvent(nCallNo, oCall.nState, oCall)
                subAnsweredText(nCallNo)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The far end calls this machine (tests play it): the call rings on the lowest free call
    ''' number and becomes the selected call when none is. Returns the call number, or -1 when the
    ''' engine is not initialised or every call is in use.
    ''' </summary>
    Public Function IncomingCall(ByVal stNumber As String, ByVal stName As String) As Integer
        SyncLock oLock
            Dim nCallNo As Integer = funFreeCall()
            If nCallNo < 0 Then Return -1
            Dim oCall As New clsCall With {.nState = STATE_ACTIVE Or STATE_RINGING, .stRemote = stNumber, .stRemoteName = stName}
            dictCalls(nCallNo) = oCall
            If nSelectedCall < 0 Then
                nSelectedCall = nCallNo
                oCall.nState = oCall.nState Or STATE_SELECTED
            End If
            subStateEvent(nCallNo, oCall.nState, oCall)
            Return nCallNo
        End SyncLock
    End Function

    ''' <summary>
    ''' The audio device or the network fails (tests play it): raises ErrorEv, 1 for a packet that
    ''' does not decrypt (stMsg: where from), 2 for an audio device failure (stMsg: the device).
    ''' </summary>
    Public Sub RaiseError(ByVal nErrorNo As Integer, ByVal stMsg As String)
        subPost(Sub() RaiseEvent ErrorEv(nErrorNo, stMsg))
    End Sub

    ''' <summary>
    ''' Selects the call (-1: none); a ringing incoming call is answered by selecting it.
    ''' </summary>
    Public Sub IAXC_select_call(ByVal callNo As Integer) Implements IIAXClient.IAXC_select_call
        SyncLock oLock
            Dim oCall As clsCall = Nothing
            If callNo >= 0 AndAlso Not dictCalls.TryGetValue(callNo, oCall) Then Exit Sub
            subSelect(callNo)
            If oCall Is Nothing Then Exit Sub
            Dim nOld As Integer = oCall.nState
            oCall.nState = oCall.nState Or STATE_SELECTED
            If (oCall.nState And (STATE_RINGING Or STATE_OUTGOING)) = STATE_RINGING Then
                oCall.nState = STATE_ACTIVE Or STATE_COMPLETE Or STATE_SELECTED
                subAnsweredText(callNo)
            End If
            If oCall.nState <> nOld Then subStateEvent(callNo, oCall.nState, oCall)
        End SyncLock
    End Sub

    Public Sub IAXC_answer_call(ByVal callNo As Integer) Implements IIAXClient.IAXC_answer_call
    End Sub

    Public Sub IAXC_dump_call() Implements IIAXClient.IAXC_dump_call
        SyncLock oLock
            subEndCall(nSelectedCall)
        End SyncLock
    End Sub

    Public Sub IAXC_reject_call() Implements IIAXClient.IAXC_reject_call
        SyncLock oLock
            subEndCall(nSelectedCall)
        End SyncLock
    End Sub

    Public Sub IAXC_dump_all_calls() Implements IIAXClient.IAXC_dump_all_calls
    End Sub

    Public Sub IAXC_busy(ByVal callNo As Integer) Implements IIAXClient.IAXC_busy
    End Sub

    ''' <summary>
    ''' Tells the far end that this side rings; nothing changes here.
    ''' </summary>
    Public Sub IAXC_ringing(ByVal callNo As Integer) Implements IIAXClient.IAXC_ringing
    End Sub

    Public Sub IAXC_blind_transfer_call(ByVal callNo As Integer, ByVal number As String) Implements IIAXClient.IAXC_blind_transfer_call
    End Sub

    ''' <summary>
    ''' Raises a state event holding only the flag for the selected call; nothing when there is no call.
    ''' </summary>
    Private Function funFlag(ByVal nFlag As Integer) As Integer
        SyncLock oLock
            Dim oCall As clsCall = Nothing
            If dictCalls.TryGetValue(nSelectedCall, oCall) Then subStateEvent(nSelectedCall, nFlag, oCall)
        End SyncLock
        Return 0
    End Function

    Public Function IAXC_mute() As Integer Implements IIAXClient.IAXC_mute
        Return funFlag(STATE_MUTE)
    End Function

    Public Function IAXC_unmute() As Integer Implements IIAXClient.IAXC_unmute
        Return funFlag(STATE_UNMUTE)
    End Function

    Public Function IAXC_quelch(ByVal callNo As Integer, ByVal MOH As Integer) As Integer Implements IIAXClient.IAXC_quelch
        Return funFlag(STATE_QUELCH)
    End Function

    Public Function IAXC_unquelch(ByVal [call] As Integer) As Integer Implements IIAXClient.IAXC_unquelch
        Return funFlag(STATE_UNQUELCH)
    End Function
#End Region

#Region "DTMF and sounds"
    ''' <summary>
    ''' Every DTMF call so far, oldest first, e.g. "PlayDTMF_Interval 5 1200", "send_dtmf_begin 5".
    ''' </summary>
    Public ReadOnly Property DTMFCalls As List(Of String)
        Get
            SyncLock oLock
                Return New List(Of String)(lstDTMF)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The wave names of the sounds playing now.
    ''' </summary>
    Public ReadOnly Property SoundsPlaying As List(Of String)
        Get
            SyncLock oLock
                Return New List(Of String)(dictSounds.Values)
            End SyncLock
        End Get
    End Property

    Private Sub subRecordDTMF(ByVal stCall As String)
        SyncLock oLock
            lstDTMF.Add(stCall)
        End SyncLock
    End Sub

    Public Sub IAXC_send_dtmf(ByVal digit As Byte) Implements IIAXClient.IAXC_send_dtmf
    End Sub

    Public Sub IAXC_send_dtmf_begin(ByVal digit As Byte) Implements IIAXClient.IAXC_send_dtmf_begin
        subRecordDTMF("send_dtmf_begin " & ChrW(digit))
    End Sub

    Public Sub IAXC_send_dtmf_end(ByVal digit As Byte) Implements IIAXClient.IAXC_send_dtmf_end
        subRecordDTMF("send_dtmf_end " & ChrW(digit))
    End Sub

    Public Sub IAXC_PlayDTMF(ByVal key As Byte) Implements IIAXClient.IAXC_PlayDTMF
    End Sub

    Public Function IAXC_PlayDTMF_Interval(ByVal key As SByte, ByVal interval As Integer) As Integer Implements IIAXClient.IAXC_PlayDTMF_Interval
        subRecordDTMF("PlayDTMF_Interval " & ChrW(key) & " " & interval)
        Return 0
    End Function

    Private Function funPlay(ByVal wave As String) As Integer
        SyncLock oLock
            nLastSound += 1
            dictSounds(nLastSound) = wave
            Return nLastSound
        End SyncLock
    End Function

    Public Function IAXC_play_ring(ByVal wave As String) As Integer Implements IIAXClient.IAXC_play_ring
        Return funPlay(wave)
    End Function

    Public Function IAXC_play_hangup(ByVal wave As String) As Integer Implements IIAXClient.IAXC_play_hangup
        Return funPlay(wave)
    End Function

    Public Sub IAXC_stop_sound(ByVal sndID As Integer) Implements IIAXClient.IAXC_stop_sound
        SyncLock oLock
            dictSounds.Remove(sndID)
        End SyncLock
    End Sub
#End Region

#Region "Start and stop"
    Public Sub IAXC_SetEventCallback() Implements IIAXClient.IAXC_SetEventCallback
        fEventCallback = True
    End Sub

    ''' <summary>
    ''' Starts the engine for nCalls calls (-1 when nCalls is below 1 or it already runs). The audio
    ''' latency is read from PA_MIN_LATENCY_MSEC, which the program sets before.
    ''' </summary>
    Public Function IAXC_initialize(ByVal nCalls As Integer) As Integer Implements IIAXClient.IAXC_initialize
        SyncLock oLock
            If nCalls < 1 OrElse qEvents IsNot Nothing Then Return -1
            nMaxCalls = nCalls
            nLastRegId = 0
            Integer.TryParse(Environment.GetEnvironmentVariable("PA_MIN_LATENCY_MSEC"), nLatencyMs)
            qEvents = New System.Collections.Concurrent.BlockingCollection(Of Action)
            Dim tEvents As New Thread(AddressOf subEventLoop)
            tEvents.IsBackground = True
            tEvents.Start(qEvents)
        End SyncLock
        Return 0
    End Function

    ''' <summary>
    ''' Drops every registration and call without a word to the servers and stops the event thread.
    ''' </summary>
    Public Sub IAXC_shutdown() Implements IIAXClient.IAXC_shutdown
        SyncLock oLock
            If qEvents IsNot Nothing Then qEvents.CompleteAdding()
            qEvents = Nothing
            dictRegs.Clear()
            dictCalls.Clear()
            nSelectedCall = -1
        End SyncLock
    End Sub

    Public Sub IAXC_Reset() Implements IIAXClient.IAXC_Reset
        IAXC_shutdown()
    End Sub

    Public Sub IAXC_start_processing_thread(ByVal level As Integer) Implements IIAXClient.IAXC_start_processing_thread
    End Sub

    Public Sub IAXC_stop_processing_thread() Implements IIAXClient.IAXC_stop_processing_thread
    End Sub

    Public Sub IAXC_millisleep(ByVal ms As Integer) Implements IIAXClient.IAXC_millisleep
    End Sub

    Public Function IAXC_version() As String Implements IIAXClient.IAXC_version
        Return ""
    End Function

    ''' <summary>
    ''' The version parts (4 are set) from this assembly's version; cpu 1 in a 64-bit process.
    ''' </summary>
    Public Function IAXC_get_version(ByRef major As Integer, ByRef minor As Integer, ByRef revision As Integer, ByRef build As Integer, ByRef cpu As Integer) As Integer Implements IIAXClient.IAXC_get_version
        Dim v As Version = GetType(IAXEngine).Assembly.GetName().Version
        major = v.Major : minor = v.Minor : revision = v.Build : build = v.Revision
        cpu = If(Environment.Is64BitProcess, 1, 0)
        Return 4
    End Function
#End Region

#Region "Audio devices"
    Public Function IAXC_AudioDevicesGetSatus(ByRef nDevs As Integer, ByRef [in] As Integer, ByRef out As Integer, ByRef ring As Integer) As Integer Implements IIAXClient.IAXC_AudioDevicesGetSatus
        nDevs = arrDevNames.Length
        [in] = nInDev : out = nOutDev : ring = nRingDev
        Return 0
    End Function

    Public Function IAXC_AudioDevicesGetOne(ByVal DevNr As Integer, ByRef DevName As String, ByRef capabilities As Integer, ByRef devID As Integer, ByRef hostAPI As Integer, ByRef hostAPIName As String, ByRef guid As String, ByRef devicePath As String) As Integer Implements IIAXClient.IAXC_AudioDevicesGetOne
        If DevNr < 0 OrElse DevNr >= arrDevNames.Length Then Return -1
        DevName = arrDevNames(DevNr)
        capabilities = arrDevCaps(DevNr)
        devID = DevNr
        hostAPI = 0
        hostAPIName = "default"
        guid = ""
        devicePath = ""
        Return 0
    End Function

    ''' <summary>
    ''' 0 when each device exists and can do its part (input, output, ring), -1 otherwise.
    ''' </summary>
    Public Function IAXC_audio_devices_set(ByVal input As Integer, ByVal output As Integer, ByVal ring As Integer, ByVal intExclusiveMode As Integer) As Integer Implements IIAXClient.IAXC_audio_devices_set
        If Not (funCan(input, IAXC_AD_INPUT) AndAlso funCan(output, IAXC_AD_OUTPUT) AndAlso funCan(ring, IAXC_AD_RING)) Then Return -1
        nInDev = input : nOutDev = output : nRingDev = ring
        Return 0
    End Function

    Private Shared Function funCan(ByVal nDev As Integer, ByVal nCapability As Integer) As Boolean
        Return nDev >= 0 AndAlso nDev < arrDevCaps.Length AndAlso (arrDevCaps(nDev) And nCapability) <> 0
    End Function

    Public Function IAXC_rescan_audio(ByVal num_calls As Integer, ByVal name As String, ByVal number As String) As Integer Implements IIAXClient.IAXC_rescan_audio
        Return 0
    End Function

    ''' <summary>
    ''' The card has no control panel of its own.
    ''' </summary>
    Public Function IAXC_show_control_panel(ByRef hParentWnd As Integer) As Integer Implements IIAXClient.IAXC_show_control_panel
        Return -1
    End Function

    Public Function IAXC_input_buffer_len() As Integer Implements IIAXClient.IAXC_input_buffer_len
        Return nLatencyMs * 16
    End Function

    Public Function IAXC_output_buffer_len() As Integer Implements IIAXClient.IAXC_output_buffer_len
        Return nLatencyMs * 16
    End Function

    Public Function IAXC_get_latency(ByRef p_in_latency As Integer, ByRef p_out_latency As Integer) As Integer Implements IIAXClient.IAXC_get_latency
        Return 0
    End Function

    Public Function IAXC_audio_loop_info(ByRef p_net_speaker As Integer, ByRef p_net_mic As Integer, ByRef p_pa_speaker As Integer, ByRef p_pa_mic As Integer) As Integer Implements IIAXClient.IAXC_audio_loop_info
        Return 0
    End Function
#End Region

#Region "Settings (kept where the program or a test reads them back)"
    Public Sub IAXC_set_callerid(ByVal name As String, ByVal number As String) Implements IIAXClient.IAXC_set_callerid
    End Sub

    Public Sub IAXC_set_formats(ByVal perferred As Integer, ByVal allowed As Integer) Implements IIAXClient.IAXC_set_formats
        nPreferredFormat = perferred : nAllowedFormats = allowed
    End Sub

    Public Function IAXC_get_filters() As Integer Implements IIAXClient.IAXC_get_filters
        Return nFilters
    End Function

    Public Sub IAXC_set_filters(ByVal filters As Integer) Implements IIAXClient.IAXC_set_filters
        nFilters = filters
    End Sub

    Public Sub IAXC_set_encryption(ByVal encrypt As Integer) Implements IIAXClient.IAXC_set_encryption
    End Sub

    Public Sub IAXC_set_silence_threshold(ByVal thr As Single) Implements IIAXClient.IAXC_set_silence_threshold
    End Sub

    Public Sub IAXC_set_silence_db_threshold(ByVal threshold As Integer) Implements IIAXClient.IAXC_set_silence_db_threshold
    End Sub

    Public Sub IAXC_set_audio_output(ByVal mode As Integer) Implements IIAXClient.IAXC_set_audio_output
    End Sub

    Public Sub IAXC_set_test_mode(ByVal tn As Integer) Implements IIAXClient.IAXC_set_test_mode
    End Sub

    Public Sub IAXC_set_audio_prefs(ByVal prefs As Integer) Implements IIAXClient.IAXC_set_audio_prefs
    End Sub

    ''' <summary>
    ''' 1 turns the debug file on (see the top), anything else off.
    ''' </summary>
    Public Sub IAXC_debug_iax_set(ByVal debug As Integer, ByVal version As String) Implements IIAXClient.IAXC_debug_iax_set
        nDebug = debug
    End Sub

    Public Sub IAXC_jitter_iax_set(ByVal enable As Integer) Implements IIAXClient.IAXC_jitter_iax_set
    End Sub

    Public Sub IAXC_loopstats_set(ByVal debug As Integer) Implements IIAXClient.IAXC_loopstats_set
        nLoopstats = debug
    End Sub

    Public Function IAXC_set_loopback_level(ByVal level As Integer) As Integer Implements IIAXClient.IAXC_set_loopback_level
        Return 0
    End Function

    Public Sub IAXC_set_upd_port(ByVal port As Integer) Implements IIAXClient.IAXC_set_upd_port
    End Sub

    Public Function IAXC_mic_boost_set(ByVal foo As Integer) As Integer Implements IIAXClient.IAXC_mic_boost_set
        Return 0
    End Function

    Public Function IAXC_mic_boost_get() As Integer Implements IIAXClient.IAXC_mic_boost_get
        Return 0
    End Function

    Public Function IAXC_input_level_get() As Integer Implements IIAXClient.IAXC_input_level_get
        Return 0
    End Function

    Public Function IAXC_input_level_set(ByVal level As Integer) As Integer Implements IIAXClient.IAXC_input_level_set
        Return 0
    End Function

    Public Function IAXC_output_level_get() As Integer Implements IIAXClient.IAXC_output_level_get
        Return 0
    End Function

    Public Function IAXC_output_level_set(ByVal level As Integer) As Integer Implements IIAXClient.IAXC_output_level_set
        Return 0
    End Function

    Public Function IAXC_set_speex_settings(ByVal decode_enhance As Integer, ByVal quality As Single, ByVal bitrate As Integer, ByVal vbr As Integer, ByVal abr As Integer, ByVal complexity As Integer) As Integer Implements IIAXClient.IAXC_set_speex_settings
        nDecodeEnhance = decode_enhance : sQuality = quality : nBitrate = bitrate : nVBR = vbr : nABR = abr : nComplexity = complexity
        Return 0
    End Function

    Public Function IAXC_get_speex_settings(ByRef decode_enhance As Integer, ByRef quality As Single, ByRef bitrate As Integer, ByRef vbr As Integer, ByRef abr As Integer, ByRef complexity As Integer) As Integer Implements IIAXClient.IAXC_get_speex_settings
        decode_enhance = nDecodeEnhance : quality = sQuality : bitrate = nBitrate : vbr = nVBR : abr = nABR : complexity = nComplexity
        Return 0
    End Function
#End Region
End Class
