' Runs the main form's window and navigation side. A worker thread (subProcessPolling) logs the
' operator out, waits for an acknowledgement and drains pending script commands from the embedded
' page, then either closes the program or returns to the login screen; it reaches the UI only
' through Invoke with delegates. The resize handlers switch between free resizing, where size and
' position are saved to My.Settings, and a fixed login-screen size. The browser's Navigating
' handler checks each target against the trusted-site list built by subParseTrustedSites, and the
' key handler adds help, refresh and zoom shortcuts. keyLastBrowserKey, Zoomlevel and the logout
' acknowledgement flag are shared between handlers that run at different times.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports Microsoft.VisualBasic.Logging
Imports System.Collections.ObjectModel
Imports System.Math
Imports System.Web
Imports System.Deployment.Application
Imports SydaNor.modSystemInfo

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on a worker thread. obj must convert to Boolean: True returns to the login screen
    ''' afterwards and False closes the program. The steps run in order: optional logout, a wait of
    ''' up to about a minute for its acknowledgement, ending the session, draining the page's
    ''' pending commands, then the close or return. A value of obj that cannot convert raises an
    ''' error, which the outer Catch logs.
    ''' </summary>
    Public Sub subProcessPolling(ByVal obj As Object)
        ' called as a thread to wait for polling to stop

        Dim blDoWhile As Boolean
        Dim intCount As Integer

        Try
            Dim blLogin As Boolean = obj

            Dim intPending As Integer = funGetJSVariableInteger("intPendingCommands", True, False)

            Dim stButtonPressed As String = Convert.ToString(funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))

            blDoWhile = True
            intCount = 0

            ' In emergency mode the logout is done locally and fLoggedOutAck is set at once, so
            ' the wait loop below ends on its first pass. Otherwise cmdLogOut is dispatched to the
            ' in/out widget, and the wait ends when that acknowledgement flag is set.
            If DoOpLogoutCmd Then
                ' The contingency number is switched off before logging out, so it no longer
                ' applies after logout.
                If Not S.VoIPPhone Is Nothing AndAlso S.VoIPPhone.UseContingencyVoIPNumber Then
                    S.VoIPPhone.SetContingencyNumberUseage(False)
                End If
                If fEmergencyMode Then
                    subEmergencyLogInOut(False)
                    If Not S.InOutWidget Is Nothing Then
                        S.InOutWidget.fLoggedOutAck = True
                        S.LoggedIn = False
                    End If
                Else
                    If Not S.InOutWidget Is Nothing Then
                        subDispatch(-redirect_to_opinout_widget, "cmdLogOut", "OUT", "", "", "", "", True)
                    End If
                End If
                ' log agent out 
            End If

            ' Polls every 100 ms until the acknowledgement arrives or intCount passes 600. The
            ' check sees 601 before the stop, then one more increment and sleep follow, so an
            ' unanswered logout waits about 602 × 100 ms ≈ 60 seconds.
            If Not S.InOutWidget Is Nothing And DoOpLogoutCmd Then
                Try
                    Do While blDoWhile
                        If S.InOutWidget.fLoggedOutAck Then
                            blDoWhile = False
                        ElseIf intCount > 600 Then
                            blDoWhile = False
                        End If
                        intCount = intCount + 1
                        System.Threading.Thread.Sleep(100)
                    Loop
                Catch ex As Exception

                End Try

                ' Still not acknowledged, so the user chooses. No resets bAlreadyClosing and the
                ' flag, updates the dialog text and leaves the thread, so the user can retry from
                ' the running application. Yes falls through and shuts down with the operator
                ' still logged in.
                If Not S.InOutWidget Is Nothing AndAlso Not S.InOutWidget.fLoggedOutAck Then
                    If MsgBox(
                            "An error has occurred while trying to log you out. Click YES to close the application but remain logged in or NO to move back into the application to try again." &
                            vbCrLf _
                            & vbCrLf _
                            & "Note: If you click YES we recommend you speak to your supervisor or visit the website to log out manually",
                            MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground,
                            "Operator logout error") _
                        = MsgBoxResult.No _
                    Then
                        bAlreadyClosing = False
                        S.InOutWidget.fLoggedOutAck = False
                        SetProcessPollingDlgText(
                            "Please retry signing out of the application. You will not be able to make or receive phone calls during this process")

                        Exit Sub
                    End If
                End If
            End If
            ' The session is ended before the command drain, whatever the logout outcome.
            S.ConnectionWidget.EndSession()

            ' Each pass calls both wait functions. Or, unlike OrElse, evaluates both, and each can
            ' block up to about 10 s. The first busy pass (intCount 0) only counts. The second
            ' clears the page's in-progress counter and queued request, then calls subPoll to push
            ' things along. The third busy pass gives up. The loop also ends on bForcedClose or
            ' when both report clear.
            intCount = 0
            blDoWhile = True
            Try
                Do While blDoWhile And Not bForcedClose
                    If funWaitForPendingCommands() Or funWaitForRequestInProgess() Then
                        If intCount = 1 Then
                            If S.frmMain.CC4WebV2 Then
                                WebBrowserEval("intButtonRequestInProgress=0;")
                            Else
                                WebBrowserEval("intRequestInProgress=0;")
                            End If
                            WebBrowserEval("stNewRequest='';")
                            funRunJSFunction("subPoll", 0, "", "", "", "")
                        Else
                            If intCount = 2 Then
                                blDoWhile = False
                            End If
                        End If
                        intCount = intCount + 1
                    Else
                        blDoWhile = False
                    End If
                Loop

            Catch ex As Exception

            End Try

            ' This branch runs on the worker thread, so the login control is re-enabled through
            ' Invoke when InvokeRequired reports a cross-thread call.
            If Not blLogin Then

                CloseProcessPollingDlg()

                CloseProgram()

            Else

                S.WebBroswerArea.Navigate("")

                ' non multi-thread async safe call
                If LoginStuff1.InvokeRequired Then
                    Dim d As New LoginEnableInvoker(AddressOf LoginStuff1.LogInEnable)
                    Me.Invoke(d, True, True)
                Else
                    LoginStuff1.LogInEnable(True, True)
                End If

            End If
        Catch ex As Exception
            ' Any failure in the sequence is only logged, so neither closing nor the return to
            ' login happens on that path.
            LogEvent("SydaNor", "subProcessPolling error:(" & Err.Number & ") " & Err.Description & vbCrLf,
                     EventLogEntryType.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Marshals itself onto the UI thread when called from the polling thread. AllowClosing is set
    ''' before Close so the close is marked as permitted, and nothing is done when the dialog is
    ''' hidden.
    ''' </summary>
    Public Sub CloseProcessPollingDlg()
        If Me.InvokeRequired Then
            Dim d As New CloseProcessPollingDlgInvoker(AddressOf CloseProcessPollingDlg)
            Me.Invoke(d)
        Else
            If dlgLogoutProgress.Visible = True Then
                dlgLogoutProgress.AllowClosing = True
                dlgLogoutProgress.Close()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same self-invoking pattern for cross-thread calls. SelectionLength 0 keeps the new status
    ''' text from showing as selected.
    ''' </summary>
    Public Sub SetProcessPollingDlgText(ByVal stText As String)
        If Me.InvokeRequired Then
            Dim d As New SetProcessPollingDlgTextInvoker(AddressOf SetProcessPollingDlgText)
            Me.Invoke(d, stText)
        Else
            dlgLogoutProgress.txtStatus.Text = stText
            dlgLogoutProgress.txtStatus.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns False once both the page's in-progress counter and its pending-command count reach
    ''' zero. It returns True when either is still above zero after about 10 s. The counter variable
    ''' read depends on CC4WebV2. blStop, intReloadCount and intSkippedRequests are only read for
    ''' the log line.
    ''' </summary>
    Private Function funWaitForRequestInProgess() As Boolean
        Dim timStart As Date
        Dim blStop As Integer
        Dim intReloadCount As Integer
        Dim intPending As Integer
        Dim intCurrentCount As Integer
        Dim intSkippedRequests As Integer

        timStart = Now()

        blStop = funGetJSVariableInteger("blStop", False, False)

        ' reload count
        intReloadCount = funGetJSVariableInteger("intReloadCount", False, False)

        intPending = funGetJSVariableInteger("intPendingCommands", True, False)
        Dim stButtonPressed As String = Convert.ToString(funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))

        If S.frmMain.CC4WebV2 Then
            intCurrentCount = funGetJSVariableInteger("intButtonRequestInProgress", False, False)
        Else
            intCurrentCount = funGetJSVariableInteger("intRequestInProgress", False, False)
        End If

        intSkippedRequests = funGetJSVariableInteger("intSkippedRequests", False, False)

        Do While intCurrentCount > 0 Or intPending > 0
            LogEvent("SydaNor",
                     "waiting for a request to finish, blStop" & blStop & ", rc:" & intReloadCount & ", sr:" &
                     intSkippedRequests & vbCrLf, EventLogEntryType.Information)

            ' DoEvents pumps messages during the one-second poll so the page's script can keep
            ' running and lower its counters.
            My.Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            ' Checked after each sleep. With counters that never fall, the first check past
            ' start+10 s returns True, which is around the eleventh pass.
            If DateAdd(DateInterval.Second, 10, timStart) < Now() Then
                Return True
            End If

            intPending = funGetJSVariableInteger("intPendingCommands", True, False)
            If S.frmMain.CC4WebV2 Then
                intCurrentCount = funGetJSVariableInteger("intButtonRequestInProgress", False, False)
            Else
                intCurrentCount = funGetJSVariableInteger("intRequestInProgress", False, False)
            End If
        Loop

        ' if you get here it is all clear to proceed
        Return False

    End Function

    ''' <summary>
    ''' Returns True if commands are still pending after about 10 s and the Boolean default False
    ''' once none remain. The count comes from intPendingCommands. When that is 0, it falls back to
    ''' the number before the first "|" in subWaitingCommandsToSend's reply, e.g. "3|…" gives 3. An
    ''' empty reply is treated as nothing pending, and "0|" as none.
    ''' </summary>
    Public Function funWaitForPendingCommands() As Boolean
        Dim timStart As Date
        Dim intPending As Integer
        timStart = Now()
        intPending = funGetJSVariableInteger("intPendingCommands", True, False)
        Dim stButtonPressed As String = Convert.ToString(funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))

        If stButtonPressed = "" Then
            ' bad request from java script
            ' clear it
            intPending = 0
        ElseIf stButtonPressed <> "0|" And intPending = 0 Then
            ' the the number of commands waiting is giving as a string in front of the first waiting command
            ' because we have only loaded in one at a time and we already have the top one
            intPending = CInt(stButtonPressed.Substring(0, stButtonPressed.IndexOf("|")))
        End If

        Do While intPending > 0
            LogEvent("SydaNor",
                     "unloading with " & intPending & " waiting to process in SydaNor (" & stButtonPressed & ")" &
                     vbCrLf, EventLogEntryType.Information)

            ' Polls once a second. The timeout check follows the sleep, so the limit is measured
            ' from timStart, not from the last poll.
            System.Threading.Thread.Sleep(1000)
            If DateAdd(DateInterval.Second, 10, timStart) < Now() Then
                funWaitForPendingCommands = True
                Exit Function
            End If

            intPending = funGetJSVariableInteger("intPendingCommands", True, False)
            stButtonPressed = Convert.ToString(funRunJSFunction("subWaitingCommandsToSend", 0, "", "", "", ""))

            ' Same prefix fallback as above, with the empty-reply case guarded so it is not
            ' parsed.
            If stButtonPressed <> "" And stButtonPressed <> "0|" And intPending = 0 Then
                ' the the number of commands waiting is giving as a string in front of the command being completed
                ' because we have only loaded in one at a time and we already have the top one
                intPending = CInt(stButtonPressed.Substring(0, stButtonPressed.IndexOf("|")))
            End If
        Loop

    End Function

    ''' <summary>
    ''' funDoUnloading(False) decides whether the close is cancelled. The device-notification and
    ''' hot-key cleanup runs only on the cancelled path. Font smoothing is turned back off only if
    ''' it was off originally (fFontSmoothingWasOn false), on the cancelled path and, when closing
    ''' proceeds, only while the login screen shows.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing

        e.Cancel = funDoUnloading(False)
        If e.Cancel Then
            Try
                UnregisterDeviceNotification(phDevNotify)
            Catch ex As Exception
            End Try

            subUnregisterHotKeys()

            If Not fFontSmoothingWasOn Then
                DisableFontSmoothing()
            Else
                LogEvent("SydaNor", "font smoothing was not changed", EventLogEntryType.Information)
            End If
        Else
            If LoginStuff1.Visible Then
                If Not fFontSmoothingWasOn Then
                    DisableFontSmoothing()
                Else
                    LogEvent("SydaNor", "font smoothing was not changed", EventLogEntryType.Information)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The login screen forces a fixed form size (subLoginScreenResize), so saving while it shows
    ''' would overwrite the user's normal layout with the login size.
    ''' </summary>
    Private Sub SaveWindow()

        ' do not save the main window dimensions if the login screen is visible or the other dialog boxes are open

        If Not LoginStuff1.Visible Then
            My.Settings.Left = Me.Location.X
            My.Settings.Top = Me.Location.Y
            My.Settings.Width = Me.Size.Width
            My.Settings.Height = Me.Size.Height
        End If

    End Sub

    ''' <summary>
    ''' Undersized saved values are replaced: a height under 100 becomes 400 and a width under 200
    ''' becomes 900. The saved rectangle is then tested against every screen. For example, a Left of
    ''' -5000 on a single monitor meets no screen, so the form is centered instead of restored
    ''' there.
    ''' </summary>
    Private Sub MoveWindow()
        If My.Settings.Height < 100 Then
            My.Settings.Height = 400
        End If
        If My.Settings.Width < 200 Then
            My.Settings.Width = 900
        End If
        Me.Size = New Size(My.Settings.Width, My.Settings.Height)

        Dim blFoundOne As Boolean
        Dim l1 As Integer

        For l1 = 0 To Screen.AllScreens.Length - 1
            If Screen.AllScreens(l1).Bounds.IntersectsWith(
                   New Rectangle(My.Settings.Left, My.Settings.Top, My.Settings.Width, My.Settings.Height)) _
            = True Then
                blFoundOne = True
                Exit For
            End If
        Next

        If Not blFoundOne Then
            ' window not on the screen 
            StartPosition = FormStartPosition.CenterScreen
        Else
            ' window on the screen should be fully so move and resize
            Me.Location = New Point(My.Settings.Left, My.Settings.Top)
        End If
    End Sub

    ''' <summary>
    ''' Lays the connection widget across the top at full client width and fills the rest with the
    ''' browser. With a 1000×700 client area and a 60-pixel widget, the browser sits at Top 60 and
    ''' measures 1000×640. Nothing moves until S and its ConnectionWidget exist.
    ''' </summary>
    Private Sub subResizeChildren()

        If Not S Is Nothing Then
            If Not S.ConnectionWidget Is Nothing Then
                If Not WebBrowser1 Is Nothing Then
                    WebBrowser1.Top = S.ConnectionWidget.Height
                    If IsVistaOrHigher() Then
                        WebBrowser1.Width = Me.ClientSize.Width
                        WebBrowser1.Height = Me.ClientSize.Height - S.ConnectionWidget.Height
                    Else
                        WebBrowser1.Width = Me.ClientSize.Width
                        WebBrowser1.Height = Me.ClientSize.Height - S.ConnectionWidget.Height
                    End If

                End If
                S.ConnectionWidget.Left = 0
                S.ConnectionWidget.Width = Me.ClientSize.Width
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. Zoom and MoveWindow restore the saved layout before the maximized state
    ''' is read and the children are laid out. The connection widget starts collapsed, the size it
    ''' has after login.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' if we are checking for an update first, hide it 
        If blCheckingUpdate Then Opacity = 0

        RollinVolume()

        'Check for server start setting and move window to old location 

        Zoomlevel = My.Settings.Zoom
        MoveWindow()

        curWindowMaximized = IIf(Me.WindowState = FormWindowState.Maximized, True, False)
        pnlVolume.Visible = False
        subResizeChildren()

        subRegisterHotKeys()

        'start in the minimum size since that is what it will be when 
        ' you log in if it starts open

        Widgetex_connection1.Height = Widgetex_connection1.UnExpandedHeight

        ' Unmanaged memory the size of a Long is allocated for the device-interface registration.
        ' The pointer is kept in phDevNotify, which FormClosing later passes to
        ' UnregisterDeviceNotification.
        Dim devBroadcastDeviceInterface As Long
        phDevNotify = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(devBroadcastDeviceInterface))
        System.Runtime.InteropServices.Marshal.StructureToPtr(devBroadcastDeviceInterface, phDevNotify, False)
        DoRegisterDeviceInterface(Me.Handle, phDevNotify)

        fIs64Bit = LoginStuff1.funIs64Bit(S.frmMain.Handle)

        ' The icon is loaded from def_program.ico in the startup folder at run time, not from
        ' resources.
        Me.Icon = New System.Drawing.Icon(Application.StartupPath & "\def_program.ico")
    End Sub

    ''' <summary>
    ''' My.Settings.Upgrade copies user settings from the previously installed version. It runs when
    ''' the installer file is in the temp folder or when Host is empty, a sign the current settings
    ''' were never filled in, and the result is saved at once.
    ''' </summary>
    Public Sub subUpdateApplicationSettings()
        Dim f As String

        f = IO.Path.GetTempPath() & "SydaNor.msi"

        If My.Computer.FileSystem.FileExists(f) Or My.Settings.Host = "" Then
            My.Settings.Upgrade()
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Turns WinForms modifier bits into the MOD_ flags used for hot-key registration. The first
    ''' test assigns and later ones OR in, so Ctrl+Shift gives MOD_CONTROL Or MOD_SHIFT and a key
    ''' without modifiers gives 0.
    ''' </summary>
    Private Function funGetKeyModifers(ByVal nKey As Long) As Integer

        ' keep this as independent variables

        funGetKeyModifers = 0

        If (nKey And Keys.Alt) = Keys.Alt Then funGetKeyModifers = MOD_ALT
        If (nKey And Keys.Control) = Keys.Control Then funGetKeyModifers = funGetKeyModifers Or MOD_CONTROL
        If (nKey And Keys.Shift) = Keys.Shift Then funGetKeyModifers = funGetKeyModifers Or MOD_SHIFT

    End Function

    Private Sub NotifyIcon1_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles NotifyIcon1.BalloonTipClosed
    End Sub

    ''' <summary>
    ''' Restores the window state that ResizeBegin recorded before minimizing.
    ''' </summary>
    Private Sub NotifyIcon1_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles NotifyIcon1.BalloonTipClicked

        Me.WindowState = intOldWindowState

    End Sub

    ''' <summary>
    ''' Setting True reapplies the normal size limits and the saved width and height. Setting False
    ''' only records the flag, and Resize then applies the fixed login size through
    ''' subLoginScreenResize.
    ''' </summary>
    Public Property ResizeAllowed() As Boolean
        Get
            ResizeAllowed = blResizeAllowed
        End Get
        Set(ByVal Value As Boolean)

            blResizeAllowed = Value

            If Value Then
                Me.MaximumSize = szMaxSize
                Me.MinimumSize = szMinSize
                Me.Width = My.Settings.Width
                Me.Height = My.Settings.Height
            End If

        End Set
    End Property

    ''' <summary>
    ''' While resizing is allowed, minimizing shows the tray icon and any other state hides it and
    ''' relays out the children. Otherwise the login-screen limits are reapplied on every resize.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If ResizeAllowed Then

            curWindowMaximized = IIf(Me.WindowState = FormWindowState.Maximized, True, False)

            ' do not change the min and max container setting at any other time

            If WindowState = FormWindowState.Minimized Then
                NotifyIcon1.Visible = True
            Else
                NotifyIcon1.Visible = False
                subResizeChildren()
            End If
        Else
            ' login screen activated
            subLoginScreenResize()

        End If
    End Sub

    ''' <summary>
    ''' Fixes both the minimum and the maximum size to the login background image plus the window
    ''' border (Size minus ClientSize), plus the connection widget's full height when it is
    ''' expanded. Example: a 400×300 image, a 16×39 border and an expanded widget with nMaxHeight
    ''' 120 give 416×459.
    ''' </summary>
    Public Sub subLoginScreenResize()
        Dim szDiff As Drawing.Size
        Dim szTemp As Drawing.Size

        szDiff = Me.Size - Me.ClientSize

        ' deal with - added height or width from the outer pop 
        If Not S Is Nothing Then
            If S.ConnectionWidget.blExpanded Then
                szTemp = New Size(0, S.ConnectionWidget.nMaxHeight)
                szDiff = szDiff + szTemp
            End If
        End If

        szTemp = LoginStuff1.BackgroundImage.Size

        Me.MaximumSize = szTemp + szDiff
        Me.MinimumSize = szTemp + szDiff

    End Sub

    Private Sub frmMain_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin

        If Me.ResizeAllowed Then

            ' A minimized state is not recorded, so the balloon click restores the state from
            ' before minimizing.
            If Not Me.WindowState = FormWindowState.Minimized Then
                intOldWindowState = Me.WindowState
            End If

            blResizing = True

        End If

    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        If Me.ResizeAllowed Then

            If WindowState = FormWindowState.Minimized Then
                NotifyIcon1.Visible = True
            Else
                NotifyIcon1.Visible = False
            End If

            blResizing = False
            ' Saves after each user resize or move. SaveWindow itself skips saving while the login
            ' screen shows.
            SaveWindow()

        End If

    End Sub

    ''' <summary>
    ''' mutexRunning is released before the new process starts, so this instance no longer holds it.
    ''' The shortcut in the user's Start Menu folder is started, and End then terminates the process
    ''' at once without running further shutdown code.
    ''' </summary>
    Private Sub subRestart()
        mutexRunning.ReleaseMutex()
        dlgSoftwareUpdate.Visible = False
        dlgSoftwareUpdate.Close()
        dlgSoftwareUpdate = Nothing

        System.Diagnostics.Process.Start(
            System.Environment.GetEnvironmentVariable("USERPROFILE") & "\Start Menu\Programs\SydaNor\" &
            "Call Control 4 Windows.appref-ms")
        End

    End Sub

    ''' <summary>
    ''' Replaces the list from a semicolon-separated string. Empty entries are skipped, and "*"
    ''' turns on trust-all while still being added. For example, "a.b;;*.c.d" gives two entries.
    ''' </summary>
    Public Sub subParseTrustedSites(ByVal stSites As String)

        Dim stElement As String

        colTrustedSites.Clear()
        fTrustAllSites = False

        For Each stElement In Split(stSites, ";")
            If stElement.Length > 0 Then

                If stElement = "*" Then
                    fTrustAllSites = True
                End If
                colTrustedSites.Add(stElement)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False until a list exists, then True under trust-all or when the host matches an
    ''' entry. For javascript: URLs, it also returns True if an entry's text appears anywhere after
    ''' the first character of the lowercased URI.
    ''' </summary>
    Private Function funTrustedSite(ByVal URL As System.Uri) As Boolean
        Dim stThisSite As String

        funTrustedSite = False
        If Not colTrustedSites Is Nothing Then
            If fTrustAllSites Then
                funTrustedSite = True
            Else
                For Each stThisSite In colTrustedSites
                    If funHostMatchesSite(URL.Host, stThisSite) Then
                        funTrustedSite = True
                        Exit For
                    End If
                Next
                If URL.Scheme.ToLower = "javascript" Then
                    For Each stThisSite In colTrustedSites
                        If URL.AbsoluteUri.ToLower.IndexOf(stThisSite) > 0 Then
                            funTrustedSite = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Trims the entry, removes leading "*" and "." characters and lowercases it, then accepts an
    ''' exact host or a subdomain. For "*.b.c" the domain is "b.c": "a.b.c" matches but "xb.c" does
    ''' not, because of the required dot. A bare "*" trims to empty and returns False, which is why
    ''' trust-all is handled by the caller.
    ''' </summary>
    Private Function funHostMatchesSite(ByVal stHost As String, ByVal stSite As String) As Boolean
        Dim stDomain As String = stSite.Trim().TrimStart("*"c, "."c).ToLower()
        If stDomain.Length = 0 OrElse stHost Is Nothing Then Return False
        Dim stLowerHost As String = stHost.ToLower()
        Return stLowerHost = stDomain OrElse stLowerHost.EndsWith("." & stDomain)
    End Function

    Private Sub WebBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) _
        Handles WebBrowser1.Navigated
        ' Restarts the login control's status timer after every completed navigation.
        LoginStuff1.timUpdateStatus.Start()
    End Sub

    ''' <summary>
    ''' Checks run in order. A top-frame navigation right after Backspace is cancelled, which stops
    ''' the page from going back. The key is then reset so only the next navigation is affected.
    ''' Off-site navigations are blocked unless the host is LoginWebSite, the site is trusted or the
    ''' URL contains "/web.html". Only top or unnamed frames are blocked, and about:blank and the
    ''' cancel page are exempt. Logged URLs pass through funStripPassword first.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) _
        Handles WebBrowser1.Navigating
        Dim stURL As String

        Try
            stURL = funStripPassword(e.Url.ToString)

            If e.TargetFrameName = "" And keyLastBrowserKey = Keys.Back Then
                LogEvent("SydaNor",
                         "Web navigation to: " & stURL & " stopped as back arrow (" & keyLastBrowserKeyTimeStamp &
                         ") in top frame ", EventLogEntryType.Error)

                e.Cancel = True

            ElseIf EventDebug Then
                If keyLastBrowserKey = Keys.Back Then
                    LogEvent("SydaNor",
                             "Web navigation to: " & stURL & " allowed with back arrow (" & keyLastBrowserKeyTimeStamp _
                             & ") in frame (" & e.TargetFrameName & ") with len of " & e.TargetFrameName.Length,
                             EventLogEntryType.Information)
                ElseIf e.TargetFrameName.Length > 0 Then
                    LogEvent("SydaNor",
                             "Web navigation to: " & stURL & " allowed in frame (" & e.TargetFrameName & ")",
                             EventLogEntryType.Information)
                Else
                    LogEvent("SydaNor",
                             "Web navigation to: " & stURL & " allowed with no frame specified.",
                             EventLogEntryType.Information)

                End If
            End If
            keyLastBrowserKey = Keys.None

            ' And, not AndAlso, so funTrustedSite runs even when the host equals LoginWebSite.
            If S.LoginWebSite <> e.Url.Host And Not funTrustedSite(e.Url) And e.Url.AbsoluteUri.IndexOf("/web.html") <= -1 _
            Then
                If e.TargetFrameName = "" And e.Url.AbsoluteUri <> "about:blank" _
                    And e.Url.AbsoluteUri <> "res://ieframe.dll/navcancl.htm" Then

                    LogEvent("SydaNor",
                             "Web navigation to: " & stURL &
                             " from Main Frame or un-named frame and has been blocked", EventLogEntryType.Error)

                    ' Blocked navigations are also reported to the connection widget as a
                    ' cc4win_error before being cancelled.
                    subDispatch(-redirect_to_connection_widget, "cc4win_error",
                                "Web navigation to: " & stURL &
                                " from Main Frame or un-named frame and has been blocked", "web navigation", "", "", "", False)

                    e.Cancel = True

                ElseIf EventDebug Then
                    LogEvent("SydaNor",
                             "Web navigation to: " & stURL & " from frame " & e.TargetFrameName _
                             & "and has been allowed.", EventLogEntryType.Information)
                End If
            ElseIf EventDebug Then
                LogEvent("SydaNor",
                         "Web navigation to: " & stURL & " from frame " & e.TargetFrameName _
                         & "and has been allowed.", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            ' An error is logged only, and the navigation goes ahead unless Cancel was already
            ' set.
            stURL = funStripPassword(e.Url.ToString)
            LogEvent("SydaNor",
                     "Web navigation to: " & stURL & " from frame " & e.TargetFrameName & " with error " & ex.Message,
                     EventLogEntryType.Information)
        End Try


    End Sub

    ''' <summary>
    ''' Records whether Backspace was the last key, and when, for the Navigating check. F1 opens the
    ''' About dialog's link no more than once in any period of more than 2 seconds. Ctrl+minus
    ''' multiplies the zoom by 0.95 and Ctrl+plus divides by 0.95, so each undoes the other (100 →
    ''' 95 → 100). Ctrl+NumPad0 resets the zoom to 100, and every change is saved to My.Settings.
    ''' </summary>
    Private Sub WebBrowser1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) _
        Handles WebBrowser1.PreviewKeyDown
        Dim diaInfo As dlgAbout

        Try

            If e.KeyCode = Keys.Back Then
                keyLastBrowserKey = Keys.Back
            Else
                keyLastBrowserKey = Keys.None
            End If
            keyLastBrowserKeyTimeStamp = Now

            Select Case e.KeyCode

                Case Keys.F1

                    ' A new About dialog is built only to read its link text. An empty link
                    ' disables F1 help.
                    diaInfo = New dlgAbout
                    If diaInfo.lnkURL.Text.Length > 0 And DateDiff(DateInterval.Second, tdHelpDisplayed, Date.Now) > 2 Then
                        tdHelpDisplayed = Date.Now
                        System.Diagnostics.Process.Start(diaInfo.lnkURL.Text)
                        e.IsInputKey = True
                    End If

                Case Keys.F5

                    RefreshClick()
                    e.IsInputKey = True

                Case Keys.OemMinus

                    If e.Modifiers = Keys.Control Then
                        Zoomlevel = Zoomlevel * 0.95
                        My.Settings.Zoom = Zoomlevel
                        subSetZoom(Zoomlevel)
                    End If

                Case Keys.Oemplus


                    If e.Modifiers = Keys.Control Then
                        Zoomlevel = Zoomlevel / 0.95
                        My.Settings.Zoom = Zoomlevel
                        subSetZoom(Zoomlevel)
                    End If

                Case Keys.NumPad0
                    If e.Modifiers = Keys.Control Then
                        Zoomlevel = 100
                        My.Settings.Zoom = Zoomlevel
                        subSetZoom(Zoomlevel)
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuCopyToolStripMenuItem.Click
        ' Sends the keystroke to the focused control and waits until it has been processed.
        SendKeys.SendWait("^c")


    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuPasteToolStripMenuItem.Click
        SendKeys.SendWait("^v")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuAboutToolStripMenuItem.Click
        AboutBox()
    End Sub



    Public Function GetVoipVersion(ByRef nVersion As Long) As String

        Dim nMajor As Integer
        Dim nMinor As Integer
        Dim nPatch As Integer
        Dim nSubPatch As Integer
        Dim n64 As Integer

        Try


            If S.VoIPPhone Is Nothing Then
                GetVoipVersion = ""
            Else
                Select Case S.VoIPPhone.GetVersion(nMajor, nMinor, nPatch, nSubPatch, n64)
                    Case 0
                        GetVoipVersion = "not set"

                    Case 1
                        GetVoipVersion = nMajor & IIf(n64 = 0, " - 32 bit", " - 64 bit")
                    Case 2
                        GetVoipVersion = nMajor & "." & nMinor & IIf(n64 = 0, " - 32 bit", " - 64 bit")
                    Case 3
                        GetVoipVersion = nMajor & "." & nMinor & "." & nPatch & IIf(n64 = 0, " - 32 bit", " - 64 bit")
                    Case Else
                        GetVoipVersion = nMajor & "." & nMinor & "." & nPatch & "." & nSubPatch _
                        & IIf(n64 = 0, " - 32 bit", " - 64 bit")

                End Select

                GetVoipVersion = GetVoipVersion & " - " & S.VoIPPhone.nAsteriskPortNo
            End If

            nVersion = nMajor * 1000000 + nMinor * 10000 + nPatch * 100 + nSubPatch

        Catch ex As Exception
            GetVoipVersion = "not set"
            nVersion = 0
            LogEvent("SydaNor", "GetVoipVersion error: " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Function

End Class
