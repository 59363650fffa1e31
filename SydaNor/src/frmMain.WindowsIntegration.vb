' Connects the main form to Windows: it registers global hotkeys from user settings and dispatches
' WM_HOTKEY, records device-interface arrivals and removals in shared fields, writes to the event
' log, checks and requests elevation, parses the command line, and reads or changes system font
' smoothing. Hotkey registration and the later WM_HOTKEY messages are tied to Me.Handle, so
' subRegisterHotKeys needs the form's window to exist, and subUnregisterHotKeys releases the same
' five IDs. GetFontSmoothing saves the current smoothing settings in shared fields that
' DisableFontSmoothing later writes back. Failures in the hotkey, event-log, elevation and
' font-smoothing code are logged through LogEvent or caught and dropped rather than raised.
Imports mshtml
Imports System.Security.Principal
Imports System.Deployment.Application
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Web

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by WndProc on WM_DEVICECHANGE: the name and UTC time of the most recent
    ''' device-interface arrival and of the last removal that passed the one-second and "@" filter.
    ''' </summary>
    Public Shared strLastDeviceArrival As String = ""
    Public Shared strLastDeviceRemoval As String = ""
    ''' <summary>
    ''' Arrival time starts at startup, but removal time starts at Date.MinValue, so the very first
    ''' removal always passes the time check in WndProc.
    ''' </summary>
    Public Shared dtLastDeviceArrival As Date = Date.UtcNow
    Public Shared dtLastDeviceRemoval As Date = Date.MinValue

    ''constant values for key combinations
    Public Shared HOTKEY_BRING_TO_FRONT As Integer = 1
    ''' <summary>
    ''' Each ID is passed to RegisterHotKey and comes back as the wParam of WM_HOTKEY, so WndProc
    ''' and funGetHotKeyName match on these same values; they must stay distinct.
    ''' </summary>
    Public Shared HOTKEY_CALL_ANSWER_END As Integer = 2
    Public Shared HOTKEY_DIAL_SELECTED_NUMBER As Integer = 3
    Public Shared HOTKEY_ENQUIRY_CALL As Integer = 4
    Public Shared HOTKEY_TRANSFER As Integer = 5
    ''
    Public Shared stDefLoginURLs As String =
        "https://login-bc1df.agentcloud.example/;https://login-bc1dr.agentcloud.example/;" &
        "https://login-bc1dc.agentcloud.example/;https://login-bc1dh.agentcloud.example/;" &
        "https://login-bc1cf.agentcloud.example/;https://login-bc1cr.agentcloud.example/;" &
        "https://login-bc1cc.agentcloud.example/;https://login-bc1ch.agentcloud.example/;" &
        "https://login-bc2df.agentcloud.example/;https://login-bc2dr.agentcloud.example/;" &
        "https://login-bc2dc.agentcloud.example/;https://login-bc2dh.agentcloud.example/;" &
        "https://login-bc2cf.agentcloud.example/;https://login-bc2cr.agentcloud.example/;" &
        "https://login-bc2cc.agentcloud.example/;https://login-bc2ch.agentcloud.example/;" &
        "https://login-bvdf.agentcloud.example/;https://login-bvdr.agentcloud.example/;" &
        "https://login-bvdc.agentcloud.example/;https://login-bvdh.agentcloud.example/;" &
        "https://login-bvcf.agentcloud.example/;https://login-bvcr.agentcloud.example/;" &
        "https://login-bvcc.agentcloud.example/;https://login-bvch.agentcloud.example/;" &
        "https://login-miue.agentcloud.example/;https://login-miuz.agentcloud.example/;" &
        "https://login-mium.agentcloud.example/;https://login-miup.agentcloud.example/;" &
        "https://login-miee.agentcloud.example/;https://login-miez.agentcloud.example/;" &
        "https://login-miem.agentcloud.example/;https://login-miep.agentcloud.example/"
    ''' <summary>
    ''' Like the list above, one string of login URLs each ending in "/" and separated by ";", so
    ''' splitting on ";" yields one URL per entry.
    ''' </summary>
    Public Shared stDef2ndLoginURLs As String =
        "https://login-meue.agentcloud.example/;https://login-meuz.agentcloud.example/;" &
        "https://login-meum.agentcloud.example/;https://login-meup.agentcloud.example/;" &
        "https://login-meee.agentcloud.example/;https://login-meez.agentcloud.example/;" &
        "https://login-meem.agentcloud.example/;https://login-meep.agentcloud.example/;" &
        "https://login-mcue.agentcloud.example/;https://login-mcuz.agentcloud.example/;" &
        "https://login-mcum.agentcloud.example/;https://login-mcup.agentcloud.example/;" &
        "https://login-mcee.agentcloud.example/;https://login-mcez.agentcloud.example/;" &
        "https://login-mcem.agentcloud.example/;https://login-mcep.agentcloud.example/;" &
        "https://login-cbrl.agentcloud.example/;https://login-cbrb.agentcloud.example/;" &
        "https://login-cbrj.agentcloud.example/;https://login-cbra.agentcloud.example/;" &
        "https://login-cbsl.agentcloud.example/;https://login-cbsb.agentcloud.example/;" &
        "https://login-cbsj.agentcloud.example/;https://login-cbsa.agentcloud.example/;" &
        "https://login-cvrl.agentcloud.example/;https://login-cvrb.agentcloud.example/;" &
        "https://login-cvrj.agentcloud.example/;https://login-cvra.agentcloud.example/;" &
        "https://login-cvsl.agentcloud.example/;https://login-cvsb.agentcloud.example/;" &
        "https://login-cvsj.agentcloud.example/;https://login-cvsa.agentcloud.example/"
    ''' <summary>
    ''' Entries alternate a short label and its URL (no trailing slash), so after splitting on ";"
    ''' an even index is a label and the next odd index is its URL.
    ''' </summary>
    Public Shared stDefEmergencyURLs As String =
        "Birm;https://birmingham-access.agentcloud.example;" &
        "Lon;https://london-access.agentcloud.example;" &
        "Man;https://manchester-access.agentcloud.example"

    'Global structures and variables

#Region "update"




#End Region

#Region "global vars and constants"


#End Region

    ''' <summary>
    ''' Reads each configured key code from the settings and registers it under its fixed ID; a
    ''' value of zero or below means the action has no hotkey and is skipped.
    ''' </summary>
    Private Sub subRegisterHotKeys()
        Dim nKey As Long

        'register bring to front application hotkey
        nKey = My.Settings.KeyBringToFront
        If (nKey > 0) Then
            ' The Boolean result is ignored here; a failed registration has already been logged
            ' inside funRegisterHotKey.
            funRegisterHotKey(HOTKEY_BRING_TO_FRONT, nKey)
        End If

        'register call answer/end key
        nKey = My.Settings.KeyAnswerEnd
        If (nKey > 0) Then
            funRegisterHotKey(HOTKEY_CALL_ANSWER_END, nKey)
        End If

        'dial selected number
        nKey = My.Settings.KeyDialSelected
        If (nKey > 0) Then
            funRegisterHotKey(HOTKEY_DIAL_SELECTED_NUMBER, nKey)
        End If

        'enquiry call key
        nKey = My.Settings.KeyEnquiryCall
        If (nKey > 0) Then
            funRegisterHotKey(HOTKEY_ENQUIRY_CALL, nKey)
        End If

        'transfer key
        nKey = My.Settings.KeyTransfer
        If (nKey > 0) Then
            funRegisterHotKey(HOTKEY_TRANSFER, nKey)
        End If
    End Sub

    ''hotkey related
    Public Function funRegisterHotKey(ByVal nHotKeyID As Integer,
                                      ByVal nKey As Long) As Boolean
        Try
            ' The low 16 bits of the stored value are passed as the key code and funGetKeyModifers
            ' derives the modifiers from the same value; for example &H20041 And &HFFFF gives
            ' &H41.
            If (RegisterHotKey(Me.Handle,
                               nHotKeyID,
                               funGetKeyModifers(nKey),
                               Convert.ToInt32(nKey And &HFFFF))) Then

                Return True

            Else
                ' A False return from RegisterHotKey is reported as a conflict with a combination
                ' already taken elsewhere in the system.
                LogEvent("SydaNor", "RegisterHotKey error: requested hotkey for " & funGetHotKeyName(nHotKeyID) & " already is assigned in the system", EventLogEntryType.Error)

                Return False
            End If

        Catch ex As Exception
            ' On an exception the function falls through without Return, so the caller receives
            ' the Boolean default, False.
            LogEvent("SydaNor", "RegisterHotKey error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Maps a hotkey ID to a readable name for log messages; any ID outside the five constants
    ''' gives "unknown".
    ''' </summary>
    Private Function funGetHotKeyName(ByVal nHotKeyID As Integer) As String
        Select Case nHotKeyID
            Case HOTKEY_BRING_TO_FRONT
                Return "Bring to Front"
            Case HOTKEY_CALL_ANSWER_END
                Return "Call Answer/End"
            Case HOTKEY_DIAL_SELECTED_NUMBER
                Return "Dial selected number"
            Case HOTKEY_ENQUIRY_CALL
                Return "Enquiry Call"
            Case HOTKEY_TRANSFER
                Return "Transfer"
            Case Else
                Return "unknown"
        End Select
    End Function


    ''' <summary>
    ''' Releases all five IDs whether or not they were registered; subUnregisterHotKey ignores the
    ''' result, so IDs that were skipped at registration cause no error.
    ''' </summary>
    Private Sub subUnregisterHotKeys()
        subUnregisterHotKey(HOTKEY_BRING_TO_FRONT)
        subUnregisterHotKey(HOTKEY_CALL_ANSWER_END)
        subUnregisterHotKey(HOTKEY_DIAL_SELECTED_NUMBER)
        subUnregisterHotKey(HOTKEY_ENQUIRY_CALL)
        subUnregisterHotKey(HOTKEY_TRANSFER)
    End Sub

    Public Sub subUnregisterHotKey(ByVal nKey As Integer)
        UnregisterHotKey(Me.Handle,
                         nKey)
    End Sub

    ''global hotkeys
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Hotkeys are dispatched on the ID in wParam. Device-change messages update the shared
        ' fields above. Every message, except WM_CLOSEBTN while a close is already under way, is
        ' then passed to the base form.
        Dim strDeviceName As String = ""

        'hotkeys
        If (m.Msg = WM_HOTKEY) Then
            Try
                ' The order differs by action: answer/end brings the window forward before acting,
                ' while dial acts first and then brings the window forward.
                Select Case (m.WParam.ToInt32())

                    Case HOTKEY_BRING_TO_FRONT
                        subBringToFront()

                    Case HOTKEY_CALL_ANSWER_END
                        subBringToFront()
                        subVoipAnswerEndCall()

                    Case HOTKEY_DIAL_SELECTED_NUMBER
                        subDialNumber()
                        subBringToFront()

                    Case HOTKEY_ENQUIRY_CALL
                        subEnquiryCall()

                    Case HOTKEY_TRANSFER
                        subTransfer()

                    ' Any exception from a hotkey action is swallowed, so one failing action
                    ' cannot break message processing.
                    Case Else
                        ''do nothing

                End Select
            Catch ex As Exception
                ''just in case
            End Try

        ElseIf m.Msg = WM_CLOSEBTN Then
            ''WM_CLOSE received
            If (bAlreadyClosing) Then
                ' Returning here skips MyBase.WndProc, so a repeated close message is dropped
                ' while the form is already closing.
                Return
            End If

        ElseIf (m.Msg = WM_DEVICECHANGE) Then
            ' lParam points to a structure whose layout depends on its type, so only the common
            ' header is read first, and the larger device-interface structure is read only once
            ' dbch_devicetype confirms it.
            Dim hdr As DEV_BROADCAST_HDR
            If m.WParam.ToInt32 = DBT_DEVICEARRIVAL Then
                hdr = Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR))

                If hdr.dbch_devicetype = DBT_DEVTYP_DEVICEINTERFACE Then
                    Dim hdrv As DEV_BROADCAST_DEVICEINTERFACE = Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_DEVICEINTERFACE))
                    ' Arrivals are recorded every time, with no debounce or name filter.
                    strLastDeviceArrival = GetDeviceName(hdrv)
                    dtLastDeviceArrival = Date.UtcNow
                End If
            ElseIf m.WParam.ToInt32 = DBT_DEVICEREMOVECOMPLETE Then
                hdr = Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR))

                If hdr.dbch_devicetype = DBT_DEVTYP_DEVICEINTERFACE Then
                    Dim hdrv As DEV_BROADCAST_DEVICEINTERFACE = Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_DEVICEINTERFACE))
                    strDeviceName = GetDeviceName(hdrv)
                    ' A removal is recorded only when DateDiff counts more than one second since
                    ' the last recorded one, and only when the name has no "@".
                    If (DateDiff(DateInterval.Second, dtLastDeviceRemoval, Date.UtcNow) > 1 And
                        strDeviceName.IndexOf("@") = -1) Then
                        ' GetDeviceName is called again here rather than reusing strDeviceName, so
                        ' the stored name comes from a second read of the same structure.
                        strLastDeviceRemoval = GetDeviceName(hdrv)
                        dtLastDeviceRemoval = Date.UtcNow
                    End If
                End If
            End If

        End If

        MyBase.WndProc(m)
    End Sub

#Region "event log"
    Public Sub subClearEventLog(ByVal strMsg As String)
    End Sub
    ''' <summary>
    ''' Unlike LogEvent, this writes under the source name passed by the caller. The text line
    ''' passed to subUpdateText after the Try block is sent whether or not the write succeeded.
    ''' </summary>
    Public Sub LogEventStart(ByVal strSource As String, ByVal strMsg As String, ByVal nType As System.Diagnostics.EventLogEntryType)
        Try
            System.Diagnostics.EventLog.WriteEntry(strSource, strMsg, nType)

        Catch ex As Exception
            subClearEventLog("The eventlog is full, please check the 'SydaNor' eventlog.  Set it to overwrite as needed. error:" & ex.Message)
        End Try
        S.VoipHelper.subUpdateText("using eventlogs" & vbCrLf)
    End Sub

    ''' <summary>
    ''' The outer Try catches anything thrown while handling a failed write, so logging never raises
    ''' an exception to the caller; callers rely on this from inside their own Catch blocks.
    ''' </summary>
    Public Sub LogEvent(ByVal strSource As String,
                        ByVal strMsg As String,
                        Optional ByVal nType As EventLogEntryType = EventLogEntryType.Error)
        Try
            Try
                ' Always writes under the "SydaNor" source, whatever strSource is passed.
                System.Diagnostics.EventLog.WriteEntry("SydaNor", strMsg, nType)
            Catch ex As Exception
                subClearEventLog("The eventlog is full, please check the 'SydaNor' eventlog.  Set it to overwrite as needed. error:" & ex.Message)
            End Try
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''elevation related
    Public Function IsVistaOrHigher() As Boolean
        ' Compares only the major OS version number: 6 and above passes.
        Return Environment.OSVersion.Version.Major >= 6
    End Function

    ''' <summary>
    ''' Checks the current process token. Under UAC a process that is not elevated usually reports
    ''' False even for a member of the Administrators group.
    ''' </summary>
    Public Function IsAdmin() As Boolean
        Dim id As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim p As WindowsPrincipal = New WindowsPrincipal(id)
        Return p.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' Starts a second copy of this executable with the "runas" verb, which needs UseShellExecute
    ''' and shows the elevation prompt; the current copy exits only if the start succeeds.
    ''' </summary>
    Public Sub RestartElevated()
        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        startInfo.UseShellExecute = True
        startInfo.WorkingDirectory = Environment.CurrentDirectory
        startInfo.FileName = Application.ExecutablePath
        startInfo.Verb = "runas"


        Try
            Dim p As Process = Process.Start(startInfo)
        Catch ex As Exception

            ' Process.Start throws when the elevation prompt is declined, so the running instance
            ' stays open and unchanged.
            Return
            ' If cancelled, do nothing
        End Try

        Application.Exit()
    End Sub

    ''unhandled errors
    Public Sub UnhandledExceptionEventRaised(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' Only terminating exceptions are handled. The message box blocks, so the event-log entry
        ' is written after the user dismisses it.
        If e.IsTerminating Then
            Dim ex As Object = e.ExceptionObject
            MessageBox.Show("An unexpected application error has happened. " & vbCrLf &
                "please check your EventLog for more details and contact your helpdesk.")
            LogEvent("SydaNor", "UnhandledExceptionEventRaised error: " & ex.ToString() & vbCrLf, EventLogEntryType.Error)
        End If
    End Sub

    ''' <summary>
    ''' Registers the "SydaNor" source under the Application log when EventLog.Exists("SydaNor")
    ''' reports False. Creating a source needs administrative rights, and any failure is ignored, so
    ''' later writes may fail and be handled inside LogEvent.
    ''' </summary>
    Public Sub StartEventLogging()
        Try
            If Not EventLog.Exists("SydaNor") Then
                EventLog.CreateEventSource("SydaNor", "Application")
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "url related"

#End Region

    ''' <summary>
    ''' Makes one pass over the arguments: a "-" switch sets which output the next value fills, and
    ''' any value not bound to a known switch is collected and shown in a usage box. Returns True if
    ''' at least one known switch received a value. stAutoLogin is reset to "" first; the other
    ''' outputs keep their incoming values unless given.
    ''' </summary>
    Public Function funGetCommandLine(ByRef stUser As String,
                                      ByRef stPassword As String,
                                      ByRef stSite As String,
                                      ByRef stAutoLogin As String,
                                      ByRef stUseSSL As String) As Boolean
        Dim stUsage As String =
            "-u <user id> 'user name'" & vbCrLf &
            "-p <password> 'user password'" & vbCrLf &
            "-w <site> 'web site, without http'" & vbCrLf &
            "-a <true|false> 'autologin'" & vbCrLf &
            "-s <true|false> 'use ssl'"
        Dim bIsValue As Boolean = False
        ' True only during the first iteration, so element 0 of GetCommandLineArgs, the executable
        ' path, is never reported as unknown.
        Dim bUnknown As Boolean = True

        funGetCommandLine = False
        stAutoLogin = ""

        'Get array of command line args
        Dim argCMD As String = ""
        ' nLastArg is not reset after a value is consumed, so "-u x y" assigns "x" and then
        ' overwrites stUser with "y".
        Dim nLastArg As CMD_LINE_ARGS = CMD_LINE_ARGS.UNKNOWN

        For Each arg In Environment.GetCommandLineArgs()

            Try
                ' An empty argument makes Substring throw; it is then treated as a key, but no
                ' switch branch matches it, so it is ignored.
                bIsValue = (arg.Substring(0, 1) <> "-")
            Catch ex As Exception
                bIsValue = False
            End Try
            'to have a 1-pass loop we do 2 checks, first check if it is a value
            If (bIsValue = True) Then
                Select Case nLastArg
                    Case CMD_LINE_ARGS.AUTOLOGIN
                        stAutoLogin = arg
                        funGetCommandLine = True
                        Exit Select

                    Case CMD_LINE_ARGS.PASSWORD
                        stPassword = arg
                        funGetCommandLine = True
                        Exit Select

                    Case CMD_LINE_ARGS.SITE
                        stSite = arg
                        funGetCommandLine = True
                        Exit Select

                    Case CMD_LINE_ARGS.USER
                        stUser = arg
                        funGetCommandLine = True
                        Exit Select

                    Case CMD_LINE_ARGS.SSL
                        stUseSSL = arg
                        funGetCommandLine = True
                        Exit Select

                    Case CMD_LINE_ARGS.UNKNOWN
                        ' Values that follow an unrecognised switch are collected as well: for the
                        ' arguments exe, "-u", "x", "-q", "y", stUser becomes "x", argCMD becomes
                        ' " -q y", and the function returns True and also shows the usage box.
                        If (bUnknown <> True) Then argCMD += " " & arg

                    Case Else

                End Select
            End If

            If (bIsValue <> True) Then
                'This is a key, the value is next
                'Keep track of the last argument we see so we can associate it with the next one
                If (arg.ToLower() = "-u") Then
                    nLastArg = CMD_LINE_ARGS.USER

                ElseIf (arg.ToLower() = "-p") Then
                    nLastArg = CMD_LINE_ARGS.PASSWORD

                ElseIf (arg.ToLower() = "-w") Then
                    nLastArg = CMD_LINE_ARGS.SITE

                ElseIf (arg.ToLower() = "-s") Then
                    nLastArg = CMD_LINE_ARGS.SSL

                ElseIf (arg.ToLower() = "-a") Then
                    nLastArg = CMD_LINE_ARGS.AUTOLOGIN
                ElseIf (arg <> "") Then
                    ''not a keycombination then an arg?
                    nLastArg = CMD_LINE_ARGS.UNKNOWN

                    If (bUnknown <> True) Then argCMD += " " & arg
                End If
            End If

            bUnknown = False
        Next

        ' Reports the unrecognised text in a modal, foreground message box together with the usage
        ' summary; parsing results are still returned.
        If (argCMD.Length > 0) Then
            MsgBox("Unknown parameters" & vbCrLf &
                   argCMD & vbCrLf & vbCrLf & stUsage, vbCritical + vbQuestion + vbSystemModal + vbMsgBoxSetForeground, "Usage:")
        End If

        Return funGetCommandLine
    End Function

    ''' <summary>
    ''' Saves the current on/off state and smoothing type into the shared fields. It returns True
    ''' only when smoothing is on and its type is above FE_FONTSMOOTHINGSTANDARD, i.e. ClearType;
    ''' standard smoothing, disabled smoothing or a failed query all return False.
    ''' </summary>
    Public Function GetFontSmoothing() As Boolean
        Dim bResult As Boolean
        Dim bResultType As Boolean

        ' Get the current Font Smoothing setting
        bResult = SystemParametersInfoGet(SPI_GETFONTSMOOTHING, 0, nOriginalFontSmoothing, 0)
        ' Get the current Font Smoothing Type setting
        bResultType = SystemParametersInfoGet(SPI_GETFONTSMOOTHINGTYPE, 0, nOriginalFontSmoothingType, 0)

        If (bResult) Then
            If (nOriginalFontSmoothing > 0) Then
                If (bResultType) Then
                    If (nOriginalFontSmoothingType > FE_FONTSMOOTHINGSTANDARD) Then

                        'Content smoothing enabled
                        Return True

                    Else

                        'Screen smoothing enabled
                        Return False

                    End If
                Else

                    'Something went wrong
                    Return False

                End If

            Else

                'Font smoothing disabled
                Return False

            End If
        Else

            'Something went wrong
            Return False

        End If

    End Function

    ''' <summary>
    ''' Writes back the values saved by GetFontSmoothing rather than forcing smoothing off, so
    ''' GetFontSmoothing must have run first. The information message is logged whenever both writes
    ''' succeed.
    ''' </summary>
    Public Sub DisableFontSmoothing()
        Dim bResult As Boolean
        Dim nError As Integer

        ' SPIF_UPDATEINIFILE stores the change in the user profile and SPIF_SENDCHANGE broadcasts
        ' it to other windows, so the change is system-wide and persists.
        bResult = SystemParametersInfoSet(SPI_SETFONTSMOOTHING, nOriginalFontSmoothing, 0, SPIF_UPDATEINIFILE + SPIF_SENDCHANGE)
        If (bResult = False) Then
            ' Something went wrong
            ' The actual error code can be obtained by calling Marshal.GetLastWin32Error immediately after 
            ' calling SystemParametersInfoSet.
            nError = Marshal.GetLastWin32Error()
            LogEvent("SydaNor", "error setting font smoothing: " & nError, EventLogEntryType.Error)
        Else

            ' The type is written only if the on/off write succeeded; for this setting the value
            ' travels in the third argument, not the second.
            bResult = SystemParametersInfoSet(SPI_SETFONTSMOOTHINGTYPE, 0, nOriginalFontSmoothingType, SPIF_UPDATEINIFILE + SPIF_SENDCHANGE)

            If (bResult = False) Then
                ' Something went wrong
                ' The actual error code can be obtained by calling Marshal.GetLastWin32Error immediately after 
                ' calling SystemParametersInfoSet.
                nError = Marshal.GetLastWin32Error()
                LogEvent("SydaNor", "error setting font smoothing type: " & nError, EventLogEntryType.Error)
            Else
                ' Font Smoothing successfully disabled
                LogEvent("SydaNor", "font smoothing turned off", EventLogEntryType.Information)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Turns smoothing on and then requests type 2 (ClearType), the same value that
    ''' GetFontSmoothing treats as content smoothing; as in DisableFontSmoothing, the type write is
    ''' attempted only after the on/off write succeeds.
    ''' </summary>
    Public Sub EnableFontSmoothing()
        Dim bResult As Boolean
        Dim nError As Integer
        Const CLEARTYPE As Integer = 2

        bResult = SystemParametersInfoSet(SPI_SETFONTSMOOTHING, 1, 0, SPIF_UPDATEINIFILE + SPIF_SENDCHANGE)

        If (bResult = False) Then
            ' Something went wrong
            ' The actual error code can be obtained by calling Marshal.GetLastWin32Error immediately after 
            ' calling SystemParametersInfoSet.
            nError = Marshal.GetLastWin32Error()
            LogEvent("SydaNor", "error setting font smoothing: " & nError, EventLogEntryType.Error)
        Else

            'try to set cleartype
            bResult = SystemParametersInfoSet(SPI_SETFONTSMOOTHINGTYPE, 0, CLEARTYPE, SPIF_UPDATEINIFILE + SPIF_SENDCHANGE)

            If (bResult = False) Then
                ' Something went wrong
                ' The actual error code can be obtained by calling Marshal.GetLastWin32Error immediately after 
                ' calling SystemParametersInfoSet.
                nError = Marshal.GetLastWin32Error()
                LogEvent("SydaNor", "error setting font smoothing type: " & nError, EventLogEntryType.Error)
            Else
                ' Font Smoothing successfully enabled
                LogEvent("SydaNor", "font smoothing set", EventLogEntryType.Information)
            End If

        End If

    End Sub

End Class
