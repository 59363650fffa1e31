' Runs the main window's context-menu commands, hotkey call actions and a few status helpers,
' mostly by forwarding to the shared S object (ConnectionWidget, VoIPPhone, VoipHelper,
' CurrentCallWidget) and to CommunicationWithServer. ContextMenuStrip1_Opening decides which menu
' items are visible and marks the current zoom item, and ContextMenuStrip1_Closing removes that
' mark, so the two handlers must stay paired. The hotkey actions send Ctrl+C to copy the
' highlighted text, read the clipboard, strip the number down to digits with funExtractNumbers,
' and dispatch a call command for the current call widget. funGetStats builds a pipe-separated
' status record that includes a CPU reading from GetCPUUsage.
Imports System.Environment
Imports System.Media
Imports System.Net.NetworkInformation
Imports System.Timers
Imports System.Web.HttpUtility
Imports IAXCLIENTCOMLib
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Deployment.Application
Imports System.Security.AccessControl
Imports System.Text
Imports System.Diagnostics
Imports System.Security
Imports System.IO.Pipes

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu Functions"

    ''' <summary>
    ''' Fills dlgAbout with the application version and the VoIP version, and a login-site label.
    ''' When the app runs as a network deployment, the deployment version is added after the
    ''' assembly version. Any exception still shows the dialog, possibly with fewer fields filled.
    ''' </summary>
    Public Sub AboutBox()
        Dim ab As New dlgAbout
        Dim IaxLib As Long
        Try
            Dim stVoipVersion As String = GetVoipVersion(IaxLib)
            If Not ApplicationDeployment.IsNetworkDeployed Then
                ab.Version = My.Application.Info.Version.ToString & " - " + stBitVersion + " bit"
                ab.VoIPVersion = stVoipVersion
            Else
                ab.Version = My.Application.Info.Version.ToString & ":" & ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString + " - " + stBitVersion + " bit"
                ab.VoIPVersion = stVoipVersion
            End If

            LogEvent("SydaNor", "AboutBox: " & ab.Version + " = " + My.Application.Info.Version.ToString & vbCrLf, EventLogEntryType.Information)

            ' A null CurrentLoginURL leaves LabelLoginSite unset, and an empty one shows
            ' StartingLoginURL. Otherwise the label gets a suffix of " B" plus the backup position
            ' when a backup URL is in use, or a space plus the primary position when it is not.
            If S.CurrentLoginURL IsNot Nothing Then
                If S.CurrentLoginURL.Length > 0 Then
                    ' When the current URL does not start with the starting URL, the starting URL
                    ' is added on a second line in parentheses. URLs over 40 characters are cut
                    ' back to their last "/", so the final path segment is dropped.
                    If S.CurrentLoginURL.StartsWith(S.StartingLoginURL) Then
                        If S.CurrentLoginURL.Length > 40 Then
                            ab.LabelLoginSite = S.CurrentLoginURL.Substring(0, S.CurrentLoginURL.LastIndexOf("/")) & IIf(S.UsingBackupURL, " B" + S.LoginBackupURLPos.ToString(), " " + S.LoginURLPos.ToString())
                        Else
                            ab.LabelLoginSite = S.CurrentLoginURL & IIf(S.UsingBackupURL, " B" + S.LoginBackupURLPos.ToString(), " " + S.LoginURLPos.ToString())
                        End If
                    Else
                        If S.CurrentLoginURL.Length > 40 Then
                            ab.LabelLoginSite = S.CurrentLoginURL.Substring(0, S.CurrentLoginURL.LastIndexOf("/")) & vbCrLf & "(" & S.StartingLoginURL & ")" & IIf(S.UsingBackupURL, " B" + S.LoginBackupURLPos.ToString(), " " + S.LoginURLPos.ToString())
                        Else
                            ab.LabelLoginSite = S.CurrentLoginURL & vbCrLf & " (" & S.StartingLoginURL & ")" & IIf(S.UsingBackupURL, " B" + S.LoginBackupURLPos.ToString(), " " + S.LoginURLPos.ToString())
                        End If
                    End If
                Else
                    ab.LabelLoginSite = S.StartingLoginURL
                End If
            End If

            ab.ShowDialog()
        Catch ex As Exception
            ab.ShowDialog()
        End Try
    End Sub

    Private Sub VoipDebugOnOffToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuVoipDebugOnOffToolStripMenuItem.Click
        ToggelVoIPDebug()
    End Sub

    ''' <summary>
    ''' ConnectionWidget flips the state and returns the new one, and the menu label is set from
    ''' that returned value. ToggelVoIPStats below follows the same pattern.
    ''' </summary>
    Public Sub ToggelVoIPDebug()
        Dim newstate As Boolean = S.ConnectionWidget.ToggelVoIPDebug(False)
        If newstate Then
            mnuVoipDebugOnOffToolStripMenuItem.Text = "Show Voip Debug"
            Exit Sub
        Else
            mnuVoipDebugOnOffToolStripMenuItem.Text = "Hide Voip Debug"
            Exit Sub
        End If
    End Sub

    Public Sub ToggelVoIPStats()
        Dim newstate As Boolean = S.ConnectionWidget.ToggelVoIPStats(False)
        If newstate Then
            mnuVoipStatsOnOffToolStripMenuItem.Text = "Show Voip Stats"
            Exit Sub
        Else
            mnuVoipStatsOnOffToolStripMenuItem.Text = "Hide Voip Stats"
            Exit Sub
        End If
    End Sub

    Private Sub DesignModeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDesignModeToolStripMenuItem.Click
        S.ConnectionWidget.DesignModeClick()
    End Sub

    Private Sub SoftRefreshToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSoftRefreshToolStripMenuItem.Click
        RefreshClick()
    End Sub

    Private Sub EndSessionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEndSessionToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub SnapshotToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuSnapshotToolStripMenuItem.Click
        S.ConnectionWidget.ScreenShotClick()
    End Sub

    ''' <summary>
    ''' Undoes the bullet that Opening added. It keys on OldZoomlevel, not Zoomlevel, so the right
    ''' item is cleaned even if the zoom changed while the menu was open.
    ''' </summary>
    Private Sub ContextMenuStrip1_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles ContextMenuStrip1.Closing
        Select Case OldZoomlevel
            Case 50
                mnuZoom50.Text = mnuZoom50.Text.Substring(2)
            Case 75
                mnuZoom75.Text = mnuZoom75.Text.Substring(2)
            Case 100
                mnuZoom100.Text = mnuZoom100.Text.Substring(2)
            Case 125
                mnuZoom125.Text = mnuZoom125.Text.Substring(2)
            Case 150
                mnuZoom150.Text = mnuZoom150.Text.Substring(2)
            Case 200
                mnuZoom200.Text = mnuZoom200.Text.Substring(2)
            Case 400
                mnuZoom400.Text = mnuZoom400.Text.Substring(2)
            ' Opening put "• " plus a four-character "{0,-3:D}%" field in front of the custom
            ' item. For example, 80 becomes "• 80 %", so six characters are removed for levels of
            ' up to three digits.
            Case Else
                mnuZoomCustom.Text = mnuZoomCustom.Text.Substring(6)
        End Select
    End Sub

    ''' <summary>
    ''' Re-evaluates item visibility every time the menu opens, because call state, emergency mode
    ''' and the VoIP backend can change between openings.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        subShowHideVoIPDebugMenuItem()
        subShowHideVoIPStatsMenuItem()
        subShowHideVoIPSetupMenuItem()
        subShowHideDesignModeMenuItem()
        subShowHideAudioControlPanelMenuItem()

        If fEmergencyMode Then
            mnuSnapshotToolStripMenuItem.Visible = False
        Else
            mnuSnapshotToolStripMenuItem.Visible = True
        End If

        ' The extra debug menu starts hidden and is shown only when the phone's super-user name
        ' matches one fixed value, compared case-insensitively.
        DaldaviaDebugToolStripMenuItem.Visible = False
        If Not S.VoIPPhone Is Nothing AndAlso Not S.VoIPPhone.stSuperUser Is Nothing AndAlso S.VoIPPhone.stSuperUser.ToLower() = "robin example" Then
            DaldaviaDebugToolStripMenuItem.Visible = True
        End If

        ' Remembers the level that gets marked here, so the Closing handler strips the same item.
        OldZoomlevel = Zoomlevel
        Select Case Zoomlevel
            Case 50
                mnuZoom50.Text = "• " & mnuZoom50.Text
            Case 75
                mnuZoom75.Text = "• " & mnuZoom75.Text
            Case 100
                mnuZoom100.Text = "• " & mnuZoom100.Text
            Case 125
                mnuZoom125.Text = "• " & mnuZoom125.Text
            Case 150
                mnuZoom150.Text = "• " & mnuZoom150.Text
            Case 200
                mnuZoom200.Text = "• " & mnuZoom200.Text
            Case 400
                mnuZoom400.Text = "• " & mnuZoom400.Text
            Case Else
                mnuZoomCustom.Text = "• " & String.Format("{0,-3:D}%", Zoomlevel) & mnuZoomCustom.Text
        End Select
    End Sub

    ''' <summary>
    ''' These IAX-only items (control panel, setup, debug, stats) are shown only when a VoIPPhone
    ''' exists and reports blUsingIAX. A missing phone hides them too.
    ''' </summary>
    Private Sub subShowHideAudioControlPanelMenuItem()
        If S.VoIPPhone Is Nothing Then
            ControlPanelToolStripMenuItem.Visible = False
            Exit Sub
        Else
            If Not S.VoIPPhone.blUsingIAX Then
                ControlPanelToolStripMenuItem.Visible = False
                Exit Sub
            Else
                ControlPanelToolStripMenuItem.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Design mode is hidden in emergency mode, while the current call widget holds an outbound
    ''' call, or while VoipHelper reports a call in progress. The in-call check runs only when a
    ''' VoIPPhone exists.
    ''' </summary>
    Public Sub subShowHideDesignModeMenuItem()
        If fEmergencyMode Then
            mnuDesignModeToolStripMenuItem.Visible = False
            Exit Sub
        Else
            If (Not S.CurrentCallWidget Is Nothing) AndAlso S.CurrentCallWidget.fOutboundCall Then
                mnuDesignModeToolStripMenuItem.Visible = False
                Exit Sub
            Else
                If Not S.VoIPPhone Is Nothing AndAlso S.VoipHelper.InCall Then
                    mnuDesignModeToolStripMenuItem.Visible = False
                    Exit Sub
                Else
                    mnuDesignModeToolStripMenuItem.Visible = True
                End If
            End If
        End If
    End Sub

    Private Sub subShowHideVoIPSetupMenuItem()
        If S.VoIPPhone Is Nothing Then
            VoipSetupToolStripMenuItem.Visible = False
            Exit Sub
        Else
            If Not S.VoIPPhone.blUsingIAX Then
                VoipSetupToolStripMenuItem.Visible = False
                Exit Sub
            Else
                VoipSetupToolStripMenuItem.Visible = True
            End If
        End If
    End Sub

    Private Sub subShowHideVoIPDebugMenuItem()
        If S.VoIPPhone Is Nothing Then
            mnuVoipDebugOnOffToolStripMenuItem.Visible = False
            Exit Sub
        Else
            If Not S.VoIPPhone.blUsingIAX Then
                mnuVoipDebugOnOffToolStripMenuItem.Visible = False
                Exit Sub
            Else
                mnuVoipDebugOnOffToolStripMenuItem.Visible = True
            End If
        End If
    End Sub


    Private Sub subShowHideVoIPStatsMenuItem()
        If S.VoIPPhone Is Nothing Then
            mnuVoipStatsOnOffToolStripMenuItem.Visible = False
            Exit Sub
        Else
            If Not S.VoIPPhone.blUsingIAX Then
                mnuVoipStatsOnOffToolStripMenuItem.Visible = False
                Exit Sub
            Else
                mnuVoipStatsOnOffToolStripMenuItem.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When stLocalHotkeys is "true" (any case), only fSetLocalHotKeys is set and the saved keys
    ''' stay untouched. Otherwise each non-empty argument overwrites its saved key, and empty or
    ''' null arguments keep the previous binding.
    ''' </summary>
    Public Sub subSetHotKeys(stLocalHotkeys As String, stBringToFront As String, stCallAnswerEnd As String, stDialHighlightedNumber As String, stEnquiryCall As String, stTransfer As String)
        Try
            If stLocalHotkeys.ToLower = "true" Then
                fSetLocalHotKeys = True
            Else
                fSetLocalHotKeys = False
                If Not String.IsNullOrEmpty(stCallAnswerEnd) Then
                    My.Settings.KeyAnswerEnd = stCallAnswerEnd
                End If
                If Not String.IsNullOrEmpty(stBringToFront) Then
                    My.Settings.KeyBringToFront = stBringToFront
                End If
                If Not String.IsNullOrEmpty(stDialHighlightedNumber) Then
                    My.Settings.KeyDialSelected = stDialHighlightedNumber
                End If
                If Not String.IsNullOrEmpty(stEnquiryCall) Then
                    My.Settings.KeyEnquiryCall = stEnquiryCall
                End If
                If Not String.IsNullOrEmpty(stTransfer) Then
                    My.Settings.KeyTransfer = stTransfer
                End If

                ' Unregistering before registering again lets the new key settings replace the old
                ' bindings. Any exception, including a null stLocalHotkeys, is logged rather than
                ' thrown.
                subUnregisterHotKeys()
                subRegisterHotKeys()
            End If
        Catch ex As Exception
            LogEvent("SydaNor", "subSetHotKeys error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub mnuVoipStatsOnOffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuVoipStatsOnOffToolStripMenuItem.Click
        ToggelVoIPStats()
    End Sub


    ''' <summary>
    ''' Hands the current local-hotkey flag to the preferences dialog before showing it modally.
    ''' </summary>
    Private Sub mnuPreferencesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles mnuPreferencesToolStripMenuItem.Click
        Dim preferences As New frmPrefences
        preferences.fSetLocalHotKeys = fSetLocalHotKeys
        preferences.ShowDialog()
    End Sub

    Private Sub DebugModeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ToggleEventDebuggging(True, False)
    End Sub

    ''' <summary>
    ''' With fUse False this just flips EventDebug. With fUse True, EventDebug is first set opposite
    ''' to fEnable so the flip below lands on fEnable. For example, fEnable True sets False, the
    ''' Else branch runs, and EventDebug ends True with VoIP debug and loop stats switched on.
    ''' </summary>
    Public Sub ToggleEventDebuggging(Optional fEnable As Boolean = True, Optional fUse As Boolean = False)
        If fUse Then
            If fEnable Then
                EventDebug = False
            Else
                EventDebug = True
            End If
        End If
        ' The menu labels always offer the opposite of the new state, and the phone's debug and
        ' loop stats follow EventDebug whenever a phone exists.
        If EventDebug Then
            S.ConnectionWidget.EventDebugEnterToolStripMenuItem.Text = "Detailed Eventlog - Enable"
            S.ConnectionWidget.EventLoopDebugEnabledToolStripMenuItem.Text = "Detailed Eventlog - Enable"
            EventDebug = False
            If Not S.VoIPPhone Is Nothing Then
                S.VoIPPhone.subSetVoIPDebug(False)
                S.VoIPPhone.ToggleLoopStats(False)
            End If
        Else
            S.ConnectionWidget.EventDebugEnterToolStripMenuItem.Text = "Detailed Eventlog - Disable"
            S.ConnectionWidget.EventLoopDebugEnabledToolStripMenuItem.Text = "Detailed Eventlog - Disable"
            EventDebug = True
            If Not S.VoIPPhone Is Nothing Then
                S.VoIPPhone.subSetVoIPDebug(True)
                S.VoIPPhone.ToggleLoopStats(True)
            End If
        End If
    End Sub

    Private Sub NotifyIcon1_Click(sender As Object, e As EventArgs) Handles NotifyIcon1.Click
        WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Enquiry hotkey: works only during a call. It ignores repeats within 10 seconds of the last
    ''' hotkey dial, because dtCurrentNumberDialingViaHotKey is shared with subDialNumber.
    ''' </summary>
    Private Sub subEnquiryCall()
        If S.VoipHelper.InCall Then
            If (Now.Subtract(dtCurrentNumberDialingViaHotKey).TotalSeconds < 10) Then
                'wachten
            Else
                dtCurrentNumberDialingViaHotKey = Now()
                Try
                    ' Ctrl+C is sent to whichever window has focus, so the highlighted text lands
                    ' on the clipboard before it is read. Failures to send or read are swallowed.
                    SendKeys.SendWait("^c")
                Catch ex As Exception

                End Try

                If Clipboard.ContainsText Then
                    Dim stNumber As String
                    Try
                        stNumber = Clipboard.GetText
                    Catch ex As Exception
                        stNumber = ""
                    End Try

                    If Not String.IsNullOrEmpty(stNumber) Then
                        ' Number cleanup, shared with subTransfer and subDialNumber. For example,
                        ' "+31 (0)20-1234567" loses "(0", "+" becomes "00", brackets and dashes
                        ' go, and funExtractNumbers gives "0031201234567".
                        If stNumber.IndexOf("+") > -1 Then
                            stNumber = stNumber.Replace("(0", "")
                        End If

                        stNumber = stNumber.Replace("+", "00")
                        stNumber = stNumber.Replace("+", "00")
                        stNumber = stNumber.Replace("(", "")
                        stNumber = stNumber.Replace(")", "")
                        stNumber = stNumber.Replace("-", "")

                        stNumber = funExtractNumbers(stNumber)

                        ' Numbers shorter than 3 or longer than 32 digits are rejected with a
                        ' popup in the web page instead of being dispatched.
                        If (stNumber.Length < 3) Or (stNumber.Length > 32) Then
                            CommunicationWithServer.subRunJSFunction("messagepopup", 1, "You are trying to dial an invalid number (value " & stNumber & "), please check the number and try again.", "", "", "")
                            Exit Sub
                        End If

                        CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "cmdEnquiry", stNumber, "", "", "", "", True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Transfer hotkey: same copy-and-clean flow as the enquiry call, but with no 10-second guard
    ''' and no length check. It needs only a non-empty result before dispatching cmdDirectTransfer.
    ''' </summary>
    Private Sub subTransfer()
        If S.VoipHelper.InCall Then
            Try
                SendKeys.SendWait("^c")
            Catch ex As Exception

            End Try
            If Clipboard.ContainsText Then
                Dim stNumber As String
                Try
                    stNumber = Clipboard.GetText
                Catch ex As Exception
                    stNumber = ""
                End Try

                If Not String.IsNullOrEmpty(stNumber) Then
                    If stNumber.IndexOf("+") > -1 Then
                        stNumber = stNumber.Replace("(0", "")
                    End If

                    stNumber = stNumber.Replace("+", "00")
                    stNumber = stNumber.Replace("+", "00")
                    stNumber = stNumber.Replace("(", "")
                    stNumber = stNumber.Replace(")", "")
                    stNumber = stNumber.Replace("-", "")

                    stNumber = funExtractNumbers(stNumber)
                    If stNumber <> "" Then
                        CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "cmdDirectTransfer", stNumber, "", "", "", "", True)
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Dial hotkey: acts only when no call is in progress. Here the copy happens before the
    ''' 10-second guard, so a repeat press still copies but does nothing more.
    ''' </summary>
    Private Sub subDialNumber()
        If S.VoipHelper.InCall Then
        Else
            Try
                SendKeys.SendWait("^c")
            Catch ex As Exception

            End Try
            If Clipboard.ContainsText Then
                Dim stNumber As String
                Try
                    stNumber = Clipboard.GetText
                Catch ex As Exception
                    stNumber = ""
                End Try
                If (Now.Subtract(dtCurrentNumberDialingViaHotKey).TotalSeconds < 10) Then
                    'wachten
                Else
                    dtCurrentNumberDialingViaHotKey = Now()
                    ' An empty clipboard text shows a message box; an empty result after cleanup
                    ' reaches the length check instead.
                    If String.IsNullOrEmpty(stNumber) Then
                        MsgBox("We did not copy a valid number, please try again.", vbOKOnly + vbExclamation, "Invalid Number")
                        Exit Sub
                    Else
                        If stNumber.IndexOf("+") > -1 Then
                            stNumber = stNumber.Replace("(0", "")
                        End If

                        stNumber = stNumber.Replace("+", "00")
                        stNumber = stNumber.Replace("+", "00")
                        stNumber = stNumber.Replace("(", "")
                        stNumber = stNumber.Replace(")", "")
                        stNumber = stNumber.Replace("-", "")

                        stNumber = funExtractNumbers(stNumber)

                        If (stNumber.Length < 3) Or (stNumber.Length > 32) Then
                            CommunicationWithServer.subRunJSFunction("messagepopup", 1, "You are trying to dial an invalid number (value " & stNumber & "), please check the number and try again.", "", "", "")
                            Exit Sub
                        End If

                        CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "cmdIACall", stNumber, "", "", "", "", True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Regex.Split breaks the text at every non-digit, and String.Join with a Nothing separator
    ''' glues the digit runs back together. For example, "a1b22" splits into "", "1", "22" and
    ''' becomes "122"; input without digits gives "".
    ''' </summary>
    Public Function funExtractNumbers(stNumber As String) As String
        Return String.Join(Nothing, System.Text.RegularExpressions.Regex.Split(stNumber, "[^\d]"))
    End Function

    ''' <summary>
    ''' Does nothing when there is no phone, no state, or the state is "Free". A state containing
    ''' "|Ringing|Active" is answered, and any other busy state is ended.
    ''' </summary>
    Private Sub subVoipAnswerEndCall()
        If Not S.VoIPPhone Is Nothing AndAlso Not S.VoIPPhone.stCurrentState Is Nothing AndAlso S.VoIPPhone.stCurrentState <> "Free" Then
            If S.VoIPPhone.stCurrentState.Contains("|Ringing|Active") Then
                CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "cmdAnswer", "go", "", "", "", "", True)
            Else
                CommunicationWithServer.subDispatch(S.CurrentCallWidget.P.WidgetID, "cmdEndCall", "go", "", "", "", "", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting TopMost to True and then False lifts the window above others without leaving it
    ''' top-most. ShowWindow then restores the maximized or normal size recorded in
    ''' curWindowMaximized before the window is forced to the foreground.
    ''' </summary>
    Public Sub subBringToFront()
        S.frmMain.BringToFront()
        S.frmMain.Focus()
        S.frmMain.TopMost = True
        S.frmMain.TopMost = False
        S.frmMain.Select()
        If curWindowMaximized Then
            ShowWindow(S.frmMain.Handle, ShowWindowCommands.SW_MAXIMIZE)
        Else
            ShowWindow(S.frmMain.Handle, ShowWindowCommands.SW_RESTORE)
        End If
        SetForegroundWindow(S.frmMain.Handle)

        S.frmMain.Activate()
        S.frmMain.Show()
        S.frmMain.Visible = True
    End Sub

    Private Sub VoipSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VoipSetupToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.VoipSetup("", False)
        End If
    End Sub

    Private Sub mnuAddWidgetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuAddWidgetToolStripMenuItem.Click
        ' -1 is passed in place of a widget ID, together with the login credentials.
        CommunicationWithServer.subDispatch(-1, "cmdDesignAddWidget", S.LoginUsername, S.LoginPassword, "", "", "", True)
    End Sub

    Private Sub AudioLoopbackOffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AudioLoopbackOffToolStripMenuItem.Click
        subSetAudioLoopback(0)
    End Sub

    Private Sub AudioLoopbackNetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AudioLoopbackNetToolStripMenuItem.Click
        subSetAudioLoopback(1)
    End Sub

    Private Sub AudioLoopbackPortaudioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AudioLoopbackPortaudioToolStripMenuItem.Click
        subSetAudioLoopback(2)
    End Sub

    ''' <summary>
    ''' Stores the level, forwards it to the phone and marks the active item with " *". Any level
    ''' other than 1 or 2 marks "off". Callers need S.VoIPPhone to be set.
    ''' </summary>
    Public Sub subSetAudioLoopback(level As Integer)
        nAudioLoopbackLevel = level
        S.VoIPPhone.SetAudioLoopbackLevel(level)

        Select Case level
            Case 0
                AudioLoopbackNetToolStripMenuItem.Text = "Audio Loopback net"
                AudioLoopbackOffToolStripMenuItem.Text = "Audio Loopback off *"
                AudioLoopbackPortaudioToolStripMenuItem.Text = "Audio Loopback portaudio"
            Case 1
                AudioLoopbackNetToolStripMenuItem.Text = "Audio Loopback net *"
                AudioLoopbackOffToolStripMenuItem.Text = "Audio Loopback off"
                AudioLoopbackPortaudioToolStripMenuItem.Text = "Audio Loopback portaudio"
            Case 2
                AudioLoopbackNetToolStripMenuItem.Text = "Audio Loopback net"
                AudioLoopbackOffToolStripMenuItem.Text = "Audio Loopback off"
                AudioLoopbackPortaudioToolStripMenuItem.Text = "Audio Loopback portaudio *"
            Case Else
                AudioLoopbackNetToolStripMenuItem.Text = "Audio Loopback net"
                AudioLoopbackOffToolStripMenuItem.Text = "Audio Loopback off *"
                AudioLoopbackPortaudioToolStripMenuItem.Text = "Audio Loopback portaudio"
        End Select

    End Sub

    Private Sub ControlPanelToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles ControlPanelToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.ShowControlPanel()
        End If
    End Sub

    Private Sub UseContingencyNumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UseContingencyNumberToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetContingencyNumberUseage(True)
            SetContingencyNumberMenu()
        End If
    End Sub

    ''' <summary>
    ''' Reads UseContingencyVoIPNumber from the phone, so S.VoIPPhone must be non-null.
    ''' </summary>
    Public Sub SetContingencyNumberMenu()
        If S.VoIPPhone.UseContingencyVoIPNumber Then
            UseContingencyNumberToolStripMenuItem.Text = "Using Contingency Number"
        Else
            UseContingencyNumberToolStripMenuItem.Text = "Use Contingency Number"
        End If
    End Sub

    ''' <summary>
    ''' nResult 1 means the switch succeeded. Any other value shows an error, resets the menu label
    ''' and clears UseContingencyVoIPNumber.
    ''' </summary>
    Public Sub SetContingencyNumberMenuStatus(nResult As Integer)
        If nResult <> 1 Then
            MsgBox("Failed to switch to your Contingency Number." & vbCrLf & "    Please contain customer services.", MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.SystemModal)
            UseContingencyNumberToolStripMenuItem.Text = "Use Contingency Number"
            S.VoIPPhone.UseContingencyVoIPNumber = False
        End If
    End Sub

    Private Sub DaldaviaTest1MenuItem_Click(sender As Object, e As EventArgs) Handles DaldaviaTest1MenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.Test1()
        End If
    End Sub

    Private Sub DaldaviaTest2MenuItem_Click(sender As Object, e As EventArgs) Handles DaldaviaTest2MenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.Test2()
        End If
    End Sub

    Private Sub DaldaviaDtmf1SecToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaldaviaDtmf1SecToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetDTMFInterval(8000)
        End If
    End Sub

    Private Sub DaldaviaDtmf2SecToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaldaviaDtmf2SecToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetDTMFInterval(16000)
        End If
    End Sub

    Private Sub DaldaviaDtmf3SecToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaldaviaDtmf3SecToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.SetDTMFInterval(24000)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Restarting the cycle makes the next non-numeric GetCPUUsage call return the full text.
    ''' </summary>
    Public Sub ResetCPUCounter()
        perfSkipCounter = 0
    End Sub

    ''' <summary>
    ''' perfSkipCounter cycles 0, 1, 2, 0. In text mode only the call at 0 returns ": cpu-usage … :
    ''' time …"; the other two return "". For example, four text calls give text, "", "", text. In
    ''' numeric mode every call returns NextValue, and "-1" is returned when no counter exists.
    ''' </summary>
    Public Function GetCPUUsage(Optional blOnlyNumber As Boolean = False) As String
        Dim stAR As String = ""
        If perfCPUCounter Is Nothing Then
            If blOnlyNumber Then
                stAR = "-1"
            Else
                stAR = ": cpu-usage -1 : time none"
            End If
        Else
            If perfSkipCounter = 0 Then
                If blOnlyNumber Then
                    stAR = perfCPUCounter.NextValue()
                Else
                    stAR = ": cpu-usage " & perfCPUCounter.NextValue() & " : time " & Now.ToLongTimeString()
                End If
            Else
                If blOnlyNumber Then
                    stAR = perfCPUCounter.NextValue()
                End If
            End If
            perfSkipCounter += 1
            If perfSkipCounter > 2 Then perfSkipCounter = 0
            ' The single is converted using the current culture, so a comma decimal separator is
            ' turned into a period for the stats record.
            stAR = stAR.Replace(","c, "."c)
        End If
        Return stAR
    End Function

    ''' <summary>
    ''' Builds a pipe-separated record in a fixed field order: call ID, session, operator name,
    ''' VoipHelper net stats and level (or a run of -1 fields), two zeros, the poke flag and
    ''' rejected-call count, CPU, two web-health values, the contingency flag and the codec. Any
    ''' exception returns "".
    ''' </summary>
    Public Function funGetStats() As String
        Try
            Dim tmpStr As String = stCurCallID & "|" & S.SessionWLSID & "|" & LoginStuff1.stOpUserName
            If S.VoipHelper IsNot Nothing Then
                tmpStr += S.VoipHelper.stLastNetStats
                tmpStr += "|" & S.VoipHelper.nLevel
            Else
                tmpStr += "|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1|-1"
            End If
            tmpStr += "|0|0"
            If S.VoIPPhone IsNot Nothing Then
                tmpStr += "|" & IIf(S.VoIPPhone.fUsePoke, "1", "0")
                tmpStr += "|" & S.VoIPPhone.nRejectedCalls
            Else
                tmpStr += "|0"
                tmpStr += "|0"
            End If
            tmpStr += "|" & GetCPUUsage(True)
            tmpStr += "|" & S.ConnectionWidget.CC4WebHealth
            tmpStr += "|" & S.ConnectionWidget.CC4WebHealthPing

            If Not (S.VoIPPhone Is Nothing) Then
                tmpStr += "|" & IIf(S.VoIPPhone.fUseContigencyVoIPNumber, "1", "0")
                tmpStr += "|" & S.VoipHelper.stCurCodec
            Else
                tmpStr += "|0|" & " "
            End If

            Return tmpStr
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Logs out first, then closes the progress dialog if it is showing, restores the window and
    ''' shows the login control.
    ''' </summary>
    Public Sub DoLogout()
        LoginStuff1.subLogout()

        If dlgLogoutProgress.Visible Then
            dlgLogoutProgress.Close()
        End If

        ShowWindow(S.frmMain.Handle, frmMain.ShowWindowCommands.SW_SHOWNORMAL)
        LoginStuff1.Visible = True
        S.frmMain.ResizeAllowed = True
        ' Sizes the window so its client area equals the login background image. For example, a
        ' 400×300 image with a 16×39 frame gives a 416×339 window. The connection widget is then
        ' stretched to the new client width.
        S.frmMain.Size = LoginStuff1.BackgroundImage.Size + (S.frmMain.Size - S.frmMain.ClientSize)
        S.ConnectionWidget.Width = S.frmMain.ClientSize.Width
    End Sub

End Class
