' Reacts to device removal, server messages and embedded-browser navigation failures for the main
' form, and masks passwords in URLs before they are shown or logged. The device timer compares the
' last removed device name and removal time, read from form fields, with the VoIP phone's
' microphone, speaker and ringer settings and warns the user. A frame navigation error stores two
' jQuery snippets in the form fields ErrorPathAndPageJS and ErrorPathAndPageCheckJS and starts a
' one-shot timer. That timer calls subSetErrorPage to run the snippets again, so the handler must
' fill those fields before the timer fires.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Web.HttpUtility
Imports SydaNor.ScreenCaptureStream

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Resolves a device interface path into a readable name by looking up the device's key under
    ''' the local machine Enum registry tree, preferring FriendlyName over DeviceDesc; any failure,
    ''' or a path with fewer than three '#' parts, returns an empty string.
    ''' </summary>
    Private Function GetDeviceName(ByVal dev As DEV_BROADCAST_DEVICEINTERFACE) As String
        Dim strName As String = ""
        Try
            ' dbcc_name is a character array, so it is turned into a string before splitting; any
            ' trailing characters past the third part are ignored.
            Dim strClass As String = New String(dev.dbcc_name)
            Dim strParts() As String = strClass.Split("#"c)
            If strParts.Length >= 3 Then
                ' Example: "\\?\USB#VID_1234&PID_5678#6&abc&0&2#{guid}" splits into "\\?\USB",
                ' "VID_1234&PID_5678" and "6&abc&0&2", and the text after "?\" gives "USB".
                Dim strVendor As String = strParts(0).Substring(strParts(0).IndexOf("?\") + 2)
                Dim strDeviceType As String = strParts(1)
                Dim strDeviceInst As String = strParts(2)


                ' With the example above this builds
                ' SYSTEM\CurrentControlSet\Enum\USB\VID_1234&PID_5678\6&abc&0&2.
                Dim stRegPath As String = "SYSTEM\CurrentControlSet\Enum\" & strVendor & "\" & strDeviceType & "\" & strDeviceInst
                Dim objRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(stRegPath)
                If Not objRegistryKey Is Nothing Then
                    Dim value As Object
                    value = objRegistryKey.GetValue("FriendlyName")
                    If Not value Is Nothing Then
                        strName = value.ToString
                    Else
                        value = objRegistryKey.GetValue("DeviceDesc")
                        If Not value Is Nothing Then
                            strName = value.ToString
                        End If
                    End If
                    ' The key is closed only on the success path; an exception before this point
                    ' goes to the empty Catch and leaves strName as it was.
                    objRegistryKey.Close()
                End If
            End If

        Catch ex As Exception
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' Hands a fixed help message to the connection widget's forced stop routine.
    ''' </summary>
    Public Sub StopForever()
        S.ConnectionWidget.subDoForcedStop(False, True, True, "An error has occurred, try closing the application and retrying. If the problem persists, some of the required system files could be missing or corrupted.  You may need to reinstall some or all of the prerequisite files before reinstalling the application." & vbCrLf & vbCrLf & "More information on steps to resolve this issue can be found on our website, under SydaNor configurations -> SydaNor download tab.", False)

    End Sub


    ''' <summary>
    ''' Shows the server message on its own background thread so the caller returns at once instead
    ''' of waiting for the user to close the box; if the thread cannot be started, the message is
    ''' written to the event log instead.
    ''' </summary>
    Public Sub DisplayMsg(ByVal strMsg As String)
        Try
            Dim TheThread As New Thread(AddressOf DisplayMsgThread)
            ' A background thread does not keep the process alive, so an open message box will not
            ' stop the application from exiting.
            TheThread.IsBackground = True
            TheThread.Start(strMsg)
        Catch ex As Exception
            LogEvent("SydaNor", "error in displaying a message from the server: " & strMsg, EventLogEntryType.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Entry point for the thread started by DisplayMsg; Thread.Start passes a single Object, hence
    ''' the cast back to String.
    ''' </summary>
    Public Sub DisplayMsgThread(ByVal obj As Object)
        ' Treat parameters as a generic object, then
        ' cast to expected data type internally.
        Dim msg As String = CStr(obj)

        MessageBox.Show(msg, "Message from Server", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub


    ''' <summary>
    ''' Warns the user after an audio device removal; it does nothing until a VoIP phone object
    ''' exists.
    ''' </summary>
    Private Sub timCheckDevices_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timCheckDevices.Tick
        Dim stDevice As String = ""
        If S.VoIPPhone Is Nothing Then
            Exit Sub
        End If
        ' Only removals less than 6 seconds old are reported. The removed name is matched as a
        ' substring of each configured device string, so one device can match several roles.
        If DateDiff(DateInterval.Second, dtLastDeviceRemoval, DateTime.UtcNow) < 6 Then
            LogEvent("SydaNor", "audio device removed: " & strLastDeviceRemoval, EventLogEntryType.Information)
            'check against our VoIP devices
            If S.VoIPPhone.stMic.IndexOf(strLastDeviceRemoval) > -1 Then
                stDevice = "Microphone"
            End If
            ' The matched roles are joined in a fixed order, for example a match on microphone and
            ' ringer gives "Microphone, Ringer".
            If S.VoIPPhone.stSpeaker.IndexOf(strLastDeviceRemoval) > -1 Then
                If stDevice.Length > 0 Then
                    stDevice = stDevice & ", Speaker"
                Else
                    stDevice = "Speaker"
                End If
            End If
            If S.VoIPPhone.stRinger.IndexOf(strLastDeviceRemoval) > -1 Then
                If stDevice.Length > 0 Then
                    stDevice = stDevice & ", Ringer"
                Else
                    stDevice = "Ringer"
                End If
            End If
            ' The message names the roles only when at least one configured device matched;
            ' otherwise a generic removal warning is shown.
            If stDevice.Length > 0 Then
                ' SystemModal together with MsgBoxSetForeground keeps the warning above other
                ' windows, because the user may not be looking at this form.
                MsgBox("Your " & stDevice & " device (" & strLastDeviceRemoval & ")" & " has been removed from your system." &
                       "This may affect your ability to make or receive phone calls. " &
                       "We recommend you check your audio connections and reset your chosen devices via the VoIP setup option under the application context menu.", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.SystemModal, "Audio Device Removal Detection")
            Else
                MsgBox("An audio device has been removed from your system." &
                       "This may affect your ability to make or receive phone calls. " &
                       "We recommend you check your audio connections and reset your chosen devices via the VoIP setup optipn under the application context menu.", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.SystemModal, "Audio Device Removal Detection")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends navigation failures one of two ways. Failures inside a named frame are logged and the
    ''' frame is pointed at a local error page. Top-level failures go to the login logic's bad-URL
    ''' handling.
    ''' </summary>
    Private Sub WebBrowser1_NavigateError(ByVal sender As System.Object, ByVal e As WebBrowserNavigateErrorEventArgs) Handles WebBrowser1.NavigateError
        Dim intError As Integer = e.StatusCode
        ErrorPathAndPage = "/td/cc4win/url_failed.htm"
        Try
            ' A non-empty Frame means the failure came from a frame, not the top-level page.
            If e.Frame IsNot Nothing AndAlso e.Frame.Length > 0 Then
                ' Only negative status codes are handled for frames; each known code is logged by
                ' name so the event log is readable.
                If e.StatusCode < 0 Then
                    'this is the first error for a frame, set the src to our error page   
                    Select Case e.StatusCode
                        Case INet.INET_E_INVALID_URL
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_INVALID_URL", EventLogEntryType.Error)
                        Case INet.INET_E_NO_SESSION
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_NO_SESSION", EventLogEntryType.Error)
                        Case INet.INET_E_CANNOT_CONNECT
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CANNOT_CONNECT", EventLogEntryType.Error)
                        Case INet.INET_E_RESOURCE_NOT_FOUND
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_RESOURCE_NOT_FOUND", EventLogEntryType.Error)
                        Case INet.INET_E_OBJECT_NOT_FOUND
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_OBJECT_NOT_FOUND", EventLogEntryType.Error)
                        Case INet.INET_E_DATA_NOT_AVAILABLE
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_DATA_NOT_AVAILABLE", EventLogEntryType.Error)
                        Case INet.INET_E_DOWNLOAD_FAILURE
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_DOWNLOAD_FAILURE", EventLogEntryType.Error)
                        Case INet.INET_E_AUTHENTICATION_REQUIRED
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_AUTHENTICATION_REQUIRED", EventLogEntryType.Error)
                        Case INet.INET_E_NO_VALID_MEDIA
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_NO_VALID_MEDIA", EventLogEntryType.Error)
                        Case INet.INET_E_CONNECTION_TIMEOUT
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CONNECTION_TIMEOUT", EventLogEntryType.Error)
                        Case INet.INET_E_INVALID_REQUEST
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_INVALID_REQUEST", EventLogEntryType.Error)
                        Case INet.INET_E_UNKNOWN_PROTOCOL
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_UNKNOWN_PROTOCOL", EventLogEntryType.Error)
                        Case INet.INET_E_SECURITY_PROBLEM
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_SECURITY_PROBLEM", EventLogEntryType.Error)
                        Case INet.INET_E_CANNOT_LOAD_DATA
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CANNOT_LOAD_DATA", EventLogEntryType.Error)
                        Case INet.INET_E_CANNOT_INSTANTIATE_OBJECT
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CANNOT_INSTANTIATE_OBJECT", EventLogEntryType.Error)
                        Case INet.INET_E_REDIRECT_FAILED
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_REDIRECT_FAILED", EventLogEntryType.Error)
                        Case INet.INET_E_REDIRECT_TO_DIR
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_REDIRECT_TO_DIR", EventLogEntryType.Error)
                        Case INet.INET_E_CANNOT_LOCK_REQUEST
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CANNOT_LOCK_REQUEST", EventLogEntryType.Error)
                        Case INet.INET_E_USE_EXTEND_BINDING
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_USE_EXTEND_BINDING", EventLogEntryType.Error)
                        Case INet.INET_E_TERMINATED_BIND
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_TERMINATED_BIND", EventLogEntryType.Error)
                        Case INet.INET_E_INVALID_CERTIFICATE
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_INVALID_CERTIFICATE", EventLogEntryType.Error)
                        Case INet.INET_E_CODE_DOWNLOAD_DECLINED
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CODE_DOWNLOAD_DECLINED", EventLogEntryType.Error)
                        Case INet.INET_E_RESULT_DISPATCHED
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_RESULT_DISPATCHED", EventLogEntryType.Error)
                        Case INet.INET_E_CANNOT_REPLACE_SFP_FILE
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CANNOT_REPLACE_SFP_FILE", EventLogEntryType.Error)
                        Case INet.INET_E_CODE_INSTALL_BLOCKED_BY_HASH_POLICY
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CODE_INSTALL_BLOCKED_BY_HASH_POLICY", EventLogEntryType.Error)
                        Case INet.INET_E_CODE_INSTALL_SUPPRESSED
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & "INET_E_CODE_INSTALL_SUPPRESSED", EventLogEntryType.Error)
                        Case Else
                            ' Unknown codes are logged in hex; for a negative Integer, Hex gives
                            ' the eight-digit two's complement form, for example -1 becomes
                            ' "FFFFFFFF".
                            S.frmMain.LogEvent("SydaNor", "error in webwidget url:" & e.Url & " error: " & Hex(e.StatusCode), EventLogEntryType.Error)
                    End Select
                    ' The frame name is used as a jQuery id selector. The first snippet replaces
                    ' the frame's src with the error page, and the second reads the src back.
                    ErrorPathAndPageJS = "$('#" & e.Frame & "').attr('src', '" & ErrorPathAndPage & "');"
                    ErrorPathAndPageCheckJS = "$('#" & e.Frame & "').attr('src');"
                    ' The error page is set at once, and the timer runs subSetErrorPage again a
                    ' little later.
                    CommunicationWithServer.funRunJS(ErrorPathAndPageJS)
                    timSetIFrameErrorPage.Start()
                End If
            Else
                ' When DoNotContinue is set, the bad-URL handling is skipped. Exceptions here,
                ' such as a malformed URL passed to the Uri constructor, are swallowed by the
                ' empty Catch.
                If S.frmMain.DoNotContinue = False Then
                    S.frmMain.LoginStuff1.subBadURL(New Uri(e.Url), "navigate error", e.StatusCode)
                End If
            End If
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Runs the pending set-source snippet at most once, because the field is cleared after use,
    ''' and then reads the frame's current src back through the check snippet.
    ''' </summary>
    Public Sub subSetErrorPage()
        Try
            Dim stTest As Object
            If ErrorPathAndPageJS <> "" Then
                stTest = CommunicationWithServer.funRunJS(ErrorPathAndPageJS)
                ErrorPathAndPageJS = ""
            End If
            If ErrorPathAndPageCheckJS <> "" Then
                stTest = CommunicationWithServer.funRunJS(ErrorPathAndPageCheckJS)
                ' The script result is compared as text only when it comes back as a String; other
                ' return types are ignored.
                If stTest.GetType.ToString = "System.String" Then
                    If "file:///" & ErrorPathAndPage <> CStr(stTest) Then
                    End If
                End If
            End If
        Catch ex As Exception
            ' After a failure the set-source snippet is dropped, so later calls do not retry it.
            ErrorPathAndPageJS = ""
        End Try
    End Sub
    ''' <summary>
    ''' One-shot timer: it runs the error-page step once and then stops itself until the next
    ''' navigation error restarts it.
    ''' </summary>
    Private Sub timSetIFrameErrorPage_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timSetIFrameErrorPage.Tick
        subSetErrorPage()
        ' Stopping after the call means a slow script host delays the stop, but the tick still
        ' fires only once per Start.
        timSetIFrameErrorPage.Stop()
    End Sub


#Region "Launch external browsers"
    ''' <summary>
    ''' Each browser menu item calls LaunchExternalBrowser with its own negative code and the same
    ''' fixed address.
    ''' </summary>
    Private Sub OperaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperaToolStripMenuItem.Click
        LaunchExternalBrowser(-6, "http://bbc.com")
    End Sub
    Private Sub FirefoxToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirefoxToolStripMenuItem1.Click
        LaunchExternalBrowser(-3, "http://bbc.com")

    End Sub
    Private Sub ExploreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExploreToolStripMenuItem.Click
        LaunchExternalBrowser(-4, "http://bbc.com")

    End Sub
    Private Sub EdigeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EdigeToolStripMenuItem.Click
        LaunchExternalBrowser(-7, "http://bbc.com")
    End Sub
    Private Sub SafariToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SafariToolStripMenuItem.Click
        LaunchExternalBrowser(-5, "http://bbc.com")

    End Sub
    Private Sub ChromeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChromeToolStripMenuItem.Click
        LaunchExternalBrowser(-2, "http://bbc.com")

    End Sub
    Private Sub DefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultToolStripMenuItem.Click
        LaunchExternalBrowser(-1, "http://bbc.com")
    End Sub
#End Region
    ''' <summary>
    ''' Masks only the first "&amp;p=" parameter and keeps the URL length. Example:
    ''' "x?u=a&amp;p=secret&amp;z=1" becomes "x?u=a&amp;p=******&amp;z=1", and "x?u=a&amp;p=abc" at
    ''' the end becomes "x?u=a&amp;p=***".
    ''' </summary>
    Public Function funStripPassword(ByVal stURL As String) As String
        'take a full URL and return a copy of the same but with any password replace by asterix
        Dim intLocStart As Integer
        Dim intLocEnd As Integer
        intLocStart = stURL.IndexOf("&p=")
        ' The test is greater than zero, so a URL that starts with "&p=" at index 0 is returned
        ' unchanged, as is one with no such parameter.
        If intLocStart > 0 Then
            intLocStart = intLocStart + 3
            ' The search starts after "p=", so any '&' it finds ends the password value; an empty
            ' value such as "&p=&z" produces zero asterisks.
            intLocEnd = stURL.IndexOf("&", intLocStart)
            If intLocEnd > 0 Then
                funStripPassword = stURL.Substring(0, intLocStart) & StrDup(intLocEnd - intLocStart, "*") & stURL.Substring(intLocEnd)
            Else
                ' With no following '&', the password runs to the end of the string, so everything
                ' after "p=" is masked.
                funStripPassword = stURL.Substring(0, intLocStart) & StrDup(stURL.Length - intLocStart, "*")
            End If
        Else
            funStripPassword = stURL
        End If
    End Function


    ''' <summary>
    ''' Disposes the form's designer components before the base form; the Finally makes the base
    ''' Dispose run even if a component throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
