Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Threading
Imports System.Diagnostics
Imports System.EventArgs

Partial Public Class VoIPHelper
    Inherits UserControl
    ''' <summary>
    ''' Startup, subRestartEvents and Shutdown take this lock to write blThreadStop. StartThreads
    ''' writes the flag without it, and the worker loops and IsThreadStopped read it without it.
    ''' </summary>
    Private Shared accessLock As New Object 'Create a lock object.
    ''' <summary>
    ''' Shared stop flag. Every worker loop checks it once per pass, and subRunOnUIThread checks it
    ''' while waiting. Setting it True makes all workers leave their loops after the current pass.
    ''' </summary>
    Shared blThreadStop As Boolean
    ''' <summary>
    ''' Holds the last network statistics as fifteen pipe-separated fields with a leading pipe: rtt,
    ''' then the local jitter, losscnt, losspct, packets, delay, dropped and ooo, then the remote
    ''' ones in the same order. It stays all -1 until SetEventNetStats first runs on the UI thread.
    ''' </summary>
    Public stLastNetStats As String = "|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1"
    ''' <summary>
    ''' The last grade from funGetVoIPHealth: 0, 1 or 2. It stays 0 until the first statistics
    ''' arrive.
    ''' </summary>
    Public nLevel As Integer = 0
    ''' <summary>
    ''' Set by SetEventText to the text after the first "|" of any message containing "using codec"
    ''' after its first character.
    ''' </summary>
    Public stCurCodec As String = ""
    ''' <summary>
    ''' Only while this is True does EventLevelsHandler queue levels. It is set through the InCall
    ''' property.
    ''' </summary>
    Dim blInCall As Boolean
    ''' <summary>
    ''' Backing field of CallID. EventStateHandler has a parameter of the same name that shadows
    ''' this field, so state events do not change CallID.
    ''' </summary>
    Dim rnumber As String = ""
    Public frmDebug As FrmVoIPHelper


    Dim nDebugBuffer As Integer = 3000
    Public frmStats As frmVoiPStats

    ''' <summary>
    ''' Milliseconds an idle worker sleeps when its queue is empty. It is read on every idle pass,
    ''' so a change takes effect at once. With 10, an event reaching an empty queue waits up to
    ''' about 10 ms before it is taken.
    ''' </summary>
    Public nQueueSleepTime As Integer = 10
#Region "Structures"
    ''' <summary>
    ''' One direction's network figures. EventNetstatsHandler fills one for local and one for
    ''' remote.
    ''' </summary>
    Public Structure iaxc_netstat
        Dim jitter As Integer
        Dim losspct As Integer
        Dim losscnt As Integer
        Dim packets As Integer
        Dim delay As Integer
        Dim dropped As Integer
        Dim ooo As Integer
    End Structure

    ''' <summary>
    ''' The fields are Single, but the handlers fill them from Integers and subProcessLevelQueue
    ''' turns them back with CInt, so whole values pass through unchanged.
    ''' </summary>
    Public Structure iaxc_ev_levels
        Dim input As Single
        Dim output As Single
    End Structure

    Public Structure iaxc_ev_text
        Dim type As Integer
        Dim callNo As Integer
        Dim message As String
    End Structure

    Public Structure iaxc_ev_netstats
        Dim callNo As Integer
        Dim rtt As Integer
        Dim local As iaxc_netstat
        Dim remote As iaxc_netstat
    End Structure

    Public Structure iaxc_ev_audio
        Dim callNo As Integer
        Dim ts As Integer
        Dim format As Integer
        Dim source As Integer
        Dim size As Integer
        Dim data As String
    End Structure

    ''' <summary>
    ''' EventStateHandler fills every field except vformat.
    ''' </summary>
    Public Structure iaxc_ev_call_state
        Dim callNo As Integer
        Dim state As Integer
        Dim format As Integer
        Dim vformat As Integer 'unused for now
        Dim remote As String
        Dim remote_name As String
        Dim local As String
        Dim local_context As String
    End Structure

    Public Structure iaxc_ev_call_error
        Dim errorNo As Integer
        Dim errorMsg As String
    End Structure

    Public Structure iaxc_ev_url
        Dim callNo As Integer
        Dim type As Integer
        Dim url As String
    End Structure

    Public Structure iaxc_ev_registration
        Dim id As Integer
        Dim reply As Integer
        Dim msgcount As Integer
    End Structure

    Public Structure iaxc_ev_dtmf
        Dim callNo As Integer
        Dim digit As Integer
    End Structure

    Public Structure iaxc_event_struct
        Dim levels As iaxc_ev_levels : Dim text As iaxc_ev_text : Dim incall As iaxc_ev_call_state : Dim netstats As iaxc_ev_netstats : Dim url As iaxc_ev_url : Dim audio As iaxc_ev_audio : Dim reg As iaxc_ev_registration : Dim dtmf As iaxc_ev_dtmf
        Dim loopstats As iaxc_ev_loopstats
    End Structure

    Public Structure iaxc_event
        Dim stNext As IntPtr
        Dim type As Integer
        Dim iax_event As IntPtr 'Pointer to iaxc_event_struct
    End Structure

    Public Structure iaxc_ev_loopstats
        Dim netMic As Integer
        Dim netSpeaker As Integer
        Dim paMic As Integer
        Dim paSpeaker As Integer
    End Structure
#End Region
#Region "ConcurrentQueues"
    ''' <summary>
    ''' One queue per event kind. They are Shared, so every instance writes to and reads from the
    ''' same queues. Reset replaces them outright, which is why the workers look them up again on
    ''' every pass.
    ''' </summary>
    Private Shared qLevelQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_levels)
    Private Shared qNetStatsQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_netstats)
    Private Shared qStateQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_call_state)
    Private Shared qTextQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_text)
    Private Shared qRegQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_registration)
    Private Shared qErrorQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_call_error)
    Private Shared qLoopstatsQueue As New Concurrent.ConcurrentQueue(Of iaxc_ev_loopstats)
#End Region
#Region "TaskProcessingFlags"
    ''' <summary>
    ''' Each flag is passed ByRef to subProcessQueue. It is set True just before an item is handed
    ''' on and back to False afterwards, or after that item throws.
    ''' </summary>
    Private Shared fProcessingLevelQueueItem As Boolean = False
    Private Shared fProcessingNetStatsQueueItem As Boolean = False
    Private Shared fProcessingCurrentStateQueueItem As Boolean = False
    Private Shared fProcessingTextQueueItem As Boolean = False
    Private Shared fProcessingRegQueueItem As Boolean = False
    Private Shared fProcessingErrorQueueItem As Boolean = False
    Private Shared fProcessingLoopstatsQueueItem As Boolean = False
#End Region
    ''' <summary>
    ''' Builds fresh Unstarted threads and clears the stop flag, so StartThreads starts these same
    ''' objects. The forms are created last, so a worker that runs before them finds frmDebug and
    ''' frmStats Nothing, and the Set* methods that check for that skip the form updates.
    ''' </summary>
    Sub Startup()
        tProcessLevelQueue = New Threading.Thread(AddressOf subProcessLevelQueue)
        tProcessNetStatsQueue = New Threading.Thread(AddressOf subProcessNetStatsQueue)
        tProcessStateQueue = New Threading.Thread(AddressOf subProcessStateQueue)
        tProcessTextQueue = New Threading.Thread(AddressOf subProcessTextQueue)
        tProcessRegQueue = New Threading.Thread(AddressOf subProcessRegQueue)
        tProcessErrorQueue = New Threading.Thread(AddressOf subProcessErrorQueue)
        tProcessLoopstatsQueue = New Threading.Thread(AddressOf subProcessLoopstatsQueue)
        SyncLock accessLock
            blThreadStop = False
        End SyncLock
        StartThreads()
        frmDebug = New FrmVoIPHelper
        frmStats = New frmVoiPStats
    End Sub
    ''' <summary>
    ''' Each new control starts its own set of workers as soon as it is constructed, all reading the
    ''' Shared queues.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Startup()
    End Sub
    ''' <summary>
    ''' Same as Startup but keeps the existing forms. After Shutdown has set the thread fields to
    ''' Nothing, this gives StartThreads a new set to start.
    ''' </summary>
    Public Sub subRestartEvents()
        tProcessLevelQueue = New Threading.Thread(AddressOf subProcessLevelQueue)
        tProcessNetStatsQueue = New Threading.Thread(AddressOf subProcessNetStatsQueue)
        tProcessStateQueue = New Threading.Thread(AddressOf subProcessStateQueue)
        tProcessTextQueue = New Threading.Thread(AddressOf subProcessTextQueue)
        tProcessRegQueue = New Threading.Thread(AddressOf subProcessRegQueue)
        tProcessErrorQueue = New Threading.Thread(AddressOf subProcessErrorQueue)
        tProcessLoopstatsQueue = New Threading.Thread(AddressOf subProcessLoopstatsQueue)
        SyncLock accessLock
            blThreadStop = False
        End SyncLock
        StartThreads()
    End Sub
    ''' <summary>
    ''' Reads the Shared flag without taking accessLock.
    ''' </summary>
    Public Function IsThreadStopped() As Boolean
        Return blThreadStop
    End Function
    ''' <summary>
    ''' Forwards to frmStats, which Startup creates during construction.
    ''' </summary>
    Public Sub subEnableLocalJBControls(fEnable As Boolean)
        frmStats.subEnableLocalJBControls(fEnable)
    End Sub
    Public Sub subEnableRemoteJBControls(fEnable As Boolean)
        frmStats.subEnableRemoteJBControls(fEnable)
    End Sub

    ''' <summary>
    ''' Starts the seven workers only when the level thread is not alive (Unstarted, or ended), so
    ''' a second call while they run (InitIAX) starts no second set. Only the level thread's state
    ''' is checked, and it decides for all seven. Reset runs first, so any events still queued are
    ''' thrown away, not processed.
    ''' </summary>
    Public Sub StartThreads()
        ' After Shutdown the thread fields are Nothing, so nothing is started and the queues are
        ' not reset until subRestartEvents builds new threads.
        If tProcessLevelQueue IsNot Nothing Then
            Reset()
            If Not tProcessLevelQueue.IsAlive Then
                blThreadStop = False
                ' A Thread object that has run and ended cannot be started again (Start throws
                ' ThreadStateException), so new objects are built for every worker.
                If tProcessLevelQueue.ThreadState <> Threading.ThreadState.Unstarted Then
                    tProcessLevelQueue = New Threading.Thread(AddressOf subProcessLevelQueue)
                    tProcessNetStatsQueue = New Threading.Thread(AddressOf subProcessNetStatsQueue)
                    tProcessStateQueue = New Threading.Thread(AddressOf subProcessStateQueue)
                    tProcessTextQueue = New Threading.Thread(AddressOf subProcessTextQueue)
                    tProcessRegQueue = New Threading.Thread(AddressOf subProcessRegQueue)
                    tProcessErrorQueue = New Threading.Thread(AddressOf subProcessErrorQueue)
                    tProcessLoopstatsQueue = New Threading.Thread(AddressOf subProcessLoopstatsQueue)
                End If
                tProcessLevelQueue.Start()
                tProcessNetStatsQueue.Start()
                tProcessStateQueue.Start()
                tProcessTextQueue.Start()
                tProcessRegQueue.Start()
                tProcessErrorQueue.Start()
                tProcessLoopstatsQueue.Start()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each count is a snapshot of a live concurrent queue and may already be out of date when
    ''' read. Integer widens to Long.
    ''' </summary>
    Public Function GetStateEventQueueCount() As Long
        Return qStateQueue.Count
    End Function
    Public Function GetLevelEventQueueCount() As Long
        Return qLevelQueue.Count
    End Function
    Public Function GetNetStatsEventQueueCount() As Long
        Return qNetStatsQueue.Count
    End Function
    Public Function GetTextEventQueueCount() As Long
        Return qTextQueue.Count
    End Function
    Public Function GetRegEventQueueCount() As Long
        Return qRegQueue.Count
    End Function
    Public Function GetErrorEventQueueCount() As Long
        Return qErrorQueue.Count
    End Function
    Public Function GetLoopstatsEventQueueCount() As Long
        Return qLoopstatsQueue.Count
    End Function
    ''' <summary>
    ''' Replaces each queue with an empty one instead of draining it, so pending events are dropped
    ''' without processing. Workers pick up the new queue on their next pass.
    ''' </summary>
    Public Sub Reset()
        qLevelQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_levels)
        qNetStatsQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_netstats)
        qStateQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_call_state)
        qTextQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_text)
        qRegQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_registration)
        qErrorQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_call_error)
        qLoopstatsQueue = New Concurrent.ConcurrentQueue(Of iaxc_ev_loopstats)
    End Sub
    ''' <summary>
    ''' No Nothing check is made here, unlike the stats-dialog methods; frmDebug is created in
    ''' Startup.
    ''' </summary>
    Public Sub ShowDebugDialog()
        frmDebug.Visible = True
    End Sub
    Public Sub HideDebugDialog()
        frmDebug.Visible = False
    End Sub
    ''' <summary>
    ''' Passes the loop figures straight to the stats form, if it exists.
    ''' </summary>
    Public Sub SetLoopInfo(nNetMic As Integer, nNetSpeaker As Integer, nPaMic As Integer, nPaSpeaker As Integer)
        If frmStats IsNot Nothing Then
            frmStats.SetLoopInfo(nNetMic, nNetSpeaker, nPaMic, nPaSpeaker)
        End If
    End Sub
    Public Sub ShowStatsDialog()
        If frmStats IsNot Nothing Then
            frmStats.Visible = True
        End If
    End Sub
    Public Sub HideStatsDialog()
        If frmStats IsNot Nothing Then
            frmStats.Visible = False
        End If
    End Sub
    Property CallID As String
        Get
            Return rnumber
        End Get
        Set(value As String)
            rnumber = value
        End Set
    End Property
    Property InCall As Boolean
        Get
            Return blInCall
        End Get
        Set(value As Boolean)
            blInCall = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 without queuing when S.Running is False. Otherwise it returns 1, even when
    ''' blInCall is False and nothing was queued. If an exception occurs the function falls out of
    ''' the Catch and returns the Integer default, 0.
    ''' </summary>
    Public Function EventLevelsHandler(inLevel As Integer, outLevel As Integer) As Integer
        Try
            If S.Running = False Then
                Return 0
            End If
            If blInCall Then
                Dim evLevels As New iaxc_ev_levels
                With evLevels
                    .input = inLevel
                    .output = outLevel
                End With
                qLevelQueue.Enqueue(evLevels)
            End If
            Return 1
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Like EventLevelsHandler but with no in-call check, so text is queued at any time while
    ''' S.Running is True. An exception likewise yields 0.
    ''' </summary>
    Public Function EventTextHandler(type As Integer, callNo As Integer, msg As String) As Integer
        Try
            If S.Running = False Then
                Return 0
            End If
            Dim evText As New iaxc_ev_text
            With evText
                .type = type
                .callNo = callNo
                .message = msg
            End With
            qTextQueue.Enqueue(evText)
            Return 1
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Queues errors without checking S.Running. It returns 1 on success, or logs the exception and
    ''' returns 0.
    ''' </summary>
    Public Function EventErrorHandler(errorNo As Integer, errorMsg As String) As Integer
        Try
            Dim evError As New iaxc_ev_call_error
            With evError
                .errorNo = errorNo
                .errorMsg = errorMsg
            End With
            qErrorQueue.Enqueue(evError)
            Return 1
        Catch ex As Exception
            LogEvent("SydaNor", "EventErrorHandler: error - " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function
    ''' <summary>
    ''' Step 1 of the EventDebug trace. The logged count is the queue length before this state is
    ''' added. Steps 2 and 3 are logged when the worker dequeues the state and when DoStateEvents
    ''' runs.
    ''' </summary>
    Public Function EventStateHandler(callNo As Integer, state As Integer, format As Integer, rnumber As String, rname As String, lnumber As String, lcontext As String) As Integer
        Try
            Dim evState As New iaxc_ev_call_state
            With evState
                .callNo = callNo
                .state = state
                .format = format
                .remote = rnumber
                .remote_name = rname
                .local = lnumber
                .local_context = lcontext
            End With
            If S.frmMain.EventDebug = True Then LogEvent("SydaNor", "1 - new state arrivied from dll: " & state & "; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff") & "; count= " & qStateQueue.Count, EventLogEntryType.Information)
            qStateQueue.Enqueue(evState)
            Return 1
        Catch ex As Exception
            LogEvent("SydaNor", "EventStateHandler: error - " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function
    ''' <summary>
    ''' Queues a registration reply as is. Its reply code is turned into text later, in
    ''' SetRegisterText.
    ''' </summary>
    Public Function EventRegHandler(id As Integer, reply As Integer, mcount As Integer) As Integer
        Try
            Dim evReg As New iaxc_ev_registration
            With evReg
                .id = id
                .reply = reply
                .msgcount = mcount
            End With
            qRegQueue.Enqueue(evReg)
            Return 1
        Catch ex As Exception
            LogEvent("SydaNor", "EventRegHandler: error - " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function
    ''' <summary>
    ''' Arguments come in as callNo, rtt, then the seven local figures, then the seven remote ones,
    ''' with losscnt before losspct. This order matches the EventNetstatsHandlerInvoker delegate and
    ''' the worker's call.
    ''' </summary>
    Public Function EventNetstatsHandler(callNo As Integer, rtt As Integer, l_jitter As Integer, l_losscnt As Integer, l_losspct As Integer, l_packets As Integer, l_delay As Integer, l_dropped As Integer, l_ooo As Integer, r_jitter As Integer, r_losscnt As Integer, r_losspct As Integer, r_packets As Integer, r_delay As Integer, r_dropped As Integer, r_ooo As Integer) As Integer
        Try
            Dim evNetstats As New iaxc_ev_netstats
            With evNetstats
                .callNo = callNo
                .rtt = rtt
                .local = New iaxc_netstat
                With .local
                    .jitter = l_jitter
                    .losscnt = l_losscnt
                    .packets = l_packets
                    .delay = l_delay
                    .dropped = l_dropped
                    .ooo = l_ooo
                    .losspct = l_losspct
                End With
                .remote = New iaxc_netstat
                With .remote
                    .jitter = r_jitter
                    .losscnt = r_losscnt
                    .packets = r_packets
                    .delay = r_delay
                    .dropped = r_dropped
                    .ooo = r_ooo
                    .losspct = r_losspct
                End With
            End With
            qNetStatsQueue.Enqueue(evNetstats)
            Return 1
        Catch ex As Exception
            LogEvent("SydaNor", "EventNetstatsHandler: error - " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function
    ''' <summary>
    ''' Delegate marked for the cdecl calling convention, so an instance can be handed to native
    ''' code as a function pointer.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventDTMFHandlerInvoker(callNo As Integer, digit As Char) As Integer
    Public Function EventDTMFHandler(callNo As Integer, digit As Char) As Integer
    End Function
    ''' <summary>
    ''' Queues the four loop counters without checking S.Running.
    ''' </summary>
    Public Function EventLoopstatsHandler(netMic As Integer, netSpeaker As Integer, paMic As Integer, paSpeaker As Integer) As Integer
        Try
            Dim evLoopstats As New iaxc_ev_loopstats
            With evLoopstats
                .netMic = netMic
                .netSpeaker = netSpeaker
                .paMic = paMic
                .paSpeaker = paSpeaker
            End With
            qLoopstatsQueue.Enqueue(evLoopstats)
            Return 1
        Catch ex As Exception
            LogEvent("SydaNor", "EventNetstatsHandler: error - " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function
    ''' <summary>
    ''' The same cdecl marking. Here the delegate also serves to re-enter SetEventLevels through
    ''' Invoke.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventLevelsHandlerInvoker(inLevel As Integer, outLevel As Integer) As Integer
    ''' <summary>
    ''' Returns 0 through Exit Function when S.Running is False, otherwise 1. Example: levels -30
    ''' and -40 while stCurrentState is "Busy" send -30 and -40 to setVoIPLevels, but while it is
    ''' "Free" the page always gets -90 and -90.
    ''' </summary>
    Public Function SetEventLevels(inLevel As Integer, outLevel As Integer) As Integer
        Try
            If S.Running = False Then
                Exit Function
            End If
            ' When called off this control's thread, it re-enters itself through Invoke. The
            ' second pass takes the Else branch on the control's thread.
            If Me.InvokeRequired Then
                Me.Invoke(New EventLevelsHandlerInvoker(AddressOf SetEventLevels), New Object() {inLevel, outLevel})
            Else
                If S.VoIPPhone.stCurrentState <> "Free" Then
                    CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, inLevel, outLevel, "", "")
                Else
                    CommunicationWithServer.subRunJSFunction("setVoIPLevels", 2, -90, -90, "", "")
                End If
            End If
        Catch ex1 As ThreadAbortException
        Catch ex As Exception
            LogEvent("SydaNor", "SetEventLevels: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventRegHandlerInvoker(id As Integer, reply As Integer, mcount As Integer) As Integer
    ''' <summary>
    ''' Passes the reply to S.VoIPPhone.EventRegHandler and writes a readable line to the debug
    ''' form. Example: id 1, reply 18, mcount 0 writes "Register response id:1 reply:ok mcount:0". A
    ''' code outside 6, 18 and 30 shows as "unknown: " and the number. The Return 0 applies only on
    ''' the direct path; the Invoke path returns 1.
    ''' </summary>
    Public Function SetRegisterText(id As Integer, reply As Integer, mcount As Integer) As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New EventRegHandlerInvoker(AddressOf SetRegisterText), New Object() {id, reply, mcount})
            Else
                If S.VoIPPhone Is Nothing Then Return 0
                S.VoIPPhone.EventRegHandler(id, reply, mcount)
                Dim strReply As String
                Select Case reply
                    Case 6
                        strReply = "server unavailable"
                    Case 18
                        strReply = "ok"
                    Case 30
                        strReply = "login failed"
                    Case Else
                        strReply = "unknown: " & reply
                End Select
                If frmDebug IsNot Nothing Then frmDebug.subUpdateText("Register response id:" & id & " reply:" & strReply & " mcount:" & mcount & vbCrLf)
            End If
        Catch ex1 As ThreadAbortException
            'do nothing, this exception is raised when the thread is aborted
        Catch ex As Exception
            LogEvent("SydaNor", "SetRegisterText: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventErrorHandlerInvoker(errorNo As Integer, errorMsg As String) As Integer
    ''' <summary>
    ''' Passes the error to S.VoIPPhone.EventErrorHandler, through Invoke when off this control's
    ''' thread. It returns 1 unless the exception path is taken.
    ''' </summary>
    Public Function DoErrorEvents(errorNo As Integer, errorMsg As String) As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New EventErrorHandlerInvoker(AddressOf S.VoIPPhone.EventErrorHandler), New Object() {errorNo, errorMsg})
            Else
                S.VoIPPhone.EventErrorHandler(errorNo, errorMsg)
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "DoErrorEvents: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventStateHandlerInvoker(callNo As Integer, state As Integer, format As Integer, <MarshalAs(UnmanagedType.BStr)> rnumber As String, <MarshalAs(UnmanagedType.BStr)> rname As String, <MarshalAs(UnmanagedType.BStr)> lnumber As String, <MarshalAs(UnmanagedType.BStr)> lcontext As String) As Integer
    ''' <summary>
    ''' Step 3 of the EventDebug trace is written before any marshalling, so it appears once per
    ''' state even when Invoke is used.
    ''' </summary>
    Public Function DoStateEvents(callNo As Integer, state As Integer, format As Integer, rnumber As String, rname As String, lnumber As String, lcontext As String) As Integer
        Try
            If S.frmMain.EventDebug = True Then LogEvent("SydaNor", "3 - processing new state: " & state & "; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
            If Me.InvokeRequired Then
                Me.Invoke(New EventStateHandlerInvoker(AddressOf S.VoIPPhone.EventStateHandler), New Object() {callNo, state, format, rnumber, rname, lnumber, lcontext})
            Else
                S.VoIPPhone.EventStateHandler(callNo, state, format, rnumber, rname, lnumber, lcontext)
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "DoStateEvents: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function SetTextInvoker(strText As String) As Integer
    ''' <summary>
    ''' Appends a "Debug:" line to the debug form on this control's thread. It returns 1 whether or
    ''' not the form exists.
    ''' </summary>
    Public Function SetText(strText As String) As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetTextInvoker(AddressOf SetText), New Object() {strText})
            Else
                If frmDebug IsNot Nothing Then frmDebug.subUpdateText("Debug:" & strText & vbCrLf)
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "SetText: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventTextHandlerInvoker(type As Integer, callNo As Integer, <MarshalAs(UnmanagedType.BStr)> msg As String) As Integer
    ''' <summary>
    ''' Example: "call 1 using codec|abc" finds "using codec" at index 7, so stCurCodec becomes
    ''' "abc". A message that starts with "using codec" (index 0) is not matched. With no "|",
    ''' IndexOf gives -1 and the whole message is kept. This step runs before the InvokeRequired
    ''' check, so on the re-entered pass it is repeated with the same result.
    ''' </summary>
    Public Function SetEventText(type As Integer, callNo As Integer, <MarshalAs(UnmanagedType.BStr)> msg As String) As Integer
        Try
            If S.Running = False Then
                Exit Function
            End If
            If msg.IndexOf("using codec") > 0 Then
                stCurCodec = msg.Substring(msg.IndexOf("|"c) + 1)
            End If
            If Me.InvokeRequired Then
                Me.Invoke(New EventTextHandlerInvoker(AddressOf SetEventText), New Object() {type, callNo, msg})
            Else
                If S.VoIPPhone IsNot Nothing Then S.VoIPPhone.EventTextHandler(type, callNo, msg)
                If frmDebug IsNot Nothing Then frmDebug.subUpdateText("Text - " & msg & vbCrLf)
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "SetEventText: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventLoopstatsHandlerInvoker(netMic As Integer, netSpeaker As Integer, paMic As Integer, paSpeaker As Integer) As Integer
    ''' <summary>
    ''' Returns 0 when S.Running is False or S.VoIPPhone is Nothing on the direct path, otherwise 1.
    ''' </summary>
    Public Function SetEventLoopstats(netMic As Integer, netSpeaker As Integer, paMic As Integer, paSpeaker As Integer) As Integer
        Try
            If S.Running = False Then
                Exit Function
            End If
            If Me.InvokeRequired Then
                ' Actually calls the same method recursively but now from a different thread.
                ' The code will enter the else section the second time this method runs.
                Me.Invoke(New EventLoopstatsHandlerInvoker(AddressOf SetEventLoopstats), New Object() {netMic, netSpeaker, paMic, paSpeaker})
            Else
                If S.VoIPPhone Is Nothing Then Return 0
                S.VoIPPhone.EventLoopstatsHandler(netMic, netSpeaker, paMic, paSpeaker)
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "SetEventNetStats: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)> Public Delegate Function EventNetstatsHandlerInvoker(callNo As Integer, rtt As Integer, l_jitter As Integer, l_losscnt As Integer, l_losspct As Integer, l_packets As Integer, l_delay As Integer, l_dropped As Integer, l_ooo As Integer, r_jitter As Integer, r_losscnt As Integer, r_losspct As Integer, r_packets As Integer, r_delay As Integer, r_dropped As Integer, r_ooo As Integer) As Integer
    ''' <summary>
    ''' Does the full statistics work on the UI thread. It forwards the figures to S.VoIPPhone,
    ''' fills the stats form, grades the line health and sends it to setVoIPHealth, then records
    ''' stLastNetStats and logs the figures to the debug form.
    ''' </summary>
    Public Function SetEventNetStats(callNo As Integer, rtt As Integer, l_jitter As Integer, l_losscnt As Integer, l_losspct As Integer, l_packets As Integer, l_delay As Integer, l_dropped As Integer, l_ooo As Integer, r_jitter As Integer, r_losscnt As Integer, r_losspct As Integer, r_packets As Integer, r_delay As Integer, r_dropped As Integer, r_ooo As Integer) As Integer
        Try
            If S.Running = False Then
                Exit Function
            End If
            If Me.InvokeRequired Then
                Me.Invoke(New EventNetstatsHandlerInvoker(AddressOf SetEventNetStats), New Object() {callNo, rtt, l_jitter, l_losscnt, l_losspct, l_packets, l_delay, l_dropped, l_ooo, r_jitter, r_losscnt, r_losspct, r_packets, r_delay, r_dropped, r_ooo})
            Else
                S.VoIPPhone.EventNetstatsHandler(callNo, rtt, l_jitter, l_losscnt, l_losspct, l_packets, l_delay, l_dropped, l_ooo, r_jitter, r_losscnt, r_losspct, r_packets, r_delay, r_dropped, r_ooo)
                If frmStats IsNot Nothing Then
                    ' The stats form takes a different argument order: the local figures with
                    ' losspct last, then rtt, then the remote figures with losspct last.
                    frmStats.subSetNetStats(l_jitter, l_losscnt, l_packets, l_delay, l_dropped, l_ooo, l_losspct, rtt, r_jitter, r_losscnt, r_packets, r_delay, r_dropped, r_ooo, r_losspct)
                End If
                ' Only rtt and the local jitter, loss percentage and delay decide the grade;
                ' remote figures play no part.
                nLevel = funGetVoIPHealth(rtt, l_jitter, l_losspct, l_delay)
                CommunicationWithServer.subRunJSFunction("setVoIPHealth", 1, nLevel, "", "", "")
                Dim stStats As String = "NetStats: callNo:" & callNo & ", rtt:" & rtt & ", local:jitter:" & l_jitter & ", losscnt:" & l_losscnt & ", losspct:" & l_losspct & vbCrLf & ", packets:" & l_packets & ", delay:" & l_delay & ", dropped:" & l_dropped & ", ooo:" & l_ooo & ", remote:jitter:" & r_jitter & ", losscnt:" & r_losscnt & ", losspct:" & r_losspct & ", packets:" & r_packets & ", delay:" & r_delay & ", dropped:" & r_dropped & ", ooo:" & r_ooo & vbCrLf
                ' The field order here must match the default value of stLastNetStats, fifteen
                ' fields after a leading pipe.
                stLastNetStats = "|" & rtt & "|" & l_jitter & "|" & l_losscnt & "|" & l_losspct & "|" & l_packets & "|" & l_delay & "|" & l_dropped & "|" & l_ooo & "|" & r_jitter & "|" & r_losscnt & "|" & r_losspct & "|" & r_packets & "|" & r_delay & "|" & r_dropped & "|" & r_ooo
                If frmDebug IsNot Nothing Then frmDebug.subUpdateText(stStats)
                ' Only a grade of 1 or 2 adds the CPU usage. Even then, the statistics go out
                ' through SendNetStatToCC4Web only when GetCPUUsage returns text.
                If nLevel > 0 Then
                    Dim stCPU As String = S.frmMain.GetCPUUsage(False)
                    If stCPU.Length > 0 Then
                        If frmDebug IsNot Nothing Then frmDebug.subUpdateText(stCPU & vbCrLf)
                        S.VoIPPhone.SendNetStatToCC4Web(stStats & vbCrLf & stCPU)
                    End If
                End If
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "SetEventNetStats: error - " & ex.Message, EventLogEntryType.Error)
        End Try
        Return 1
    End Function
    ''' <summary>
    ''' Each figure is graded 0 or 1, and the first one beyond its upper band returns 2 at once. The
    ''' result is 1 if any figure graded 1, otherwise 0. Example: rtt 150, delay 100, jitter 30,
    ''' loss 0 gives nRTT 1 and so returns 1, while rtt 250 returns 2 before the other figures are
    ''' looked at.
    ''' </summary>
    Private Function funGetVoIPHealth(rtt As Integer, jitter As Integer, losspct As Integer, delay As Integer) As Integer
        Dim nRTT As Integer
        Dim nDelay As Integer
        Dim nJitter As Integer
        Dim nLoss As Integer
        Select Case rtt
            Case Is <= 100
                nRTT = 0
            Case Is <= 200
                nRTT = 1
            Case Else
                Return 2
        End Select
        Select Case delay
            Case Is <= 125
                nDelay = 0
            Case Is <= 200
                nDelay = 1
            Case Else
                Return 2
        End Select
        Select Case jitter
            Case Is <= 45
                nJitter = 0
            Case Is <= 75
                nJitter = 1
            Case Else
                Return 2
        End Select
        Select Case losspct
            Case Is <= 1
                nLoss = 0
            Case Is <= 3
                nLoss = 1
            Case Else
                Return 2
        End Select
        ' Or evaluates every comparison, which is harmless here since they are plain comparisons.
        If nRTT = 1 Or nDelay = 1 Or nJitter = 1 Or nLoss = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Typing a lowercase x in txtInfo hides this whole control.
    ''' </summary>
    Private Sub txtInfo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtInfo.KeyPress
        If e.KeyChar = "x" Then
            Me.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' The stop flag is set first, so any worker waiting in subRunOnUIThread stops waiting. Each
    ''' Abort raises ThreadAbortException in its worker, and Join blocks until that thread has
    ''' ended. The thread fields are then set to Nothing, so StartThreads does nothing until new
    ''' threads are built. Only tProcessErrorQueue is checked, so all seven fields are assumed to be
    ''' set together.
    ''' </summary>
    Public Sub Shutdown()
        SyncLock accessLock
            blThreadStop = True
        End SyncLock

        If tProcessErrorQueue IsNot Nothing Then
            tProcessLoopstatsQueue.Abort()
            tProcessLoopstatsQueue.Join()
            tProcessLoopstatsQueue = Nothing
            tProcessLevelQueue.Abort()
            tProcessLevelQueue.Join()
            tProcessLevelQueue = Nothing
            tProcessNetStatsQueue.Abort()
            tProcessNetStatsQueue.Join()
            tProcessNetStatsQueue = Nothing
            tProcessStateQueue.Abort()
            tProcessStateQueue.Join()
            tProcessStateQueue = Nothing
            tProcessTextQueue.Abort()
            tProcessTextQueue.Join()
            tProcessTextQueue = Nothing
            tProcessRegQueue.Abort()
            tProcessRegQueue.Join()
            tProcessRegQueue = Nothing
            tProcessErrorQueue.Abort()
            tProcessErrorQueue.Join()
            tProcessErrorQueue = Nothing
            frmDebug.ClosingDown()
            frmStats.ClosingDown()
        End If
    End Sub
#Region "QueueWorkers"
    ''' <summary>
    ''' The body of each queue worker: until blThreadStop, takes the next event of its queue in
    ''' arrival order and hands it to subProcess, sleeping nQueueSleepTime ms while the queue is
    ''' empty. The queue is read through funQueue on every pass, because Reset replaces the queues.
    ''' The worker is a background thread, so it never keeps the program from ending.
    ''' </summary>
    Private Sub subProcessQueue(Of T)(ByVal funQueue As Func(Of Concurrent.ConcurrentQueue(Of T)), ByVal subProcess As Action(Of T), ByRef fProcessing As Boolean)
        ' One variable is reused for every item. TryDequeue overwrites it on each pass.
        Dim evItem As T = Nothing
        ' Set from inside the thread, so it takes effect as soon as the worker starts.
        Thread.CurrentThread.IsBackground = True
        Do Until blThreadStop
            Try
                ' funQueue is called on every pass, so a queue replaced by Reset is picked up on
                ' the next dequeue.
                If funQueue().TryDequeue(evItem) Then
                    fProcessing = True
                    subProcess(evItem)
                    fProcessing = False
                Else
                    ' The sleep happens only when the queue is empty, so a backlog drains without
                    ' pauses.
                    Thread.Sleep(nQueueSleepTime)
                End If
            Catch ex1 As ThreadAbortException
                ' Shutdown aborts the workers; the abort ends the loop.
            Catch ex As Exception
                ' Clears the flag so that an item which threw does not leave it set. The loop then
                ' goes on to the next item.
                fProcessing = False
                LogEvent("SydaNor", "subProcessQueue: error - " & ex.Message, EventLogEntryType.Error)
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Runs a Set*/Do* method on the UI thread. This control is hidden and has no window handle,
    ''' so under Mono Me.InvokeRequired is False on a worker thread; the main form has one, so the
    ''' call is marshalled through it and the method takes its UI-thread branch. The wait ends early
    ''' when the workers are told to stop, so Shutdown on the UI thread
    ''' never waits on a worker that waits on the UI thread. Before the main form has a handle the
    ''' method runs here.
    ''' </summary>
    Private Sub subRunOnUIThread(ByVal dMethod As [Delegate], ByVal ParamArray args() As Object)
        ' Marshals through the control returned by S.frmMain, not through this control.
        Dim ctlUI As Control = S.frmMain
        If ctlUI IsNot Nothing AndAlso ctlUI.IsHandleCreated AndAlso ctlUI.InvokeRequired Then
            ' BeginInvoke, unlike Invoke, lets the worker stop waiting. WaitOne(100) rechecks
            ' blThreadStop every 100 ms until the call completes.
            Dim arCall As IAsyncResult = ctlUI.BeginInvoke(dMethod, args)
            Do Until arCall.AsyncWaitHandle.WaitOne(100) OrElse blThreadStop
            Loop
        Else
            ' Runs the method on this worker thread, and the method then applies its own
            ' InvokeRequired check.
            dMethod.DynamicInvoke(args)
        End If
    End Sub
    Private Sub subProcessLevelQueue()
        ' CInt rounds the Single fields back to Integer. Values that entered as Integers come back
        ' exactly.
        subProcessQueue(Function() qLevelQueue, Sub(ev As iaxc_ev_levels) subRunOnUIThread(New EventLevelsHandlerInvoker(AddressOf SetEventLevels), CInt(ev.input), CInt(ev.output)), fProcessingLevelQueueItem)
    End Sub
    Private Sub subProcessNetStatsQueue()
        ' The fields are passed in the same order the EventNetstatsHandlerInvoker delegate
        ' declares, with losscnt before losspct on each side.
        subProcessQueue(Function() qNetStatsQueue, Sub(ev As iaxc_ev_netstats) subRunOnUIThread(New EventNetstatsHandlerInvoker(AddressOf SetEventNetStats), ev.callNo, ev.rtt, ev.local.jitter, ev.local.losscnt, ev.local.losspct, ev.local.packets, ev.local.delay, ev.local.dropped, ev.local.ooo, ev.remote.jitter, ev.remote.losscnt, ev.remote.losspct, ev.remote.packets, ev.remote.delay, ev.remote.dropped, ev.remote.ooo), fProcessingNetStatsQueueItem)
    End Sub
    ''' <summary>
    ''' Step 2 of the EventDebug trace is written when a state leaves the queue.
    ''' </summary>
    Private Sub subProcessStateQueue()
        subProcessQueue(Function() qStateQueue, Sub(ev As iaxc_ev_call_state)
                                                    If S.frmMain.EventDebug = True Then LogEvent("SydaNor", "2 - state taken from queue: " & ev.state & "; date=" & Date.Now.ToString("dd-MM-yyyy hh:mm:ss.ffff"), EventLogEntryType.Information)
                                                    subRunOnUIThread(New EventStateHandlerInvoker(AddressOf DoStateEvents), ev.callNo, ev.state, ev.format, ev.remote, ev.remote_name, ev.local, ev.local_context)
                                                End Sub, fProcessingCurrentStateQueueItem)
    End Sub
    Private Sub subProcessTextQueue()
        ' The message goes through SetEventText, which parses the codec before it marshals.
        subProcessQueue(Function() qTextQueue, Sub(ev As iaxc_ev_text) subRunOnUIThread(New EventTextHandlerInvoker(AddressOf SetEventText), ev.type, ev.callNo, ev.message), fProcessingTextQueueItem)
    End Sub
    Private Sub subProcessRegQueue()
        ' SetRegisterText both forwards the reply and writes the readable line.
        subProcessQueue(Function() qRegQueue, Sub(ev As iaxc_ev_registration) subRunOnUIThread(New EventRegHandlerInvoker(AddressOf SetRegisterText), ev.id, ev.reply, ev.msgcount), fProcessingRegQueueItem)
    End Sub
    Private Sub subProcessErrorQueue()
        ' Errors go through DoErrorEvents, which forwards them to S.VoIPPhone.EventErrorHandler.
        subProcessQueue(Function() qErrorQueue, Sub(ev As iaxc_ev_call_error) subRunOnUIThread(New EventErrorHandlerInvoker(AddressOf DoErrorEvents), ev.errorNo, ev.errorMsg), fProcessingErrorQueueItem)
    End Sub
    Private Sub subProcessLoopstatsQueue()
        ' Loop counters go through SetEventLoopstats, which forwards them to
        ' S.VoIPPhone.EventLoopstatsHandler.
        subProcessQueue(Function() qLoopstatsQueue, Sub(ev As iaxc_ev_loopstats) subRunOnUIThread(New EventLoopstatsHandlerInvoker(AddressOf SetEventLoopstats), ev.netMic, ev.netSpeaker, ev.paMic, ev.paSpeaker), fProcessingLoopstatsQueueItem)
    End Sub
#End Region
    ''' <summary>
    ''' The worker threads are instance fields, while the queues and flags they serve are Shared.
    ''' </summary>
    Private tProcessLevelQueue As Thread
    Private tProcessNetStatsQueue As Thread
    Private tProcessStateQueue As Thread
    Private tProcessTextQueue As Thread
    Private tProcessRegQueue As Thread
    Private tProcessErrorQueue As Thread
    Private tProcessLoopstatsQueue As Thread
    ''' <summary>
    ''' strSource is not used. Every entry goes to the "SydaNor" source, and any write failure
    ''' goes to subClearEventLog with the exception text.
    ''' </summary>
    Public Sub LogEvent(strSource As String, strMsg As String, nType As EventLogEntryType)
        Try
            EventLog.WriteEntry("SydaNor", strMsg, nType)
        Catch ex As Exception
            S.frmMain.subClearEventLog("The eventlog is full, please check the 'SydaNor' eventlog.  Set it to overwrite as needed. error:" + ex.Message)
        End Try
    End Sub
    Public Function IsVistaOrHigher() As Boolean
        ' True when the OS major version is 6 or higher.
        Return Environment.OSVersion.Version.Major >= 6 ' Windows Vista or higher
    End Function
    ''' <summary>
    ''' Puts new text in front. Once the box holds more than 2000 characters, the tail is cut by the
    ''' new text's length, so the length stays the same. Example: 2100 characters plus 50 new gives
    ''' the 50 new ones plus the first 2050 old ones, 2100 in all.
    ''' </summary>
    Public Sub subUpdateText(stText As String)
        If txtInfo.Text.Length > 2000 Then
            txtInfo.Text = stText & txtInfo.Text.Substring(0, txtInfo.Text.Length - stText.Length)
        Else
            txtInfo.Text = stText & txtInfo.Text
        End If
    End Sub
End Class
