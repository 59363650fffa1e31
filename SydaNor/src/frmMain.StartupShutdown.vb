' Runs the main form's construction, its ClickOnce update check and its shutdown sequence. The
' constructor first makes sure the user settings can be read, then sets up font smoothing, the
' named mutex and the async update check before InitializeComponent. After that it wires the
' session object S to the form's controls and fills the login control from the registry and the
' command line. The ADUpdateAsync handlers carry an available update from check, to download, to
' restart. funDoUnloading decides whether a close goes ahead now or is handed to a polling thread,
' which later ends the program through CloseProgram.
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation
Imports System.Threading
Imports Microsoft.Win32
Imports System.IO
Imports System.Web
Imports System.Deployment.Application
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Configuration
Imports System.Security
Imports System.Security.Cryptography


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private perfSkipCounter As Integer = 0

    Private curWindowMaximized As Boolean = False

    Private blVolumeExpanded As Boolean = False

    Private Zoomlevel As Integer = 100
    Private OldZoomlevel As Integer = 100

    ''' <summary>
    ''' Field initializers run before the constructor body and before InitializeComponent, so these
    ''' start from the form's default limits; the constructor reads them again at its start.
    ''' </summary>
    Private szMinSize As Size = MinimumSize
    Private szMaxSize As Size = MaximumSize

    Public fIs64Bit As Boolean = False
    Private keyLastBrowserKey As Keys = Keys.None

    Public blResizing As Boolean = False
    Public dtLastSuccessfulRequest As DateTime = DateTime.UtcNow
    Public blResizeAllowed As Boolean = False
    Public fVoIPEnabledOp As Boolean = False

    Public blLastServerDown As Integer = 0
    Public intLastFailedRequests As Integer = 0
    Public intLastPollRequestTimeout As Integer = 0
    Public intLastButtonRequestTimeout As Integer = 0
    Public intPollsInEmergency As Integer = 0

    Public fLastMainURLCheckGood As Boolean = False
    Public fLastMainBackupURLCheckGood As Boolean = False

    Public nEmergencyWebStatusURL As Integer = 0
    Public nEmergencyInitWebURL As Integer = 0
    Public bEmergencyWorkingServers As Integer = 0

    Public fEmergencyMode As Boolean = False
    Public fAskEmergencySwitchAfterCall As Boolean = False
    Public blEmergencyBadURLGUIshowing As Boolean = False
    Public fNormalMode As Boolean = False

    Public CmdLineUser As String = ""
    Public CmdLinePassword As String = ""
    Public CmdLineWebSite As String = ""
    Public CmdLineAutoLogin As Boolean = False
    Public CmdLineUseSSL As Boolean = False

    Public NetworkDeviceAvailable As Boolean = True
    Public AvailableEmergencySites As Integer = 0
    Public ErrorPathAndPage As String = ""
    Public ErrorPathAndPageJS As String = ""
    Public ErrorPathAndPageCheckJS As String = ""
    Public dtCurrentNumberDialingViaHotKey As DateTime = DateTime.Now

    Private nOriginalFontSmoothing As Integer = 0
    Private nOriginalFontSmoothingType As Integer = 0
    Private fFontSmoothingWasOn As Boolean = False

    Private GUID_AVC_CLASS As Guid = New Guid("095780C3-48A1-4570-BD95-46707F78C2DC")
    Private KSCATEGORY_AUDIO As Guid = New Guid("6994AD04-93EF-11D0-A3CC-00A0C9223196")

    Public Sub New()
        Dim sTusername As String = ""
        Dim sPWD As String = ""
        Dim sURL As String = ""
        Dim sAutoLogin As String = ""
        Dim bAutoLogin As Boolean = False
        Dim sSSL As String = ""

        ' make sure the user settings file can be read
        Try
            ' Reading any setting forces user.config to load, so a corrupt file fails here, before
            ' any other code touches My.Settings.
            Dim sCheckUserName = My.Settings.UserName
        Catch ex As Exception
            ' The settings loader's ConfigurationException (wrapped in another one on .NET Framework,
            ' not under Mono) carries the path of the unreadable user.config. Deleting it lets the
            ' next start rebuild default settings.
            Dim sSettingsFile As String = CType(If(TryCast(ex.InnerException, ConfigurationException), ex), ConfigurationException).Filename
            MessageBox.Show("SydaNor has detected that your user settings file has become corrupted. This may be due to a crash or improper exiting of the program. SydaNor must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click OK to reset your user settings and close the application.", "Corrupt user settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
            File.Delete(sSettingsFile)
            ' Killing the process skips all form-closing handling, including the My.Settings.Save
            ' in funDoUnloading, so nothing writes the settings back after the file is deleted.
            Process.GetCurrentProcess.Kill()
            Exit Sub
        End Try

        szMaxSize = MaximumSize
        szMinSize = MinimumSize

        ' Registered early, so an exception that goes unhandled on any thread during the rest of
        ' startup still reaches UnhandledExceptionEventRaised.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionEventRaised

        ' restore font smoothing options
        fFontSmoothingWasOn = GetFontSmoothing()
        ' GetFontSmoothing's result is kept in fFontSmoothingWasOn, so the state found at startup
        ' stays on record after EnableFontSmoothing changes it.
        If fFontSmoothingWasOn = False Then
            EnableFontSmoothing()
        Else
            LogEvent("SydaNor", "font smoothing is already on", EventLogEntryType.Information)
        End If


        'single instance in current sessions
        mutexRunning = New Mutex(False, "cc4win_mutex")
        ' Tries to take ownership of the named mutex with a zero timeout, so startup never blocks
        ' here; the Mutex object lives on in mutexRunning.
        mutexRunning.WaitOne(0, False)

        ' Starts the ClickOnce check before the controls exist; only the completion handlers below
        ' touch the update dialog it creates.
        InstallUpdateAsyncWithInfo()
        blRefreshClicked = False
        AppProcessID = Process.GetCurrentProcess.Id

        subUpdateApplicationSettings()

        InitializeComponent()

        ' S has to be wired after InitializeComponent because it stores references to WebBrowser1,
        ' the connection widget and the VoIP helper, which the designer code creates.
        S = New clsSessionEx()
        S.frmMain = Me
        S.WebBroswerArea = WebBrowser1
        S.WebBrowserEval = New WebBrowserEvalInvoker(AddressOf WebBrowserEval)
        S.ConnectionWidget = Widgetex_connection1
        S.VoipHelper = VoIPHelper1

        Try
            ' Any failure to write the startup event, such as a missing event source, only shows
            ' the message, and construction carries on.
            LogEventStart("SydaNor", "starting up" & vbCrLf, EventLogEntryType.Information)

        Catch
            MessageBox.Show("An error has occurred, in order to run SydaNor you must first create the event source, SydaNor. Please run " & My.Application.Info.DirectoryPath & "\helpers\" & "CreateEventSource.exe with Administrator priviledges." & vbCrLf & " " & vbCrLf & "For more information contact your helpdesk.")

        End Try

        Try
            ' If the counter can't be created, the error is only logged and construction goes on
            ' without a new perfCPUCounter.
            perfCPUCounter = New PerformanceCounter("Processor", "% Processor Time", "_Total")
        Catch ex As Exception
            LogEvent("SydaNor", "failed to get to cpu performance counter with error: " & ex.Message, EventLogEntryType.Error)
        End Try

        S.CC4WebExternalObject = New clsCC4WebExternalObject
        ' Setting ObjectForScripting exposes this object to the page's script as window.external.
        S.WebBroswerArea.ObjectForScripting = S.CC4WebExternalObject

        Try
            ' A missing value reads as the default 0, so the login control fills the form unless
            ' the value is exactly 1, in which case it is undocked and resizing is allowed.
            If CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\cc4win", "login_full_screen_disable", 0), Integer) = 1 Then
                LoginStuff1.Dock = DockStyle.None
                ResizeAllowed = True

            Else
                LoginStuff1.Dock = DockStyle.Fill
            End If


            ' get names from command line, if any
            fCommandline = funGetCommandLine(sTusername, sPWD, sURL, sAutoLogin, sSSL)

            ' The five strings start empty, so each block below overrides the login control only
            ' when the command line returned a value for it.
            If sTusername.Length > 0 Then
                LoginStuff1.txtUsername.Text = sTusername
                CmdLineUser = sTusername
            End If
            If sPWD.Length > 0 Then
                LoginStuff1.txtPassword.Text = sPWD
                CmdLinePassword = sPWD
            End If
            If sURL.Length > 0 Then
                LoginStuff1.txtWebSite.Text = sURL
                CmdLineWebSite = sURL
            End If
            If sSSL.Length > 0 Then
                ' Only the first letter counts: "True" or "t" give True, while "yes" or "1" give
                ' False.
                CmdLineUseSSL = CBool(IIf(sSSL.ToLower.Substring(0, 1) = "t", True, False))
                LoginStuff1.chkSecureServer.Checked = CmdLineUseSSL
            End If
            If sAutoLogin.Length > 0 Then
                LoginStuff1.fAutoLoginSetByCmdline = True
                bAutoLogin = CBool(IIf(sAutoLogin.ToLower.Substring(0, 1) = "t", True, False))
                CmdLineAutoLogin = bAutoLogin
                ' IIf returns Object, so the chosen CheckState is turned into an Integer and then
                ' back into a CheckState.
                LoginStuff1.chkAutoConnect.CheckState = CType(CInt(IIf(bAutoLogin = True, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)), CheckState)
                LoginStuff1.nTotal = 1      '	once set on, force double login for reliability
                LoginStuff1.timAutoLogin.Interval = 100
            Else
                ' Without a command-line auto-login flag, the timer uses three attempts at
                ' one-second intervals and the auto sign-in UI is shown.
                LoginStuff1.nTotal = 3
                LoginStuff1.timAutoLogin.Interval = 1000
                LoginStuff1.subShowAutoSignIn()
            End If

            ' The auto-login timer starts only if the checkbox ends up checked, whether the
            ' command line just set it or it was already checked when the control was built.
            LoginStuff1.timAutoLogin.Enabled = CBool(IIf(LoginStuff1.chkAutoConnect.CheckState = CheckState.Checked, True, False))

        Catch ex As Exception
            '	this catches the issue of mysettings not being defined in the registry
            LoginStuff1.Dock = DockStyle.Fill
        End Try

        'I want the connectionwidget to start up in the minimized state.
        Widgetex_connection1.subRollup()
        ' Runs after the widget has been rolled up, so the children are laid out around its
        ' collapsed size.
        subResizeChildren()

        WebBrowser1.IsWebBrowserContextMenuEnabled = False
        mnuAddWidgetToolStripMenuItem.Visible = False
        VoipSetupToolStripMenuItem.Visible = False
        ControlPanelToolStripMenuItem.Visible = False
        UseContingencyNumberToolStripMenuItem.Visible = False
        mnuDesignModeToolStripMenuItem.Visible = True

        NotifyIcon1.Icon = My.Resources.def_program

        ' Enter presses the login button and Escape presses cancel while the form has focus.
        Me.AcceptButton = LoginStuff1.btnLogIn
        Me.CancelButton = LoginStuff1.btnCancelLogin
    End Sub

    Private Sub LoginStuff1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginStuff1.Load

    End Sub

    Public Property ClickedRefresh As Boolean
        Get
            Return blRefreshClicked
        End Get
        Set(value As Boolean)
            blRefreshClicked = value
        End Set
    End Property
    ''' <summary>
    ''' Does the ClickOnce check and download synchronously on the calling thread; a download or
    ''' deployment error shows a message, logs it and returns without updating.
    ''' </summary>
    Private Sub InstallUpdateSyncWithInfo()
        Dim info As UpdateCheckInfo = Nothing
        If ApplicationDeployment.IsNetworkDeployed Then
            Dim ad As ApplicationDeployment = ApplicationDeployment.CurrentDeployment

            Try
                info = ad.CheckForDetailedUpdate()

            Catch dde As DeploymentDownloadException
                MessageBox.Show("The new version of the application cannot be downloaded at this time. " & ControlChars.Lf & ControlChars.Lf &
                            "Please check your network connection, or try again later. Error: " & dde.Message)
                LogEvent("SydaNor", "The new version of the application cannot be downloaded at this time. " & ControlChars.Lf & ControlChars.Lf &
                            "Please check your network connection, or try again later. Error: " & dde.Message & vbNewLine, EventLogEntryType.Error)
                Return
            Catch ioe As InvalidOperationException
                MessageBox.Show("This application cannot be updated. It is likely not a ClickOnce application. Error: " & ioe.Message)
                LogEvent("SydaNor", "This application cannot be updated. It is likely not a ClickOnce application. Error: " & ioe.Message & vbNewLine, EventLogEntryType.Error)
                Return
            End Try

            ' info is set here, because both failure paths above have already returned.
            If info.UpdateAvailable Then
                Dim doUpdate As Boolean = True
                If Not info.IsUpdateRequired Then
                    doUpdate = True

                End If

                If doUpdate Then
                    Try
                        ad.Update()
                        ' subRestart runs only after ad.Update has returned without throwing.
                        subRestart()

                    Catch dde As DeploymentDownloadException
                        MessageBox.Show("Cannot install the latest version of the application. " & ControlChars.Lf & ControlChars.Lf &
                            "Please check your network connection, or try again later.")
                        LogEvent("SydaNor", "Cannot install the latest version of the application. " & ControlChars.Lf & ControlChars.Lf &
                             "Please check your network connection, or try again later." & vbNewLine, EventLogEntryType.Error)
                        Return
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigning ADUpdateAsync hooks up the Handles methods below, so CheckForUpdateAsync reports
    ''' through them. blCheckingUpdate stays True until the completion handler finds no update or
    ''' the login completes.
    ''' </summary>
    Private Sub InstallUpdateAsyncWithInfo()
        If ApplicationDeployment.IsNetworkDeployed Then
            ADUpdateAsync = ApplicationDeployment.CurrentDeployment
            dlgSoftwareUpdate = New dlgUpdate
            ADUpdateAsync.CheckForUpdateAsync()
            blCheckingUpdate = True
            MsiInstalled = False
        Else
            ' If the app is not network-deployed, no check runs and the form is made fully opaque
            ' at once.
            blCheckingUpdate = False
            MsiInstalled = True
            Me.Opacity = 1
        End If
    End Sub

    Dim sizeOfUpdate As Long = 0

    Private dlgUserNotify As dlgGeneralInformation = New dlgGeneralInformation
    Public CC4WebV2 As Boolean = False
    Private nAudioLoopbackLevel As Integer = 0

    Public DisableMinMax As Boolean = False
    Public DisableSizing As Boolean = False
    Public EventDebug As Boolean = False

    Public DoNotContinue As Boolean = False
    Public DoOpLogoutCmd As Boolean = False
    Public ReadyToClose As Boolean = False

    Private fSetLocalHotKeys As Boolean = True

    Private colTrustedSites As New Collection
    Private fTrustAllSites As Boolean = False
    Public tdHelpDisplayed As Date = Date.Now

    Public stCurRecordStateOptions As String = ""
    Public stCurRecordingState As String = ""
    Public stCurCLI As String = ""
    Public stCurCallType As String = ""
    Public stCurCallID As String = ""
    Public stEventAddress As String = ""
    Public stService As String = ""
    Public stNumberName As String = ""
    Public stQueue As String = ""
    Public stCurCallState As String = ""

    Public fIERefresh As Boolean = False
    Public bForcedClose As Boolean = False

    Public bNoCc4web As Boolean = False
    Public bBackToLogin As Boolean = False
    Public bAlreadyClosing As Boolean = False

    Public bIdle As Boolean = False
    Public fCommandline As Boolean = False
    Public stBitVersion As String = "x86"

    Public Sub ADUpdateAsync_CheckForUpdateProgressChanged(ByVal sender As Object, ByVal e As DeploymentProgressChangedEventArgs) Handles ADUpdateAsync.CheckForUpdateProgressChanged
        ' You can write code here that reports on the progress of the checking of the update
        Try

            ' BytesTotal is 0 when there is nothing to download. Otherwise, for example, 512000 of
            ' 1024000 bytes shows "500.00K of 1000.00K downloaded."
            If (e.BytesTotal > 0) Then
                dlgSoftwareUpdate.txtDownloadStatus.Text = String.Format("{0:F}K of {1:F}K downloaded.", e.BytesCompleted / 1024, e.BytesTotal / 1024)
            Else
                dlgSoftwareUpdate.txtDownloadStatus.Text = "Up to date."
            End If

        Catch Ex As Exception
            ' If updating the dialog fails, the form is made fully opaque so the window is not
            ' left invisible.
            dlgSoftwareUpdate.txtDownloadStatus.Text = Ex.Message
            Me.Opacity = 1
        End Try
    End Sub

    Public Sub ADUpdateAsync_CheckForUpdateCompleted(ByVal sender As Object, ByVal e As CheckForUpdateCompletedEventArgs) Handles ADUpdateAsync.CheckForUpdateCompleted
        ' display Update dialog asking user if they want to download and install the new version
        If Not e.Error Is Nothing Then
            MessageBox.Show("ERROR: Could not retrieve new version of the application. Reason: " & ControlChars.Lf &
            e.Error.Message & ControlChars.Lf &
            "Please report this error to the system administrator.")
            Return
        ElseIf e.Cancelled Then
            MessageBox.Show("The update was cancelled.")
        End If

        If e.UpdateAvailable Then
            dlgSoftwareUpdate.Show()
            ' The progress bar counts raw bytes: a 3145728-byte update sets Maximum to 3145728,
            ' matching the CInt(e.BytesCompleted) values written during the download.
            sizeOfUpdate = e.UpdateSizeBytes
            dlgSoftwareUpdate.ctlProgressBar.Value = 0
            dlgSoftwareUpdate.ctlProgressBar.Maximum = CInt(sizeOfUpdate)
            dlgSoftwareUpdate.ctlProgressBar.Enabled = True
            BeginUpdate()
        Else
            ' With no update, the dialog is closed and released and the check is marked finished
            ' before the form is made fully opaque.
            dlgSoftwareUpdate.Visible = False
            dlgSoftwareUpdate.Close()
            dlgSoftwareUpdate = Nothing
            blCheckingUpdate = False
            Me.Opacity = 1
        End If

    End Sub


    ' Start an asynchronous download
    Private Sub BeginUpdate()
        ' UpdateAsync reports through UpdateProgressChanged and UpdateCompleted on the same
        ' WithEvents field.
        ADUpdateAsync = ApplicationDeployment.CurrentDeployment

        ADUpdateAsync.UpdateAsync()
    End Sub


    Public Sub ADUpdateAsync_UpdateProgressChanged(ByVal sender As Object, ByVal e As System.Deployment.Application.DeploymentProgressChangedEventArgs) Handles ADUpdateAsync.UpdateProgressChanged
        ' Display update progress 
        Try
            ' For example, 1048576 of 2097152 bytes at 50 percent shows "1024.00K out of 2048.00K
            ' downloaded - 50% complete".
            Dim progressText As String = String.Format("{0:F}K out of {1:F}K downloaded - {2:D}% complete", e.BytesCompleted / 1024, e.BytesTotal / 1024, e.ProgressPercentage)
            dlgSoftwareUpdate.txtDownloadStatus.Text = progressText
            dlgSoftwareUpdate.ctlProgressBar.Value = CInt(e.BytesCompleted)
        Catch Ex As Exception
            dlgSoftwareUpdate.txtDownloadStatus.Text = Ex.Message
            Me.Opacity = 1
        End Try

    End Sub

    Public Sub ADUpdateAsync_UpdateCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles ADUpdateAsync.UpdateCompleted
        ' Only a download that is neither cancelled nor failed leads to subRestart; the other two
        ' outcomes only show a message.
        If e.Cancelled Then
            MessageBox.Show("The update of the application's latest version was cancelled.")
        ElseIf Not e.Error Is Nothing Then
            MessageBox.Show("ERROR: Could not install the latest version of the application. Reason: " & ControlChars.Lf &
            e.Error.Message & ControlChars.Lf &
            "Please report this error to the system administrator.")
        Else
            dlgSoftwareUpdate.txtDownloadStatus.Text = "Update complete. Restarting ..."
            subRestart()

        End If

    End Sub

    Private Sub WebBrowser1_DocumentTitleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.DocumentTitleChanged

        ' Titles of pages whose host is ieframe.dll, the browser's own internal pages, are logged
        ' as errors and never passed to the login control.
        If WebBrowser1.DocumentTitle <> "Navigation Canceled" Then
            If S.WebBroswerArea.Url.Host = "ieframe.dll" Then
                LogEvent("SydaNor", "title change:" & WebBrowser1.DocumentTitle & " : url:" & S.WebBroswerArea.Url.Host, EventLogEntryType.Error)

            Else
                LoginStuff1.TitleChange(WebBrowser1.DocumentTitle)
            End If
        End If
    End Sub

    Private Sub LoginStuff1_LoginComplete() Handles LoginStuff1.LoginComplete

        ' Login finishing also ends the update-check state, even if the check's completion handler
        ' has not run.
        If blCheckingUpdate Then
            blCheckingUpdate = False

        End If
        LoginStuff1.Visible = False
        'Set the Jitterbuffer settings while we're here
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.SetLocalJitterBufferMenuItems()
            S.VoIPPhone.SetLocalJitterBuffer(My.Settings.UseLocalJitterBuffer)
        End If

    End Sub


    Public Sub CloseProgram()
        ' The polling thread ends the program on the form's thread: under Mono, Application.Exit
        ' from another thread may leave the form's message loop running.
        If Me.InvokeRequired Then
            ' Invoke blocks the calling thread until the UI thread has run CloseProgram, so on
            ' return ReadyToClose is set and the exit has been requested.
            Me.Invoke(New MethodInvoker(AddressOf CloseProgram))
            Exit Sub
        End If
        ' Set before Application.Exit, so a funDoUnloading call made during the exit takes its
        ' first branch and returns False without further prompts.
        ReadyToClose = True
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Created with the form, so the same progress window is reused and is shown only when it is
    ''' not already visible.
    ''' </summary>
    Public dlgLogoutProgress As New frmLogoutProgress


    ''' <summary>
    ''' Runs the shutdown steps and returns True in the paths that keep the form open for now:
    ''' design mode, a No answer to a prompt, or a close handed to a background polling thread. It
    ''' returns False when the close can go ahead directly, including after an error. fRestart marks
    ''' a restart, which skips the sign-out prompt and the VoIP shutdowns.
    ''' </summary>
    Function funDoUnloading(Optional ByVal fRestart As Boolean = False) As Boolean
        Try
            Dim nConfirmSessionClose As Integer
            Dim nLogoutOnClose As Integer
            Dim nLoggedIn As Integer
            Dim nAutoSaveScript As Integer

            ' Settings are saved first, so every path below, including the early returns, has
            ' saved them.
            My.Settings.Save()
            S.ConnectionWidget.TraceRouteThreadCleanup()
            If ReadyToClose Then
                funDoUnloading = False
                LogEvent("SydaNor", "stopped" & vbCrLf, EventLogEntryType.Information)

            Else
                ' Closing is refused only while the design page shows its "Add a tab strip" text.
                If S.DesignMode Then
                    Dim pageText = S.WebBroswerArea.Document.Body.InnerText
                    If pageText.IndexOf("Add a tab strip") > 0 Then
                        funDoUnloading = True
                        MsgBox("Please exit Design mode before closing down", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
                        Exit Function
                    End If

                End If

                ' These four values come from the page's script; the code below treats 1 (or, for
                ' the auto-save id, any positive number) as set.
                nConfirmSessionClose = funGetJSVariableInteger("intConfirmSessionClose", False, False)
                nLogoutOnClose = funGetJSVariableInteger("intLogoutOnClose", False, False)
                nLoggedIn = funGetJSVariableInteger("intLoggedIn", False, False)
                nAutoSaveScript = funGetJSVariableInteger("intAutoSaveScript", False, False)

                SaveWindow()
                ' With the login control still visible, no operator session is open, so only the
                ' VoIP helper is shut down and the close proceeds.
                If LoginStuff1.Visible = True Then
                    funDoUnloading = False

                    If Not S.VoipHelper Is Nothing Then
                        VoIPHelper1.Shutdown()
                    End If

                    LogEvent("SydaNor", "stopped" & vbCrLf, EventLogEntryType.Information)


                    Exit Function
                End If

                ' Emergency mode always counts as a forced close. A forced close drops the
                ' sign-out prompt, and it also drops fRestart unless the user is returning to the
                ' login screen.
                If fEmergencyMode Then
                    bForcedClose = True

                End If
                If bForcedClose Then
                    nConfirmSessionClose = 0
                    If bBackToLogin = False Then
                        fRestart = False

                    End If
                End If

                If nAutoSaveScript > 0 Then
                    ' Blanks the element whose id is the number plus "-browser"; for example, 7
                    ' targets '7-browser'.
                    funRunJS("document.getElementById('" & nAutoSaveScript & "-browser').src = 'about:blank';")

                End If
                If nConfirmSessionClose = 1 Then
                    If fRestart Then
                        funDoUnloading = False
                    Else
                        ' Answering No keeps the form open and leaves every earlier step, such as
                        ' the saved window, in place.
                        If (MsgBox("Do you wish to sign out of SydaNor?", MsgBoxStyle.SystemModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxSetForeground, "Sign Out") = MsgBoxResult.No) Then
                            funDoUnloading = True
                            Exit Function
                        Else
                            funDoUnloading = False

                        End If
                    End If
                End If

                ' An IAX phone with a logged-in operator must be logged out. On restart this
                ' happens without shutting the phone down; on a forced close, or when there is no
                ' InOutWidget, it happens without asking; otherwise the user is asked first.
                If (Not bNoCc4web) And (nLoggedIn = 1) And (Not S.VoIPPhone Is Nothing) Then

                    If S.VoIPPhone.blUsingIAX Then
                        If fRestart Then
                            'we must log our operator out
                            DoOpLogoutCmd = True
                            funDoUnloading = False
                            nLoggedIn = 0
                        Else
                            If bForcedClose Then
                                'We must log our operator out
                                DoOpLogoutCmd = True
                                funDoUnloading = False
                                S.VoIPPhone.Shutdown()
                                nLoggedIn = 0
                            Else
                                If Not S.InOutWidget Is Nothing Then

                                    If (MsgBox("Your VoIP enabled Operator must be logged out of the system. Do you wish to continue?", MsgBoxStyle.SystemModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxSetForeground, "Operator System Logout") = MsgBoxResult.No) Then
                                        funDoUnloading = True
                                        DoOpLogoutCmd = False
                                        Exit Function
                                    Else
                                        DoOpLogoutCmd = True
                                        funDoUnloading = False
                                        S.VoIPPhone.Shutdown()
                                        nLoggedIn = 0
                                    End If
                                Else


                                    DoOpLogoutCmd = True
                                    funDoUnloading = False
                                    S.VoIPPhone.Shutdown()
                                    nLoggedIn = 0
                                End If
                            End If

                        End If
                    End If
                ElseIf Not S.VoIPPhone Is Nothing Then
                    'we'll need to do a forced close here
                    funDoUnloading = False
                    If Not fRestart Then
                        S.VoIPPhone.Shutdown()

                    End If
                End If

                ' nLoggedIn was set to 0 above whenever the VoIP logout was already decided, so
                ' this second logout check only runs when that path did not.
                If (nLogoutOnClose = 1) And (nLoggedIn = 1) Then
                    If fRestart Then
                        'we must log our operator out
                        DoOpLogoutCmd = True
                        funDoUnloading = False
                        nLoggedIn = 0
                    Else
                        If bForcedClose Then
                            'We must log our operator out
                            DoOpLogoutCmd = bNoCc4web = False
                            funDoUnloading = False
                            nLoggedIn = 0
                        Else
                            If Not S.InOutWidget Is Nothing Then

                                If (MsgBox("We must log your operator out before closing the application. Do you wish to continue?", MsgBoxStyle.SystemModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxSetForeground, "Operator System Logout") = MsgBoxResult.No) Then
                                    funDoUnloading = True
                                    DoOpLogoutCmd = False
                                    Exit Function
                                Else
                                    DoOpLogoutCmd = True
                                    funDoUnloading = False
                                    nLoggedIn = 0
                                End If
                            Else


                                DoOpLogoutCmd = True
                                funDoUnloading = False
                                nLoggedIn = 0
                            End If
                        End If

                    End If
                End If


                ' The progress window is used only when a server session is being ended, not in
                ' emergency mode or with bNoCc4web. During a restart it is not shown, but its text
                ' is still set.
                If (Not fEmergencyMode) And (Not bNoCc4web) Then
                    If DoOpLogoutCmd Then
                        SetProcessPollingDlgText("Logging your operator out. You will not be able to make or receive phone calls during this process.")
                        If Not dlgLogoutProgress.Visible AndAlso Not fRestart Then
                            dlgLogoutProgress.Show(Me)
                        End If

                    Else
                        SetProcessPollingDlgText("Ending current session. You will not be able to make or receive phone calls during this process.")
                        If Not dlgLogoutProgress.Visible AndAlso Not fRestart Then
                            dlgLogoutProgress.Show(Me)
                        End If
                    End If

                End If


                ' From here on the close is committed: the stats timer and context menu stop, and
                ' bAlreadyClosing records that shutdown has begun.
                S.ConnectionWidget.timerSendStats.Stop()
                ContextMenuStrip1.Enabled = False
                bAlreadyClosing = True
                ' Not binds to the Is test before And, so this reads as: a VoIP helper exists and
                ' this is not a restart.
                If Not S.VoipHelper Is Nothing And fRestart = False Then
                    VoIPHelper1.Shutdown()
                End If
                If bNoCc4web = False Then
                    If fRestart Then
                        ' On restart the polling thread is a foreground thread started with True,
                        ' so it keeps the process alive until it finishes, and this function
                        ' returns False.
                        tProcessPolling = New Threading.Thread(AddressOf subProcessPolling)
                        tProcessPolling.Start(True)
                    Else
                        ' For a normal close the thread is a background thread started with False.
                        ' Returning True keeps the form open while it works; the existing note on
                        ' CloseProgram says the polling thread ends the program.
                        tProcessPolling = New Threading.Thread(AddressOf subProcessPolling)
                        tProcessPolling.IsBackground = True
                        tProcessPolling.Start(False)
                        funDoUnloading = True
                    End If
                Else
                    ' Without a server session, the polling thread starts only for a forced close,
                    ' and funDoUnloading keeps whatever value the earlier steps gave it.
                    If bForcedClose Then
                        tProcessPolling = New Threading.Thread(AddressOf subProcessPolling)
                        tProcessPolling.IsBackground = True
                        tProcessPolling.Start(False)
                    Else
                        funDoUnloading = True
                        'we don't care if we're forcing a close because either this is the first timer hitting or we don't care
                    End If
                End If

                ' The wait cursor is set on every path that reaches the end of the committed
                ' shutdown, whatever the return value.
                Me.Cursor = Cursors.WaitCursor
            End If


        Catch ex As Exception
            ' Any exception gives False, and VB's Err object holds the caught exception's number
            ' and message for the log entry.
            funDoUnloading = False
            MsgBox("An error has occured whilst closing SydaNor, " & vbCrLf & "if the issue persists, please notify your helpdesk. " & vbCrLf & "More information is available in your eventlog", MsgBoxStyle.SystemModal)
            LogEvent("SydaNor", "DoUnloading error:(" & Err.Number & ") " & Err.Description & vbCrLf, EventLogEntryType.Error)
        End Try
    End Function

End Class
