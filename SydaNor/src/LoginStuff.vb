''' <summary>
''' The sign-in panel. It owns the sign-in: the site check, the session's login addresses, the
''' console page the browser loads, the auto sign-in countdown and the switches into and out of
''' emergency mode. The console page's title change completes a sign-in (LoginComplete).
''' </summary>
Public Class LoginStuff

    ''' <summary>
    ''' Raised once the console page has answered a sign-in (or emergency mode has started from
    ''' this panel). frmMain hides the panel on it.
    ''' </summary>
    Public Event LoginComplete()

    ''' <summary>
    ''' Set when -a was on the command line. The command line's choice is then not saved as the
    ''' user's AutoConnect setting.
    ''' </summary>
    Public fAutoLoginSetByCmdline As Boolean = False
    ''' <summary>
    ''' Ticks of timAutoLogin left before the auto sign-in starts (3 at 1 s shows a 3 second
    ''' countdown).
    ''' </summary>
    Public nTotal As Integer = 3
    ''' <summary>
    ''' The operator's credentials as typed at the last Log In. The site check, the console URL and
    ''' the statistics send them.
    ''' </summary>
    Public stOpUserName As String = ""
    Public stOpPassword As String = ""
    ''' <summary>
    ''' The Windows language id of the user interface (e.g. "2057" for en-GB), sent as langID.
    ''' </summary>
    Public stLangID As String = ""
    ''' <summary>
    ''' The operator's user name, the VoIP phone's caller id and poke user.
    ''' </summary>
    Public UserName As String = ""

    ''' <summary>
    ''' The console page, relative to a login URL, and the emergency console, a file beside the
    ''' program.
    ''' </summary>
    Private Const stLoginPage As String = "td/cc4win/login.asp"
    Private Const stEmergencyPage As String = "web.html"

    Private fSigningIn As Boolean = False
    Private dtSignInStarted As DateTime
    Private nNavigateAttempt As Integer = 0
    Private dlgAutoLogin As frmAutoLogin
    Private Shared rndLoginUrl As New Random()

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        stLangID = CStr(Globalization.CultureInfo.CurrentUICulture.LCID)

        ' The saved details fill the panel before frmMain puts the command line's values over
        ' them. frmMain.New has already read the settings file, so a corrupt one never gets here.
        chkSaveDetails.Checked = My.Settings.SaveDetails
        txtWebSite.Text = My.Settings.Host
        chkSecureServer.Checked = My.Settings.SecureServer
        chkAutoConnect.Checked = My.Settings.AutoConnect
        If My.Settings.SaveDetails Then
            txtUsername.Text = My.Settings.UserName
            txtPassword.Text = My.Settings.Passwd
        End If
    End Sub

#Region "sign in"

    Private Sub btnLogIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogIn.Click
        subLogIn()
    End Sub

    Private Sub btnCancelLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelLogin.Click
        DisableAutoLoginTimer()
        If fSigningIn Then subCancelLogin("Sign in cancelled.")
    End Sub

    ''' <summary>
    ''' Checks the typed site with the typed account (the reply's updates are applied on the way),
    ''' starts the session and loads the console page. The sign-in completes in TitleChange. Any
    ''' failure leaves the message on the panel and Log In enabled.
    ''' </summary>
    Private Sub subLogIn()
        Dim stSite As String = ""
        Try
            DisableAutoLoginTimer()
            SetError("")
            If Not funTakeLoginDetails() Then Exit Sub
            If txtWebSite.Text.Trim.Length = 0 Then
                SetError("Please enter the web site to sign in to.")
                Exit Sub
            End If
            stSite = funGetSiteURL()

            LogInEnable(False, False)
            lblStatus.Text = "Checking " & stSite & " ..."
            lblStatus.Refresh()
            ' The check sends the typed user name and password, so the reply's result also tells
            ' whether the account was accepted.
            If Not S.frmMain.funCheckMainURLAvailablity(stSite) Then
                lblStatus.Text = ""
                SetError("We were unable to sign you in to " & stSite & "." & vbCrLf &
                         "Please check your user name, password and web site, and that your internet connection is working, before retrying.")
                LogInEnable(True, False)
                Exit Sub
            End If
            subSaveDetails()

            S.LoginUsername = stOpUserName
            S.LoginPassword = stOpPassword
            S.frmMain.fEmergencyMode = False
            S.UsingBackupURL = False
            ' The console lives at the login URLs the server gave; without any, on the typed site.
            S.LoginURL = funGetLoginUrl(False, False)
            If S.LoginURL.Length = 0 Then S.LoginURL = stSite & "/"
            S.LoginBackupURL = funGetLoginUrl(True, False)
            If S.LoginBackupURL.Length = 0 Then S.LoginBackupURL = S.LoginURL
            S.StartingLoginURL = S.LoginURL
            S.CurrentLoginURL = S.LoginURL
            S.Running = True

            fSigningIn = True
            dtSignInStarted = Date.UtcNow
            lblStatus.Text = "Signing in ..."
            timUpdateStatus.Start()
            ' S.LoginWebSite follows the page loaded here (subSetWebBrowserAreaURL).
            subSetWebBrowserAreaURL(funGetFullLoginURL(False), "sign in", False, 0)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "sign in to " & stSite & " error: " & ex.Message, EventLogEntryType.Error)
            subCancelLogin("An error has occurred while signing in to " & txtWebSite.Text.Trim & ":" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the typed user name and password as the operator's. Returns False, with the message
    ''' on the panel, when either is empty.
    ''' </summary>
    Private Function funTakeLoginDetails() As Boolean
        If txtUsername.Text.Trim.Length = 0 Or txtPassword.Text.Length = 0 Then
            SetError("Please enter your user name and password.")
            Return False
        End If
        stOpUserName = txtUsername.Text.Trim
        stOpPassword = txtPassword.Text
        UserName = stOpUserName
        Return True
    End Function

    ''' <summary>
    ''' The typed site as an address without a trailing "/": "example.com:8080" gives
    ''' "http://example.com:8080", or "https://..." when Secure server is checked. A site typed with
    ''' its scheme is kept as it is.
    ''' </summary>
    Private Function funGetSiteURL() As String
        Dim stSite As String = txtWebSite.Text.Trim.TrimEnd("/"c)
        If stSite.IndexOf("://") > -1 Then Return stSite
        Return IIf(chkSecureServer.Checked, "https://", "http://") & stSite
    End Function

    ''' <summary>
    ''' Site and secure flag are always kept; user name and password only with Remember my
    ''' details. AutoConnect is kept unless the command line set it.
    ''' </summary>
    Private Sub subSaveDetails()
        My.Settings.Host = txtWebSite.Text.Trim
        My.Settings.SecureServer = chkSecureServer.Checked
        My.Settings.SaveDetails = chkSaveDetails.Checked
        If chkSaveDetails.Checked Then
            My.Settings.UserName = txtUsername.Text.Trim
            My.Settings.Passwd = txtPassword.Text
        Else
            My.Settings.UserName = ""
            My.Settings.Passwd = ""
        End If
        If Not fAutoLoginSetByCmdline Then My.Settings.AutoConnect = chkAutoConnect.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Called with each title of the browser's page. While a sign-in waits, the console page's
    ''' first title completes it; any other time titles are ignored.
    ''' </summary>
    Public Sub TitleChange(ByVal stTitle As String)
        If Not fSigningIn Then Exit Sub
        If stTitle Is Nothing OrElse stTitle.Trim.Length = 0 Then Exit Sub
        S.frmMain.LogEvent("SydaNor", "signed in to " & S.CurrentLoginURL & " (" & stTitle & ")", EventLogEntryType.Information)
        subCompleteLogin()
    End Sub

    Private Sub subCompleteLogin()
        fSigningIn = False
        timUpdateStatus.Stop()
        lblStatus.Text = ""
        SetError("")
        LogInEnable(True, False)
        ' The sign-in screen had locked the window to its own size; the session gets the saved
        ' window size back.
        S.frmMain.ResizeAllowed = True
        RaiseEvent LoginComplete()
    End Sub

    ''' <summary>
    ''' Ends a sign-in that has not completed: the session stops, the message shows and Log In is
    ''' enabled again.
    ''' </summary>
    Private Sub subCancelLogin(ByVal stMsg As String)
        fSigningIn = False
        timUpdateStatus.Stop()
        S.Running = False
        Try
            S.WebBroswerArea.Stop()
            S.WebBroswerArea.Navigate("about:blank")
        Catch ex As Exception
        End Try
        lblStatus.Text = ""
        SetError(stMsg)
        LogInEnable(True, False)
    End Sub

    ''' <summary>
    ''' Counts a waiting sign-in's seconds on the panel. One that has had no answer from the console
    ''' page within URLSigninTimeout seconds is given up.
    ''' </summary>
    Private Sub timUpdateStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timUpdateStatus.Tick
        If Not fSigningIn Then
            timUpdateStatus.Stop()
            Exit Sub
        End If
        ' While the retry/emergency question is open the agent decides, not the clock.
        If S.frmMain.blEmergencyBadURLGUIshowing Then Exit Sub
        Dim nSeconds As Integer = CInt(Math.Floor((Date.UtcNow - dtSignInStarted).TotalSeconds))
        If nSeconds > My.Settings.URLSigninTimeout Then
            S.frmMain.LogEvent("SydaNor", "sign in to " & S.CurrentLoginURL & " timed out after " & nSeconds & " seconds", EventLogEntryType.Error)
            subCancelLogin("The sign in to " & S.LoginWebSite & " did not complete within " & My.Settings.URLSigninTimeout & " seconds." & vbCrLf & "Please try again.")
        Else
            lblStatus.Text = "Signing in ... " & nSeconds & " s"
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the panel's fields and Log In (Cancel is the other way round). With
    ''' blResize the session is over: the panel shows again and the window takes the sign-in
    ''' screen's size. Safe to call from any thread.
    ''' </summary>
    Public Sub LogInEnable(ByVal fEnable As Boolean, ByVal blResize As Boolean)
        If S IsNot Nothing AndAlso S.frmMain.InvokeRequired Then
            S.frmMain.Invoke(New frmMain.LoginEnableInvoker(AddressOf LogInEnable), fEnable, blResize)
            Exit Sub
        End If
        Try
            btnLogIn.Enabled = fEnable
            txtUsername.Enabled = fEnable
            txtPassword.Enabled = fEnable
            txtWebSite.Enabled = fEnable
            chkSecureServer.Enabled = fEnable
            chkSaveDetails.Enabled = fEnable
            chkAutoConnect.Enabled = fEnable
            btnCancelLogin.Enabled = Not fEnable
            Me.Cursor = IIf(fEnable, Cursors.Default, Cursors.WaitCursor)

            If blResize Then
                subLogout()
                Me.Visible = True
                Me.BringToFront()
                ' The client area matches the sign-in image (as frmMain.DoLogout does).
                S.frmMain.ClientSize = Me.BackgroundImage.Size
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "LogInEnable error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows msg in red on the panel; "" clears it. Safe to call from any thread.
    ''' </summary>
    Public Sub SetError(ByVal stMsg As String)
        If S IsNot Nothing AndAlso S.frmMain.InvokeRequired Then
            S.frmMain.Invoke(New Action(Of String)(AddressOf SetError), stMsg)
            Exit Sub
        End If
        If stMsg Is Nothing Then stMsg = ""
        lblError.Text = stMsg
        lblError.Visible = stMsg.Length > 0
        If stMsg.Length > 0 AndAlso S IsNot Nothing Then
            S.frmMain.LogEvent("SydaNor", "sign in panel: " & stMsg, EventLogEntryType.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The VoIP phone could not register with any server: the session ends and the panel comes
    ''' back with msg.
    ''' </summary>
    Public Sub VoIPLoginFailed(ByVal stMsg As String)
        S.frmMain.LogEvent("SydaNor", "VoIP sign in failed: " & stMsg.Replace(vbCrLf, " "), EventLogEntryType.Error)
        S.ConnectionWidget.subDoForcedStop(False, True, False, stMsg, False)
    End Sub

    ''' <summary>
    ''' The session's end as the panel sees it: nothing is running, emergency mode and its timers
    ''' are off and the password is forgotten unless it is remembered.
    ''' </summary>
    Public Sub subLogout()
        Try
            DisableAutoLoginTimer()
            fSigningIn = False
            timUpdateStatus.Stop()
            S.Running = False
            S.LoggedIn = False
            S.LoginPassword = ""
            S.UsingBackupURL = False
            S.frmMain.fEmergencyMode = False
            S.frmMain.timCC4webConnectionTest.Stop()
            S.frmMain.timEmergencyMainServerCheck.Stop()
            S.frmMain.timEmergencyWebStatusRefresh.Stop()
            S.frmMain.Text = "SydaNor"
            If Not chkSaveDetails.Checked Then txtPassword.Text = ""
            lblStatus.Text = ""
            LogInEnable(True, False)
            S.frmMain.LogEvent("SydaNor", "signed out " & stOpUserName, EventLogEntryType.Information)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subLogout error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

#End Region

#Region "auto sign in"

    ''' <summary>
    ''' Shows the auto sign-in countdown (nTotal seconds) when Sign in automatically is checked.
    ''' Its Stop button calls DisableAutoLoginTimer.
    ''' </summary>
    Public Sub subShowAutoSignIn()
        If chkAutoConnect.CheckState <> CheckState.Checked Then Exit Sub
        dlgAutoLogin = New frmAutoLogin
        dlgAutoLogin.ParentControl = Me
        dlgAutoLogin.SetTime(nTotal)
        dlgAutoLogin.TopMost = True
        dlgAutoLogin.StartPosition = FormStartPosition.CenterScreen
        dlgAutoLogin.Show()
    End Sub

    Public Sub DisableAutoLoginTimer()
        timAutoLogin.Enabled = False
        If dlgAutoLogin IsNot Nothing Then
            ' After Stop the countdown closes itself.
            If Not dlgAutoLogin.Stopped AndAlso Not dlgAutoLogin.IsDisposed Then dlgAutoLogin.Close()
            dlgAutoLogin = Nothing
        End If
    End Sub

    Private Sub timAutoLogin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timAutoLogin.Tick
        nTotal = nTotal - 1
        If dlgAutoLogin IsNot Nothing AndAlso Not dlgAutoLogin.IsDisposed Then dlgAutoLogin.SetTime(Math.Max(nTotal, 0))
        If nTotal <= 0 Then
            DisableAutoLoginTimer()
            If btnLogIn.Enabled Then subLogIn()
        End If
    End Sub

#End Region

#Region "login addresses"

    ''' <summary>
    ''' One address of the login list (LoginUrls, or LoginBackupUrls for fBackup; ";" separated).
    ''' With fUseDefaults an empty list falls back to the built-in one, otherwise it gives "". The
    ''' first pick is random; each later call gives the next entry, an alternative address. The
    ''' 1-based position is kept in S.LoginURLPos / S.LoginBackupURLPos.
    ''' </summary>
    Public Function funGetLoginUrl(ByVal fBackup As Boolean, ByVal fUseDefaults As Boolean) As String
        Dim stList As String = IIf(fBackup, My.Settings.LoginBackupUrls, My.Settings.LoginUrls)
        If stList.Trim.Length = 0 And fUseDefaults Then
            stList = IIf(fBackup, frmMain.stDef2ndLoginURLs, frmMain.stDefLoginURLs)
        End If
        Dim lstUrls As New List(Of String)
        For Each stUrl As String In Split(stList, ";")
            If stUrl.Trim.Length > 0 Then lstUrls.Add(stUrl.Trim)
        Next
        If lstUrls.Count = 0 Then Return ""

        Dim nPos As Integer = IIf(fBackup, S.LoginBackupURLPos, S.LoginURLPos)
        If nPos < 1 Or nPos > lstUrls.Count Then
            nPos = rndLoginUrl.Next(lstUrls.Count) + 1
        Else
            nPos = nPos Mod lstUrls.Count + 1
        End If
        If fBackup Then S.LoginBackupURLPos = nPos Else S.LoginURLPos = nPos
        Return lstUrls(nPos - 1)
    End Function

    ''' <summary>
    ''' The console page at the login URL in use (the backup one while S.UsingBackupURL), with the
    ''' operator's details in its query string, so callers can add "&amp;name=value". With
    ''' fSwitchSession the running session's parameters are added too.
    ''' </summary>
    Public Function funGetFullLoginURL(ByVal fSwitchSession As Boolean) As String
        Return funFullURL(IIf(S.UsingBackupURL, S.LoginBackupURL, S.LoginURL)) & IIf(fSwitchSession, funSessionParams(), "")
    End Function

    Private Function funFullURL(ByVal stBase As String) As String
        If stBase Is Nothing OrElse stBase.Length = 0 Then Return ""
        If Not stBase.EndsWith("/") Then stBase = stBase & "/"
        Return stBase & stLoginPage &
            "?u=" & System.Web.HttpUtility.UrlEncode(stOpUserName) &
            "&p=" & System.Web.HttpUtility.UrlEncode(stOpPassword) &
            "&ver=" & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString &
            "&bit=" & IIf(S.frmMain.fIs64Bit, "64", "32") &
            "&langID=" & stLangID
    End Function

    ''' <summary>
    ''' Added to a console address that replaces a running session, so the server carries the
    ''' session over; "" before the server has given a session.
    ''' </summary>
    Private Function funSessionParams() As String
        If S.SessionWLSID = 0 Then Return ""
        Return "&switchSession=1&SessionWLSID=" & S.SessionWLSID & "&lic=" & S.LicenceID
    End Function

    ''' <summary>
    ''' For fOperator the operator's user name (and, with fWithPassword, password) as typed at sign
    ''' in; otherwise the session's login user (S.LoginUsername), which design mode may change.
    ''' </summary>
    Public Sub GetLoginInfo(ByRef stUser As String, ByRef stPassword As String, ByVal fOperator As Boolean, ByVal fWithPassword As Boolean)
        If fOperator Then
            stUser = stOpUserName
            If fWithPassword Then stPassword = stOpPassword
        Else
            stUser = S.LoginUsername & ""
            If fWithPassword Then stPassword = S.LoginPassword & ""
        End If
    End Sub

    ''' <summary>
    ''' Parses "Name;url;Name;url" into the emergency servers. Position is one bit per entry (1, 2,
    ''' 4, ...) so sets of servers combine with Or; at most 32 entries. A trailing "/" is dropped
    ''' from each url, as the callers add "/page.asp".
    ''' </summary>
    Public Function funGetEmergencyUrl(ByVal stList As String) As IList(Of frmMain.EMERGENCY_URLS)
        Dim lstResult As New List(Of frmMain.EMERGENCY_URLS)
        Dim arrParts() As String = Split(stList & "", ";")
        For i As Integer = 0 To arrParts.Length - 2 Step 2
            Dim stUrl As String = arrParts(i + 1).Trim.TrimEnd("/"c)
            If stUrl.Length > 0 And lstResult.Count < 32 Then
                Dim emergUrl As New frmMain.EMERGENCY_URLS
                emergUrl.Abbreviation = arrParts(i).Trim
                emergUrl.URL = stUrl
                emergUrl.Position = 1 << lstResult.Count
                lstResult.Add(emergUrl)
            End If
        Next
        Return lstResult
    End Function

    ''' <summary>
    ''' Whether Windows is 64 bit (sent to the server as bit=64 or 32). hWnd is the caller's
    ''' window and is not needed for the answer.
    ''' </summary>
    Public Function funIs64Bit(ByVal hWnd As IntPtr) As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

#End Region

#Region "browser area"

    ''' <summary>
    ''' Loads stURL into the console browser; stReason is logged. fStopFirst stops the current page
    ''' first. nAttempt counts the failed loads that led here (0 for a fresh load); subBadURL uses
    ''' it. The host of an http(s) address becomes S.LoginWebSite, the site the navigation guard
    ''' lets the page use.
    ''' </summary>
    Public Sub subSetWebBrowserAreaURL(ByVal stURL As String, ByVal stReason As String, ByVal fStopFirst As Boolean, ByVal nAttempt As Integer)
        Try
            nNavigateAttempt = nAttempt
            If fStopFirst Then
                Try
                    S.WebBroswerArea.Stop()
                Catch ex As Exception
                End Try
            End If
            If stURL Is Nothing OrElse stURL.Length = 0 Then
                S.frmMain.LogEvent("SydaNor", "no address to load for " & stReason, EventLogEntryType.Error)
                Exit Sub
            End If
            Dim uUrl As New Uri(stURL)
            If uUrl.Scheme = Uri.UriSchemeHttp Or uUrl.Scheme = Uri.UriSchemeHttps Then S.LoginWebSite = uUrl.Host
            S.frmMain.LogEvent("SydaNor", "loading (" & stReason & "): " & S.frmMain.funStripPassword(stURL), EventLogEntryType.Information)
            S.WebBroswerArea.Navigate(uUrl)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subSetWebBrowserAreaURL (" & stReason & ") error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A load of the page itself failed (frmMain's NavigateError). The backup login URL is tried
    ''' once; after that the agent chooses between Retry and emergency mode. A retry during sign-in
    ''' ends it with the message on the panel. Failures in emergency mode or outside a session are
    ''' only logged.
    ''' </summary>
    Public Sub subBadURL(ByVal uUrl As Uri, ByVal stReason As String, ByVal nStatus As Integer)
        Try
            Dim stStatus As String = IIf(nStatus < 0, "0x" & Hex(nStatus), CStr(nStatus))
            S.frmMain.LogEvent("SydaNor", "bad url (" & stReason & ", " & stStatus & "): " & S.frmMain.funStripPassword(uUrl.ToString), EventLogEntryType.Error)
            If Not S.Running Or S.frmMain.fEmergencyMode Or S.frmMain.blEmergencyBadURLGUIshowing Then Exit Sub

            If nNavigateAttempt = 0 AndAlso Not S.UsingBackupURL AndAlso S.LoginBackupURL.Length > 0 AndAlso S.LoginBackupURL <> S.LoginURL Then
                S.UsingBackupURL = True
                S.CurrentLoginURL = S.LoginBackupURL
                subSetWebBrowserAreaURL(funGetFullLoginURL(True), "backup after " & stReason, True, nNavigateAttempt + 1)
                Exit Sub
            End If

            If S.frmMain.funTryEmergencyMode("We were unable to connect to " & uUrl.Host & " (error " & stStatus & ")." & vbCrLf &
                                             "Please check that your internet connection is working before retrying, or click Emergency to run a reduced service.",
                                             "Connection failure") Then
                subSwitchToEmergencyMode()
            ElseIf Me.Visible Then
                subCancelLogin("We were unable to connect to " & uUrl.Host & " (error " & stStatus & ")." & vbCrLf & "Please try again.")
            Else
                S.UsingBackupURL = False
                S.CurrentLoginURL = S.LoginURL
                subSetWebBrowserAreaURL(funGetFullLoginURL(True), "retry after " & stReason, True, 0)
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subBadURL error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

#End Region

#Region "emergency mode"

    ''' <summary>
    ''' Leaves the main servers for the emergency console. From the sign-in panel the typed user
    ''' name and password are taken as the operator's (both must be filled in) and the sign-in
    ''' completes once the emergency console is loading.
    ''' </summary>
    Public Sub subSwitchToEmergencyMode()
        Try
            If S.frmMain.fEmergencyMode Then Exit Sub
            Dim fFromPanel As Boolean = Me.Visible
            If fFromPanel Then
                If Not funTakeLoginDetails() Then Exit Sub
                DisableAutoLoginTimer()
                fSigningIn = False
                timUpdateStatus.Stop()
                S.LoginUsername = stOpUserName
                S.LoginPassword = stOpPassword
            End If
            S.frmMain.LogEvent("SydaNor", "switching to emergency mode from " & S.CurrentLoginURL, EventLogEntryType.Warning)
            S.frmMain.fEmergencyMode = True
            S.frmMain.timCC4webConnectionTest.Stop()
            ' The console's timers and queued commands belong to the main servers' page.
            S.ConnectionWidget.timSlowDispatcher.Stop()
            S.ConnectionWidget.timHeatbeat.Stop()
            S.colSlowDispatchItems.Clear()
            S.Running = True
            DoLoginViaEmergencyURL(False)
            If fFromPanel Then subCompleteLogin()
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subSwitchToEmergencyMode error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Tests the emergency servers (AvailableEmergencySites gets the bits of those that answer)
    ''' and loads the emergency console, which shows Ready or OFFLINE from that count. With
    ''' fRecheck (the main-server check's round) the console is only reloaded when the servers went
    ''' from none answering to some, or back. Does nothing outside emergency mode.
    ''' </summary>
    Public Sub DoLoginViaEmergencyURL(ByVal fRecheck As Boolean)
        Try
            If Not S.frmMain.fEmergencyMode Then Exit Sub
            Dim nSites As Integer = S.frmMain.funWorkingEmergencyServers()
            Dim fChanged As Boolean = (nSites > 0) <> (S.frmMain.AvailableEmergencySites > 0)
            S.frmMain.AvailableEmergencySites = nSites
            S.frmMain.LogEvent("SydaNor", "emergency servers answering: " & nSites, EventLogEntryType.Information)
            If fRecheck And Not fChanged Then Exit Sub
            subSetWebBrowserAreaURL(New Uri(IO.Path.Combine(Application.StartupPath, stEmergencyPage)).AbsoluteUri, "emergency mode", True, 0)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "login via emergency url error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves emergency mode for the console at strURL (S.LoginURL when empty); the server carries
    ''' the session over.
    ''' </summary>
    Public Sub subSwitchToMainSite(ByVal strURL As String)
        Try
            If strURL Is Nothing OrElse strURL.Length = 0 Then strURL = S.LoginURL
            S.frmMain.LogEvent("SydaNor", "leaving emergency mode for " & strURL, EventLogEntryType.Information)
            S.frmMain.fEmergencyMode = False
            S.frmMain.timEmergencyWebStatusRefresh.Stop()
            S.frmMain.timEmergencyMainServerCheck.Stop()
            S.ConnectionWidget.timSlowDispatcher.Stop()
            S.ConnectionWidget.timHeatbeat.Stop()
            S.CurrentLoginURL = strURL
            subSetWebBrowserAreaURL(funFullURL(strURL) & funSessionParams(), "main site", True, 0)
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "subSwitchToMainSite error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

#End Region

End Class
