' Adds the browser, presence, zoom, volume-panel and emergency-mode handling to the main form,
' mostly by reading and writing JavaScript state in the embedded WebBrowser1 page through
' WebBrowserEval and the funGetJSVariable helpers. Reload handlers stop the connection widget's
' dispatcher and heartbeat timers, and WebBrowser1_DocumentCompleted starts them again once the
' new page has loaded, so a page load must follow every refresh. DocumentCompleted also applies
' the saved Zoomlevel through subSetZoom, builds the local emergency page when emergency mode is
' on, and otherwise arms the connection-test timer. funCheckCC4WebV2Connection and
' ResetEmergencyModeCounter share intPollsInEmergency and the intLast* fields. The volume panel
' opens with RolloutVolume and closes with RollinVolume, and the sliders stay linked to the VoIP
' phone device settings while it is open.
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.IO.Directory
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports System.Web
Imports System.Deployment.Application
Imports IAXCLIENTCOMLib

Partial Public Class frmMain
    Inherits Form

    Private Sub ServerCommunicationDisabledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerCommunicationDisabledToolStripMenuItem.Click
        ' Passes True and False to the connection widget so that its server-connection information
        ' is shown when this menu item is clicked.
        S.ConnectionWidget.subSetShowServerConnectionInfo(True, False)
    End Sub

    ''' <summary>
    ''' Opens strUrl in an outside browser chosen by a negative code: -1 or any unknown code lets
    ''' the shell open the URL, -2 to -6 start a named executable, and -7 uses the microsoft-edge:
    ''' protocol. If the chosen launch fails, the error is logged and dispatched and the shell is
    ''' tried once more. The window of the process that was started is then restored and brought to
    ''' the front.
    ''' </summary>
    Public Sub LaunchExternalBrowser(ByVal nBrowser As Integer, ByVal strUrl As String)

        Dim strBrowserName As String = ""
        Dim strHttpPrefix As String = "http"
        Dim strTemp As String = ""
        Dim proc As System.Diagnostics.Process = Nothing

        Dim strPath As String = ""
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("PROGRAMFILES(X86)")) Then strPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)


        Try

            ' The URL must start with "http" in any case, so both http and https pass. A URL
            ' shorter than four characters, or Nothing, throws here instead, and the catch below
            ' logs it and tries the shell fallback.
            If strUrl.Substring(0, 4).ToLower <> strHttpPrefix.ToLower Then
                LogEvent("SydaNor", "error in launching external web browiser with '" & strUrl & "', incomplete url" & vbNewLine, EventLogEntryType.Error)
                strTemp = "error in launching external web browiser with '" & strUrl & "', incomplete url. Need a bespoke URL beginning with 'http' defined."
                ' Reports the rejected URL to the connection widget as an escaped cc4win_error
                ' message and returns before any process is started.
                subDispatch(-redirect_to_connection_widget, "cc4win_error", EscapeURL(strTemp), "error", "1", "", "", False)
                Exit Sub
            End If

            'the url is passed as a single quoted argument
            Dim strArgs As String = """" & strUrl.Replace("""", "%22") & """"

            ' Only the -1 branch uses this Process object. The other named-browser branches
            ' replace proc with whatever Process.Start returns.
            proc = New Process

            Select Case nBrowser
                Case -1
                    'let the default browser open it
                    strBrowserName = "default"
                    proc.StartInfo.FileName = strUrl
                    proc.Start()

                Case -2
                    strBrowserName = "chrome.exe"
                    ' Passes the URL as one quoted argument. For example, a"b becomes "a%22b", so
                    ' an embedded quote cannot split the argument.
                    proc = Process.Start(strBrowserName, strArgs)

                Case -3
                    strBrowserName = "firefox.exe"
                    proc = Process.Start(strBrowserName, strArgs)

                Case -4
                    strBrowserName = "iexplore.exe"
                    proc = Process.Start(strBrowserName, strArgs)

                Case -5
                    strBrowserName = "safari.exe"
                    proc = Process.Start(strBrowserName, strArgs)

                Case -6
                    strBrowserName = "opera.exe"
                    proc = Process.Start(strBrowserName, strArgs)

                Case -7
                    strBrowserName = "microsoft-edge:"
                    ' The Edge protocol handler gets the raw URL without the quoting that the
                    ' other browsers get.
                    proc = Process.Start(strBrowserName, strUrl)
                Case Else
                    strBrowserName = "default"
                    proc = New Process
                    proc.StartInfo.FileName = strUrl
                    proc.Start()
            End Select

        Catch ex As Exception
            ' The first failure is logged and dispatched, and then the shell is asked to open the
            ' URL directly as a last attempt.
            LogEvent("SydaNor", "error in launching " & strBrowserName & " web browiser with '" & strUrl & "' and error '" & ex.Message & "'" & vbNewLine, EventLogEntryType.Error)
            strTemp = "error in launching " & strBrowserName & " web browiser with '" & strUrl & "' and error '" & ex.Message & "'"
            subDispatch(-redirect_to_connection_widget, "cc4win_error", EscapeURL(strTemp), "error", "1", "", "", False)
            'try other, if you can?

            Try
                proc = New Process
                proc.StartInfo.FileName = strUrl
                proc.Start()
            Catch ex1 As Exception
                LogEvent("SydaNor", "error in launching " & strBrowserName & " web browiser with '" & strUrl & "' and error '" & ex1.Message & "'" & vbNewLine, EventLogEntryType.Error)
                strTemp = "error in launching " & strBrowserName & " web browiser with '" & strUrl & "' and error '" & ex1.Message & "'"
                subDispatch(-redirect_to_connection_widget, "cc4win_error", EscapeURL(strTemp), "error", "1", "", "", False)
                ' If the fallback also fails, the method returns here, so the foreground step
                ' below is skipped and procExternalBrowser keeps its previous value.
                Exit Sub
            End Try
        End Try

        Try 'bring it to foreground
            ' Process.Start can return Nothing when no new process is started, so in that case
            ' procExternalBrowser keeps the last known browser process and that one is brought
            ' forward. MainWindowHandle can still be zero just after a start, and any exception
            ' here is ignored.
            If Not proc Is Nothing Then procExternalBrowser = proc
            If Not procExternalBrowser Is Nothing Then ShowWindow(procExternalBrowser.MainWindowHandle, ShowWindowCommands.SW_RESTORE) : SetForegroundWindow(procExternalBrowser.MainWindowHandle)
        Catch ex2 As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Reads the default value of HKEY_CLASSES_ROOT\htmlfile\shell\open\command. It returns an
    ''' empty string when the key or value is missing, because OpenSubKey then returns Nothing and
    ''' the exception from GetValue is swallowed.
    ''' </summary>
    Private Function funGetDefaultBrowserPath() As String
        Dim BrowserPath As String
        Dim key As Microsoft.Win32.RegistryKey

        key = Microsoft.Win32.Registry.ClassesRoot
        BrowserPath = ""

        Try
            'this Registry Entry holds the path to the default browser
            key = key.OpenSubKey("htmlfile\shell\open\command")
            BrowserPath = key.GetValue("")

        Catch ex As Exception
        End Try
        Return BrowserPath

    End Function


    ''' <summary>
    ''' Each tick compares the system-wide time since the last keyboard or mouse input with the
    ''' connection widget's IdleTimeout, which has to be in milliseconds for this comparison.
    ''' Crossing it in either direction sends one break or ready command, and bIdle stops the same
    ''' command from repeating on later ticks. Nothing is checked until the in/out widget exists.
    ''' </summary>
    Private Sub timPresence_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timPresence.Tick
        Dim lInfo As LASTINPUTINFO = New LASTINPUTINFO()
        Dim nIdleTime As Int64 = 0
        If Not S.InOutWidget Is Nothing Then
            Try

                ' GetLastInputInfo requires cbSize to hold the structure size before the call,
                ' otherwise it fails and the else branch logs it.
                lInfo.cbSize = Marshal.SizeOf(lInfo)
                lInfo.dwTime = 0

                If GetLastInputInfo(lInfo) Then

                    ' Environment.TickCount and dwTime are the same 32-bit tick count, and both
                    ' turn negative after about 24.9 days of uptime, so the difference is taken
                    ' modulo 2^32. Both values are milliseconds; TickCount 90000 and dwTime 30000
                    ' give 60000 ms idle.
                    nIdleTime = (CLng(Environment.TickCount) - lInfo.dwTime) And UInt32.MaxValue

                    ' The operator goes to break only when they are not already flagged idle and
                    ' OperatorState is 1. For example, with IdleTimeout 300000 and 310000 ms idle,
                    ' one cmdGoOnBreak is sent with IdleStateToUse. An idle time exactly equal to
                    ' the timeout matches neither branch.
                    If nIdleTime > S.ConnectionWidget.IdleTimeout And Not bIdle And S.InOutWidget.OperatorState = 1 Then   'with error detection and logging
                        'ok we are idle and not on break, LOG OP OUT AND Takes them off break if they are currently on break (else would see been ON break for X mins)
                        subDispatch(S.InOutWidget.P.WidgetID, "cmdGoOnBreak", S.ConnectionWidget.IdleStateToUse, "", "", "", "", True)
                        bIdle = True
                    ElseIf nIdleTime < S.ConnectionWidget.IdleTimeout And bIdle Then
                        'we are not idle and not on break, just start then and see what idle behavior is by server callback
                        subDispatch(S.InOutWidget.P.WidgetID, "cmdReadyForCall", "go", "", "", "", "", True)
                        bIdle = False   'in / out set in myself
                    End If

                Else
                    ' The tick only logs when the input time cannot be read, and bIdle is left
                    ' unchanged.
                    LogEvent("SydaNor", "error running GetLastInputInfo: ")
                End If

            Catch ex As Exception
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Runs after every document load in WebBrowser1. It decides whether the page is the V2 web
    ''' client, restarts the timers that the refresh handlers stopped, sets up the emergency page or
    ''' the connection test depending on fEmergencyMode and the URL, reapplies the zoom, and hooks
    ''' script errors. Any exception ends the handler without reporting.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted


        Try
            Dim bIsDefined As Boolean = False
            ' The page counts as V2 when the script defines intRequestNumber. The value itself is
            ' ignored, and only the bIsDefined output is used.
            funGetJSVariableInteger("intRequestNumber", True, bIsDefined)
            If bIsDefined = True Then
                S.frmMain.CC4WebV2 = True
            Else
                S.frmMain.CC4WebV2 = False
            End If

            Widgetex_connection1.timSlowDispatcher.Start()
            Widgetex_connection1.timHeatbeat.Start()

            ' In emergency mode, the local web.html page carries no server state, so operator
            ' name, availability, login state and call state are copied into its elements from the
            ' application's own state.
            If fEmergencyMode And e.Url.AbsoluteUri().IndexOf("web.html") > -1 Then

                'set the state of the widgets
                WebBrowserEval("try{document.getElementById('1-op-name').innerHTML='" & S.LoginUsername & "';}catch(e){}")
                WebBrowserEval("try{document.getElementById('2-op-name').innerHTML='" & S.LoginUsername & "';}catch(e){}")
                ' With no reachable emergency sites, the status text explains the offline state
                ' and widgets 2 and 3 are hidden. Otherwise the page shows Ready and both widgets.
                If AvailableEmergencySites > 0 Then
                    WebBrowserEval("try{document.getElementById('1-callStateText').innerHTML = 'Ready';}catch(e){}")
                    WebBrowserEval("try{document.getElementById('widget-2-box').style.display = 'inline';}catch(e){}")
                    WebBrowserEval("try{document.getElementById('widget-3-box').style.display = 'inline';}catch(e){}")
                Else
                    WebBrowserEval("try{document.getElementById('1-callStateText').innerHTML = 'OFFLINE: You currently have a general internet problem and cannot connect to our emergency servers. Emergency mode will automatically start-up as soon as a connection is re-established.';}catch(e){}")
                    WebBrowserEval("try{document.getElementById('widget-2-box').style.display = 'none';}catch(e){}")
                    WebBrowserEval("try{document.getElementById('widget-3-box').style.display = 'none';}catch(e){}")
                End If
                If S.LoggedIn Then
                    WebBrowserEval("document.getElementById('2-op-inoutstate').style.color='green';")
                    WebBrowserEval("document.getElementById('2-op-inoutstate').innerHTML='IN';")
                    WebBrowserEval("intLoggedIn=1;")
                End If

                'VOIP

                If Not S.VoipHelper Is Nothing Then
                    ' If a VoIP call is already in progress when the page loads, the phone buttons
                    ' are switched to their in-call layout so the operator can mute or end it.
                    If S.VoipHelper.InCall Then
                        WebBrowserEval("document.getElementById('1-phoneButton1').style.display = 'inline';")
                        WebBrowserEval("document.getElementById('1-cliLabel').innerHTML = 'Call ID:';")
                        WebBrowserEval("document.getElementById('1-cmdAnswer').style.display = 'none';")
                        WebBrowserEval("document.getElementById('1-phoneButton3').style.display = 'none';")
                        WebBrowserEval("document.getElementById('1-cmdEndCall').style.display = 'inline';")
                        WebBrowserEval("document.getElementById('1-phoneButton8').style.display = 'none';")
                        WebBrowserEval("document.getElementById('1-cmdVOIPMute').style.display = 'inline';")
                        WebBrowserEval("document.getElementById('1-cmdVOIPUnmute').style.display = 'none';")
                        WebBrowserEval("document.getElementById('1-callStateText').innerHTML = 'In Call';")
                        WebBrowserEval("document.getElementById('1-centralIcon').src = 'Central_Icon_green.png';")
                    End If
                End If

                DoSetEmergencyWebStatus()
                ' While in emergency mode, the main server is rechecked every 150000 ms, which is
                ' 2.5 minutes. Each timer is enabled only if it is not already running.
                timEmergencyMainServerCheck.Interval = 150000
                If Not timEmergencyMainServerCheck.Enabled Then timEmergencyMainServerCheck.Enabled = True : timEmergencyMainServerCheck.Start()
                If Not timEmergencyWebStatusRefresh.Enabled Then timEmergencyWebStatusRefresh.Enabled = True : timEmergencyWebStatusRefresh.Start()
            ElseIf Not fEmergencyMode Then
                'start the check timer
                timCC4webConnectionTest.Interval = 10000
                timCC4webConnectionTest.Enabled = True
                timCC4webConnectionTest.Start()

            ElseIf fEmergencyMode And (e.Url.AbsoluteUri().IndexOf("file:") = -1) And (e.Url.AbsoluteUri().IndexOf("auto_webstatus") = -1) And (e.Url.AbsoluteUri().IndexOf("about:blank") = -1) Then
                timCC4webConnectionTest.Interval = 10000
                timCC4webConnectionTest.Enabled = True
                timCC4webConnectionTest.Start()
            End If

            ' The saved zoom is applied only to normal pages and never to the emergency page.
            If Not fEmergencyMode Then subSetZoom(Zoomlevel)

            'trap errors
            AddHandler DirectCast(sender, WebBrowser).Document.Window.Error, AddressOf Window_Error

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts subSetEmergencyWebStatus on a background thread and passes nSites through; 0 asks
    ''' that thread to count the working servers itself. No new thread starts while the previous one
    ''' is alive. Once a thread has been created, no further thread starts while fEmergencyMode is
    ''' set.
    ''' </summary>
    Public Sub DoSetEmergencyWebStatus(Optional nSites As Int32 = 0)
        Try
            If Not thSetEmergencyWebStatusThread Is Nothing Then
                If thSetEmergencyWebStatusThread.IsAlive Then Exit Sub
                If fEmergencyMode Then Exit Sub
            End If
            thSetEmergencyWebStatusThread = Nothing
            thSetEmergencyWebStatusThread = New Thread(AddressOf subSetEmergencyWebStatus)
            thSetEmergencyWebStatusThread.IsBackground = True
            thSetEmergencyWebStatusThread.Start(nSites)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Picks an emergency server at random and points the web-status frame on the page at its
    ''' auto_webstatus.asp. The index is saved in nEmergencyWebStatusURL. When no server can be
    ''' chosen (index -1), the frame is cleared.
    ''' </summary>
    Public Sub subSetEmergencyWebStatus(obj As Object)
        Dim nSites As Int32 = 0
        Dim i As Int32 = -1
        ' The thread argument arrives boxed as Object. A value of 0 means the caller did not know
        ' how many servers work, so funWorkingEmergencyServers is asked.
        Dim j As Int32 = CType(obj, Int32)
        If j = 0 Then
            nSites = funWorkingEmergencyServers()
        Else
            nSites = j
        End If
        i = funGetRandomEmergencyServer(nSites, 0)

        If i > -1 Then
            Dim cc As EMERGENCY_URLS = S.EmergencyURL(i)
            'pages to display if the user is in web status page
            WebBrowserEval("try{document.getElementById('3-browser').src='" & cc.URL & "/auto_webstatus.asp';}catch(e){}")
            S.frmMain.nEmergencyWebStatusURL = i
        Else
            WebBrowserEval("try{document.getElementById('3-browser').src='';}catch(e){}")
        End If

    End Sub

    ''' <summary>
    ''' Sets the zoom percentage in the page body's inline style, either by replacing an existing
    ''' "zoom: N%" entry (matched in any case) or by appending one. For example, "color: red; zoom:
    ''' 100%" with zoom 125 becomes "color: red;zoom: 125%", and an empty style becomes ";zoom:
    ''' 125%". Errors such as a missing document are ignored.
    ''' </summary>
    Public Sub subSetZoom(zoom As Int32)
        Dim strStyle As String
        'zoom: 100.5%

        Try
            'what if style is empty?
            strStyle = WebBrowser1.Document.Body.Style
            ' A body with no style string gets the zoom as its only style.
            If strStyle Is Nothing Then strStyle = ""
            Dim nIndex As Int32 = strStyle.IndexOf("zoom: ", StringComparison.InvariantCultureIgnoreCase)
            If nIndex > -1 Then
                ' nEnd marks the percent sign that closes the old value, so everything after it is
                ' kept.
                Dim nEnd As Int32 = strStyle.IndexOf("%", nIndex)
                If nIndex > 0 Then
                    WebBrowser1.Document.Body.Style = strStyle.Substring(0, nIndex - 1) & "zoom: " & zoom.ToString & "%" & strStyle.Substring(nEnd + 1)
                Else
                    WebBrowser1.Document.Body.Style = strStyle.Substring(0, nIndex) & "zoom: " & zoom.ToString & "%" & strStyle.Substring(nEnd + 1)
                End If
            Else
                WebBrowser1.Document.Body.Style = strStyle & ";zoom: " & zoom.ToString & "%"
            End If

       
        Catch ex As Exception

        End Try


    End Sub
 
    ''' <summary>
    ''' Logs a script error from the page, sets Handled so the browser shows no error dialog of its
    ''' own, and forwards the escaped description and URL to dispatcher target -2.
    ''' </summary>
    Private Sub Window_Error(ByVal sender As Object, ByVal e As HtmlElementErrorEventArgs)


        LogEvent("javacript", "error: " & e.Description & " for URL: " & e.Url.ToString & " at line: " & e.LineNumber, EventLogEntryType.Error)
        e.Handled = True
        subDispatch(-2, "error", "Application IE error: " & System.Uri.EscapeDataString(e.Description), e.LineNumber, System.Uri.EscapeDataString(e.Url.ToString), "", "", True)
    End Sub
    Private Sub objWind_onerror(ByVal description As String, ByVal URL As String, ByVal line As Long)

        ' Shows the script error in a system-modal message box, so it stays above other windows
        ' until it is dismissed.
        MsgBox("error: " & description & " for URL: " & URL & " at line: " & line, MsgBoxStyle.SystemModal)
    End Sub
    Private Sub mnuSaveSizePositionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSizePositionToolStripMenuItem.Click
        subSaveSizeAndPosition()
    End Sub
    Public Sub subSaveSizeAndPosition()

        ' Sends the form's current bounds as a cmdDesignSaveSizePosition command, then saves the
        ' window through SaveWindow.
        subDispatch(-1, "cmdDesignSaveSizePosition", "go", Me.Left, Me.Top, Me.Width, Me.Height, True)
        S.frmMain.SaveWindow()

    End Sub
    ''' <summary>
    ''' Stops the connection widget timers so they do not run against a page being replaced, and
    ''' sets ClickedRefresh. It then resets the script's reload counter and calls its subReload
    ''' function. DocumentCompleted restarts the timers once the new page has loaded.
    ''' </summary>
    Public Sub RefreshClick()
        Widgetex_connection1.timSlowDispatcher.Stop()
        Widgetex_connection1.timHeatbeat.Stop()
        ClickedRefresh = True

        subRunJSFunction("eval", 1, "intReloadCount=0", "", "", "")
        subRunJSFunction("subReload", 0, "", "", "", "")
    End Sub
    ''' <summary>
    ''' Stops the same timers as RefreshClick but calls the script's subReload2 with two arguments,
    ''' "no" and "0", instead of resetting the reload counter.
    ''' </summary>
    Public Sub HardRefreshClick()

        Widgetex_connection1.timSlowDispatcher.Stop()
        Widgetex_connection1.timHeatbeat.Stop()
        ClickedRefresh = True

        subRunJSFunction("subReload2", 2, "no", "0", "", "")

    End Sub

    Private Sub mnuEnumerateAudioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnumerateAudioToolStripMenuItem.Click

        Dim strFromFunction As String
        ' Uses a separate device enumeration on Vista and later, and shows the resulting text in a
        ' modal debug dialog.
        If IsVistaOrHigher() Then
            strFromFunction = Sound1.Enumerate7Devices()
        Else
            strFromFunction = Sound1.EnumerateDevices()
        End If

        Dim obj As New dlgDebugOutput
        obj.txtOutput.Text = strFromFunction
        obj.BringToFront()
        obj.ShowDialog()


    End Sub

    ''' <summary>
    ''' The new mic level goes to the phone's selected microphone. The label is updated only while a
    ''' phone object exists.
    ''' </summary>
    Private Sub tbMicVolume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMicVolume.Scroll
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetMicVolume(tbMicVolume.Value, S.VoIPPhone.stMic)
            lblMicValue.Text = tbMicVolume.Value
        End If
    End Sub

    Private Sub tbSpeakerVolume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSpeakerVolume.Scroll
        lblSpeakerValue.Text = tbSpeakerVolume.Value
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetSpeakerVolume(tbSpeakerVolume.Value, S.VoIPPhone.stSpeaker)
        End If
        ' A disabled ringer slider means RolloutVolume found that the ringer shares the speaker
        ' device. In that case the ringer display follows the speaker level, and no separate
        ' ringer volume is set.
        If Not tbRingerVolume.Enabled Then
            tbRingerVolume.Value = tbSpeakerVolume.Value
            lblRingerValue.Text = tbSpeakerVolume.Value
        End If
    End Sub

    Private Sub tbRingerVolume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbRingerVolume.Scroll
        If S.VoIPPhone Is Nothing Then
        Else
            ' The ringer level and its label change only when a phone object exists.
            S.VoIPPhone.SetRingerVolume(tbRingerVolume.Value, S.VoIPPhone.stRinger)
            lblRingerValue.Text = tbRingerVolume.Value
        End If
    End Sub

    Private Sub pnlVolume_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlVolume.MouseHover

    End Sub

    Private Sub pnlVolume_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlVolume.MouseLeave
    End Sub

    Private Sub pnlVolume_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlVolume.MouseEnter
    End Sub
    ''' <summary>
    ''' Shows the volume panel at the given position and loads each slider from the VoIP phone's
    ''' current levels. A slider stays disabled when its level cannot be read, and the ringer slider
    ''' is used only when the ringer is on its own device. The panel is then grown to its full size.
    ''' If the phone object is missing or a level is outside a slider's range, the exception is
    ''' swallowed and the rest of the setup is skipped.
    ''' </summary>
    Public Sub RolloutVolume(ByVal left As Int32, ByVal top As Int32)
        Dim nVolume As Int32
        Dim bRingerAndSpeakerMatch As Boolean = False
        Dim bSpeakerAndDefaultMatch As Boolean = False
        Try

            ' A speaker set to the default device, or named "Primary Sound Driver", counts as the
            ' default speaker.
            If S.VoIPPhone.stDefaultSpeakerDevice = S.VoIPPhone.stSpeaker Then
                bSpeakerAndDefaultMatch = True
            ElseIf S.VoIPPhone.stSpeaker = "Primary Sound Driver" Then
                bSpeakerAndDefaultMatch = True
            End If

            ' The ringer counts as the default device on the same terms, whether it matches the
            ' default speaker device name or is named "Primary Sound Driver".
            If S.VoIPPhone.stDefaultSpeakerDevice = S.VoIPPhone.stRinger Then
                bRingerAndSpeakerMatch = True
            ElseIf S.VoIPPhone.stRinger = "Primary Sound Driver" Then
                bRingerAndSpeakerMatch = True
            End If

            S.frmMain.pnlVolume.Left = left
            S.frmMain.pnlVolume.Top = top

            S.frmMain.pnlVolume.BringToFront()

            pnlVolume.Visible = True
            ' All sliders start disabled and the ringer starts marked as same as speaker. Each
            ' control is enabled below only after its level has been read.
            tbMicVolume.Enabled = False
            tbSpeakerVolume.Enabled = False
            tbRingerVolume.Enabled = False
            lblMicVolume.Enabled = False
            lblSpeakerVolume.Enabled = False
            lblRingerVolume.Enabled = False

            lblSameAsSpeaker.Visible = True

            nVolume = S.VoIPPhone.GetMicVolume(S.VoIPPhone.stMic)
            ' -1 means the selected device could not be read, so the level is read once more with
            ' an empty device name.
            If nVolume = -1 Then nVolume = S.VoIPPhone.GetMicVolume("")
            If nVolume > -1 Then
                lblMicValue.Text = nVolume
                tbMicVolume.Value = nVolume
                tbMicVolume.Enabled = True
                lblMicVolume.Enabled = True
            End If


            ' The ringer gets its own slider only if its device differs from the speaker's and the
            ' two are not both the default. For example, a speaker named "Primary Sound Driver"
            ' and a ringer set to the default device name give two true flags, so the ringer
            ' mirrors the speaker.
            If S.VoIPPhone.stRinger <> S.VoIPPhone.stSpeaker And Not (bRingerAndSpeakerMatch And bSpeakerAndDefaultMatch) Then
                nVolume = S.VoIPPhone.GetRingerVolume(S.VoIPPhone.stRinger)
                If nVolume = -1 Then nVolume = S.VoIPPhone.GetRingerVolume("")
                If nVolume > -1 Then
                    lblRingerValue.Text = nVolume
                    tbRingerVolume.Value = nVolume
                    tbRingerVolume.Enabled = True
                    lblRingerVolume.Enabled = True
                    lblSameAsSpeaker.Visible = False
                End If
            End If
            nVolume = S.VoIPPhone.GetSpeakerVolume(S.VoIPPhone.stSpeaker)
            If nVolume = -1 Then nVolume = S.VoIPPhone.GetSpeakerVolume("")
            If nVolume > -1 Then
                tbSpeakerVolume.Value = nVolume
                lblSpeakerValue.Text = nVolume
                tbSpeakerVolume.Enabled = True
                lblSpeakerVolume.Enabled = True
                ' When the ringer has no slider of its own, it shows the speaker level.
                If Not tbRingerVolume.Enabled Then
                    lblSameAsSpeaker.Visible = True
                    lblRingerValue.Text = nVolume
                    tbRingerVolume.Value = nVolume
                End If
            End If


            ' Grows the panel one pixel at a time until it reaches nMaxVolumeWidth and
            ' nMaxVolumeHeight. The loops run only when the panel is smaller than the target.
            If pnlVolume.Width < nMaxVolumeWidth Then
                While pnlVolume.Width <> nMaxVolumeWidth
                    pnlVolume.Width = pnlVolume.Width + 1
                End While
            End If
            If pnlVolume.Height < nMaxVolumeHeight Then
                While pnlVolume.Height <> nMaxVolumeHeight
                    pnlVolume.Height = pnlVolume.Height + 1
                End While
            End If

            blVolumeExpanded = True


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shrinks the panel one pixel at a time down to its minimum size, then clears blVolumeExpanded
    ''' and hides the panel.
    ''' </summary>
    Private Sub RollinVolume()
        If pnlVolume.Width > nMinVolumeWidth Then
            While pnlVolume.Width <> nMinVolumeWidth
                pnlVolume.Width = pnlVolume.Width - 1
            End While
        End If
        If pnlVolume.Height > nMinVolumeHeight Then
            While pnlVolume.Height <> nMinVolumeHeight
                pnlVolume.Height = pnlVolume.Height - 1
            End While
        End If
        blVolumeExpanded = False
        pnlVolume.Visible = False
    End Sub
    ''' <summary>
    ''' Sets visibility and the minimum size at once, with no animation. blVolumeExpanded is left
    ''' unchanged.
    ''' </summary>
    Public Sub ShowVolumeControl(ByVal blShow As Boolean)
        pnlVolume.Visible = blShow
        pnlVolume.Width = nMinVolumeWidth
        pnlVolume.Height = nMinVolumeHeight
    End Sub
    Private Sub pbxVolume_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxVolume.MouseEnter

    End Sub

    Private Sub pbxVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxVolume.Click
        ' Opens the volume panel at a fixed position, x 0 and y 100.
        RolloutVolume(0, 100)
    End Sub

    Private Sub pbxVolume_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxVolume.MouseLeave


    End Sub

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        RollinVolume()
    End Sub

    Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
        ' Each zoom-in step divides by 0.95 and rounds to the nearest integer. For example, 100
        ' becomes 105, and zooming out again gives 105 × 0.95 = 99.75, which rounds back to 100.
        ' The new level is stored in settings and applied to the page.
        Zoomlevel = CType((Zoomlevel / 0.95), Int32)
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)

    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        ' Each zoom-out step takes 95% of the current level, so 100 becomes 95.
        Zoomlevel = CType((Zoomlevel * 0.95), Int32)
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom400_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom400.Click
        Zoomlevel = 400
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom200_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom200.Click
        Zoomlevel = 200
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom150_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom150.Click
        Zoomlevel = 150
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom125_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom125.Click
        Zoomlevel = 125
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom100.Click
        Zoomlevel = 100
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom75_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom75.Click
        Zoomlevel = 75
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoom50_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoom50.Click
        Zoomlevel = 50
        My.Settings.Zoom = Zoomlevel
        subSetZoom(Zoomlevel)
    End Sub

    Private Sub mnuZoomCustom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoomCustom.Click
        Dim obj As New frmCustomZoom
        obj.Percent = Zoomlevel
        obj.ShowDialog()
        ' The zoom changes only if the dialog reports fSave. Otherwise the current level stays.
        If obj.fSave Then
            Zoomlevel = obj.Percent
            My.Settings.Zoom = Zoomlevel
            subSetZoom(Zoomlevel)
        End If
    End Sub

    ''' <summary>
    ''' Shows the emergency URL-or-retry dialog modally. It returns True unless the user chose
    ''' Retry, and False if the dialog throws. blEmergencyBadURLGUIshowing stays set only while the
    ''' dialog is up, and it is cleared even after an exception.
    ''' </summary>
    Public Function funTryEmergencyMode(ByVal strPrompt As String, ByVal strTitle As String) As Boolean

        Dim b As Boolean = False
        blEmergencyBadURLGUIshowing = True
        Try

            Dim frmEmergency As New frmEmergencyURLOrRetry
            frmEmergency.txtText.Text = strPrompt
            frmEmergency.Text = strTitle

            frmEmergency.ShowDialog(Me)

            If frmEmergency.Retry Then
            Else
                b = True
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "error in emergency mode: " & ex.Message)
        End Try
        blEmergencyBadURLGUIshowing = False
        Return b
    End Function
    ''' <summary>
    ''' Returns False when the page's last successful request is more than 75 seconds old, which
    ''' signals that emergency mode is needed. While requests stay stale, it returns False only on
    ''' every sixth poll, at stale-poll counts 0, 6, 12 and so on. Non-V2 pages, a forced close or
    ''' any exception give True.
    ''' </summary>
    Public Function funCheckCC4WebV2Connection() As Boolean

        Dim f As Boolean = True
        Dim blServerDown As Int32 = 0
        Dim intFailedRequests As Int32 = 0
        Dim intPollRequestTimeout As Int32 = 0
        Dim intButtonRequestTimeout As Int32 = 0
        Dim dtNow As Date = Date.Now

        Try
            If CC4WebV2 = False Then Return True


            If bForcedClose Then Return True


            blServerDown = funGetJSVariableInteger("blServerDown", True)
            intFailedRequests = funGetJSVariableInteger("intFailedRequests", True)
            intPollRequestTimeout = funGetJSVariableInteger("intPollRequestTimeout", True)
            intButtonRequestTimeout = funGetJSVariableInteger("intButtonRequestTimeout", True)
            Dim sUTCDateTimeByMachine As String = funGetJSVariable("dtLastSuccessfulRequest.toUTCString()", True)
            ' With no timestamp from the script, the last success is taken to be now, so this poll
            ' cannot trigger emergency mode.
            If sUTCDateTimeByMachine Is Nothing Then
                dtLastSuccessfulRequest = Date.Now
            Else
                ' The script's UTC string has " UTC" replaced with "Z" so Date.Parse reads it as
                ' UTC and returns local time. It can then be compared with Date.Now.
                dtLastSuccessfulRequest = Date.Parse(sUTCDateTimeByMachine.Replace(" UTC", "Z"))
            End If

            'if had to go into emergency due to server down remember to reset blServerDown value -- else this will always trigger an emergency as the server shut us down
            If blServerDown = 1 Then WebBrowserEval("blServerDown=0;")
            ' The script's error counters are zeroed after each read, so the next poll sees only
            ' new failures. Their old values are kept in the intLast* fields below.
            If intFailedRequests > 0 Then WebBrowserEval("intFailedRequests=0;")
            If intButtonRequestTimeout > 0 Then WebBrowserEval("intButtonRequestTimeout=0;")
            If intPollRequestTimeout > 0 Then WebBrowserEval("intPollRequestTimeout=0;")


            If (dtLastSuccessfulRequest.AddSeconds(75) < dtNow) Then
                'we havent had a good request for a long time -- whats going on? cant say it is the first time as someone is grinding our servers down for some reason
                'have had 75 seconds of bad requests -- set to emergency mode
                If intPollsInEmergency Mod 6 = 0 Then
                    f = False
                End If

                intPollsInEmergency += 1
            Else
                ' One fresh request resets the stale-poll count, so the next stale run starts
                ' again at count 0 and returns False immediately.
                intPollsInEmergency = 0
            End If
            blLastServerDown = blServerDown
            intLastFailedRequests = intFailedRequests
            intLastPollRequestTimeout = intPollRequestTimeout
            intLastButtonRequestTimeout = intButtonRequestTimeout


        Catch ex As Exception
        End Try
        Return f
    End Function

    ''' <summary>
    ''' Clears the saved counters and the stale-poll count. The next stale poll in
    ''' funCheckCC4WebV2Connection therefore returns False at once.
    ''' </summary>
    Public Sub ResetEmergencyModeCounter()
        'triggered from a successful internet check when javascript will have confirmed that good requests are now coming back from server
        blLastServerDown = 0
        intLastFailedRequests = 0
        intLastPollRequestTimeout = 0
        intLastButtonRequestTimeout = 0
        intPollsInEmergency = 0
    End Sub

    ''' <summary>
    ''' Reduces the URL to scheme, host and port, requests /app/testWebSite.asp there, and returns
    ''' True only if that succeeds and funParseURLUpdates accepts the response. An empty URL returns
    ''' False. A malformed URL throws UriFormatException to the caller, because the method has no
    ''' catch.
    ''' </summary>
    Public Function funCheckMainURLAvailablity(ByVal strURL As String) As Boolean

        Dim strMain As String = ""
        Dim b As Boolean = False
        If strURL.Length = 0 Then Exit Function
        Dim uUrl As New System.Uri(strURL)
        Dim strSite As String = uUrl.AbsoluteUri

        Dim intIndex As Int32 = strSite.IndexOf("//")
        Dim intIndex1 As Int32 = strSite.IndexOf("/", intIndex + 2)
        If intIndex1 > -1 Then strSite = strSite.Substring(0, intIndex1)

        S.frmMain.LogEvent("SydaNor", "checking url: " & strSite & "/app/testWebSite.asp", EventLogEntryType.Information)
        ' AndAlso skips parsing the response when the test request fails.
        If funTestURL(strSite, strMain, "/app/testWebSite.asp") AndAlso funParseURLUpdates(strMain) Then
            b = True
        End If
        Return b

    End Function

End Class
