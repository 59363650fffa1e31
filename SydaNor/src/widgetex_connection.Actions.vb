Imports System.Web
Imports System.Net
Imports System.Security.Cryptography
Imports System.Xml
Partial Public Class widgetex_connection
    Inherits System.Windows.Forms.UserControl
    Implements IWidgetExtension

    ''' <summary>
    ''' Toggles design mode for the whole program. It refuses during a call and asks for credentials
    ''' when no authorisation is held. It then flips S.DesignMode, relabels both design menu items
    ''' and tells the server through the connection widget's role id. subDesignModeAllowed calls
    ''' back into this method after setting S.AllowedToDesign, so that second pass skips the prompt.
    ''' </summary>
    Public Sub DesignModeClick()
        If S.VoipHelper.InCall Then
            MsgBox("Please end your current call before entering Design Mode.", _
                   MsgBoxStyle.SystemModal + MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If

        ' The prompt is needed only when entering. Leaving design mode never asks, because
        ' S.DesignMode is True then.
        If S.AllowedToDesign = False And S.DesignMode = False Then
            ' A False result covers Cancel, failed checks and the CC4WebV2 path, where the answer
            ' arrives later through subDesignModeAllowed.
            If funAllowedToDesign() = False Then
                Exit Sub
            End If
        End If

        ' When leaving, S.AllowedToDesign is cleared as well, so the next entry asks for
        ' credentials again.
        If S.DesignMode = True Then
            Me.DesignEnterToolStripMenuItem1.Text = "Design - Enter"
            S.frmMain.mnuDesignModeToolStripMenuItem.Text = "Design - Enter"
            S.frmMain.mnuAddWidgetToolStripMenuItem.Visible = False
            S.frmMain.mnuSaveSizePositionToolStripMenuItem.Visible = False
            ' The negative id -3 addresses the widget in the connection role rather than a numeric
            ' widget id (see mod_Constants).
            CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdEndDesignMode", "go", "", "", "", "", True)
            S.DesignMode = False
            S.AllowedToDesign = False
        Else
            Me.DesignEnterToolStripMenuItem1.Text = "Design - Exit"
            S.frmMain.mnuDesignModeToolStripMenuItem.Text = "Design - Exit"
            S.frmMain.mnuAddWidgetToolStripMenuItem.Visible = True
            S.frmMain.mnuSaveSizePositionToolStripMenuItem.Visible = True
            CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdStartDesignMode", "go", "", "", "", "", True)
            S.DesignMode = True
        End If
    End Sub 'DesignModeClick

    ''' <summary>
    ''' Returns True only when the non-V2 server check answers dml "true". Every other outcome,
    ''' including an exception swallowed by the Catch, returns whatever value the function held at
    ''' that moment. For CC4WebV2 the credentials are only forwarded and the result is False.
    ''' </summary>
    Private Function funAllowedToDesign() As Boolean
        funAllowedToDesign = True

        Dim dlgDesignLogin As New dlgDesignModeLogin
        Dim tempObject As Object
        Dim crContentXML As XmlTextReader
        Dim graResponse As HttpWebResponse
        Dim graRequest As HttpWebRequest
        Dim stElement As String = ""
        Dim stURLCheck As String = ""

        With dlgDesignLogin
            Try
                ' This resets the result to False before the prompt loop, so the True set by the
                ' first statement is never returned as it stands.
                funAllowedToDesign = False
                ' Repeats the dialog until both fields are non-empty or the user cancels. An empty
                ' field shows a message and jumps to the label before Loop, which opens the dialog
                ' again.
                Do While funAllowedToDesign = False
                    If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        GoTo CloseAfterMessage
                    End If

                    If .txtPassword.Text.Length = 0 Then
                        MsgBox("Please enter a valid password",
                               MsgBoxStyle.SystemModal + MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                        GoTo waitForAnotherPassword
                    End If
                    If .txtUserName.Text.Length = 0 Then
                        MsgBox("Please enter a valid username",
                               MsgBoxStyle.SystemModal + MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                        GoTo waitForAnotherPassword
                    End If

                    Exit Do
' This label sits just above Loop, so jumping here starts the next pass.
waitForAnotherPassword:
                Loop
                ' On the non-V2 path this sends a synchronous GET to auto_authCheck.asp on the
                ' login site. It carries the trimmed, URL-encoded user name and password and the
                ' ConfigID, and the scheme follows the secure-server checkbox.
                If S.frmMain.CC4WebV2 = False Then
                    If S.frmMain.LoginStuff1.chkSecureServer.Checked Then
                        stURLCheck = "https://"
                    Else
                        stURLCheck = "http://"
                    End If
                    graRequest = CType(WebRequest.Create(stURLCheck & _
                                                         S.frmMain.LoginStuff1.txtWebSite.Text() & _
                                                         "/auto_authCheck.asp?action=design&u=" & _
                                                         System.Web.HttpUtility.UrlEncode(.txtUserName.Text.Trim()) & _
                                                         "&p=" & _
                                                         System.Web.HttpUtility.UrlEncode(.txtPassword.Text.Trim()) & _
                                                         "&configID=" & _
                                                         S.ConfigID), HttpWebRequest)
                    If graRequest Is Nothing Then
                        GoTo CloseAfterMessage
                    End If
                    ' The setting is in seconds and HttpWebRequest.Timeout is in milliseconds, so
                    ' a setting of 5 gives 5000 ms.
                    graRequest.Timeout = 1000 * My.Settings.URLCheckTimeout
                    ' GetResponse throws WebException on a timeout or an error status. The outer
                    ' Catch then ends the function with False.
                    graResponse = graRequest.GetResponse()

                    If graResponse Is Nothing Then
                        GoTo CloseAfterMessage
                    End If

                    crContentXML = New Xml.XmlTextReader(graResponse.GetResponseStream())

                    If crContentXML Is Nothing Then
                        GoTo CloseAfterMessage
                    End If

                    ' MoveToContent skips the XML declaration and whitespace, so the next test
                    ' sees the root element. The reply must be rooted at data.
                    crContentXML.MoveToContent()

                    If crContentXML.NodeType = XmlNodeType.Element And crContentXML.Name = "data" Then


                        ' Loop through the XMLTextReader object to get all nodes
                        ' and their corresponding values.
                        Do While crContentXML.Read()

                            ' The name of the last opened element is kept, and each text node is
                            ' matched against it. For
                            ' <data><login>false</login><dml>false</dml></data> the user sees the
                            ' login failure message and then the permission message.
                            If crContentXML.NodeType = XmlNodeType.Element Then
                                stElement = crContentXML.Name
                            ElseIf crContentXML.NodeType = XmlNodeType.Text Then
                                Select Case stElement
                                    Case "dml"
                                        ' The comparison is exact and case-sensitive. Only "true"
                                        ' grants access; anything else, including "True", shows
                                        ' the permission message.
                                        If crContentXML.Value = "true" Then
                                            funAllowedToDesign = True
                                            ' The accepted credentials are stored as typed,
                                            ' without trimming, although the request sent trimmed
                                            ' values.
                                            S.LoginUsername = .txtUserName.Text
                                            S.LoginPassword = .txtPassword.Text
                                            CommunicationWithServer.subDispatch(P.WidgetID, "setDesignAllowed", funAllowedToDesign)
                                        Else
                                            MsgBox("Specified user does not have sufficient permissions to access Design Mode.",
                                                   MsgBoxStyle.SystemModal + MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                                        End If
                                    Case "login"

                                        If crContentXML.Value = "false" Then
                                            MsgBox("Failed to login, invalid user name/password.",
                                                    MsgBoxStyle.SystemModal + MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                                        End If


                                End Select
                            End If
                        Loop
                    Else
                        ' A root other than data ends the attempt with False after the reader and
                        ' response are closed.
                        crContentXML.Close()
                        graResponse.Close()
                        GoTo CloseAfterMessage
                    End If

                    ' Close and clean up objects
                    crContentXML.Close()
                    graResponse.Close()
                Else
                    ' On the CC4WebV2 path the trimmed credentials are sent as two strings with
                    ' setDesignAllowed, and no reply is awaited here. Entering design mode then
                    ' depends on subDesignModeAllowed being called with True.
                    CommunicationWithServer.subDispatch(P.WidgetID,
                                                       "setDesignAllowed",
                                                       .txtUserName.Text.Trim(),
                                                       .txtPassword.Text.Trim())
                    funAllowedToDesign = False
                End If
                .txtPassword.Text = ""
                .txtUserName.Text = ""

' Cancel and the failure jumps land here with the result still False.
CloseAfterMessage:

            Catch ex As Exception

            End Try
        End With
    End Function 'funAllowedToDesign

    ''' <summary>
    ''' Handles the decision on design access. On True it stops the slow-dispatch and heartbeat
    ''' timers, which this method does not restart, and re-enters DesignModeClick. With
    ''' S.AllowedToDesign now True, that call skips the credentials prompt and toggles the mode.
    ''' </summary>
    Private Sub subDesignModeAllowed(ByVal fAllowed As Boolean)
        If fAllowed Then
            S.AllowedToDesign = True
            timSlowDispatcher.Stop()
            timHeatbeat.Stop()
            DesignModeClick()
        Else
            S.AllowedToDesign = False
            MsgBox("Specified user does not have sufficient permissions to access Design Mode.",
                   MsgBoxStyle.SystemModal + MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)
        End If

    End Sub 'subDesignModeAllowed

    ''' <summary>
    ''' Routes to subHandleDesignModeClick, the same handler the DesignEnter menu item uses.
    ''' </summary>
    Private Sub btnDesignMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        subHandleDesignModeClick()

    End Sub 'btnDesignMode_Click
    ''' <summary>
    ''' Returns the state before the call (True if the debug dialog was showing) and then flips it.
    ''' Passing bfHide True forces the hide branch whatever the state; subDoForcedStop uses this to
    ''' close the dialog on logout. Both menu items get the same label so they stay in step.
    ''' </summary>
    Public Function ToggelVoIPDebug(Optional ByVal bfHide As Boolean = False) As Boolean 'NOTE the block of lines in this sub marked with a ** are annoying that they wind up called more than once.
        ToggelVoIPDebug = blInVoIPDebugMode
        If blInVoIPDebugMode Or bfHide Then
            S.VoipHelper.HideDebugDialog()
            blInVoIPDebugMode = False
            VoIPDebugEnterToolStripMenuItem.Text = "Show Voip Debug"
            ShowVoIPDebugToolStripMenuItem.Text = "Show Voip Debug" '** once
            ShowVoIPDebugToolStripMenuItem.Text = "Show Voip Debug"

        Else
            S.VoipHelper.ShowDebugDialog()
            ' The helper is resized to 400 by 200 each time the dialog is shown.
            S.VoipHelper.Width = 400
            S.VoipHelper.Height = 200
            blInVoIPDebugMode = True
            VoIPDebugEnterToolStripMenuItem.Text = "Hide Voip Debug"
            ShowVoIPDebugToolStripMenuItem.Text = "Hide Voip Debug" '** twice
            ShowVoIPDebugToolStripMenuItem.Text = "Hide Voip Debug"
        End If
    End Function
    ''' <summary>
    ''' Follows the same toggle and return rule as ToggelVoIPDebug, for the statistics dialog. When
    ''' showing, it also switches on the phone's loop statistics if a phone exists.
    ''' </summary>
    Public Function ToggelVoIPStats(Optional ByVal bfHide As Boolean = False) As Boolean 'NOTE the block of lines in this sub marked with a ** are annoying that they wind up called more than once.
        ToggelVoIPStats = blInVoIPStatsMode
        If blInVoIPStatsMode Or bfHide Then
            S.VoipHelper.HideStatsDialog()
            blInVoIPStatsMode = False
            VoIPStatsEnterToolStripMenuItem.Text = "Show Voip Stats"
            ShowVoIPStatsToolStripMenuItem.Text = "Show Voip Stats" '**
            ' On hide, loop statistics stay on while frmMain.EventDebug is set. They are switched
            ' off only when event debugging is off and a phone exists.
            If S.frmMain.EventDebug = False Then
                If Not S.VoIPPhone Is Nothing Then
                    S.VoIPPhone.ToggleLoopStats(False)
                End If

            End If
        Else
            S.VoipHelper.ShowStatsDialog()
            S.VoipHelper.Width = 400
            S.VoipHelper.Height = 200
            blInVoIPStatsMode = True

            VoIPStatsEnterToolStripMenuItem.Text = "Hide Voip Stats"
            ShowVoIPStatsToolStripMenuItem.Text = "Hide Voip Stats" '**
            If Not S.VoIPPhone Is Nothing Then
                S.VoIPPhone.ToggleLoopStats(True)
            End If
        End If
    End Function

    ''' <summary>
    ''' Collapses the connection bar one pixel per pass until it reaches UnExpandedHeight. Each
    ''' pixel lost at the bar's bottom goes to the browser area, whose top follows the bar, so the
    ''' browser's bottom edge does not move.
    ''' </summary>
    Public Sub subRollup()
        Do While Me.Height <> UnExpandedHeight
            Me.Height = Me.Height - 1
            If Not S Is Nothing Then
                S.WebBroswerArea.Top = Me.Height
                S.WebBroswerArea.Height += 1
            End If
        Loop
        blExpanded = False
        ' While the login panel is showing, the form itself shrinks by nMaxHeight, the amount
        ' subRolldown adds. Setting MinimumSize and MaximumSize to the same size stops the user
        ' from resizing it. For a form 700 pixels high and an nMaxHeight of 80, both limits become
        ' 620 and the form follows.
        If S.frmMain.LoginStuff1.Visible Then
            If S.frmMain.ResizeAllowed = False Then
                ' Without resizing, the login panel fills the form again, which undoes the fixed
                ' placement made by subRolldown.
                S.frmMain.LoginStuff1.Dock = DockStyle.Fill
            End If
            Dim tmpSize As Size
            tmpSize = S.frmMain.Size
            tmpSize.Height -= nMaxHeight
            S.frmMain.MaximumSize = tmpSize
            S.frmMain.MinimumSize = tmpSize
            S.frmMain.Height -= nMaxHeight
        End If

        ' In the collapsed bar only the strip itself remains; the close box, status text,
        ' end-session button and menu are hidden.
        lblHeartbeat.Visible = False
        pbxClose.Visible = False
        txtStatus.Visible = False
        btnEndSession.Visible = False

        MenuStrip1.Visible = False
    End Sub 'subRollup

    ''' <summary>
    ''' Expands the connection bar to nMaxHeight one pixel per pass, taking each pixel from the top
    ''' of the browser area, and shows the close and end-session controls. The expanded state before
    ''' the call decides whether the form itself must grow.
    ''' </summary>
    Public Sub subRolldown()
        Dim fWasExpanded As Boolean = blExpanded
        lblHeartbeat.Visible = False
        pbxClose.Visible = True
        btnEndSession.Visible = True
        ' The answer, hang-up and volume buttons are enabled only when a phone object exists.
        If S.VoIPPhone Is Nothing Then
            pbAnswer.Enabled = False
            pbHangup.Enabled = False
            pbVolume.Enabled = False
        Else
            pbAnswer.Enabled = True
            pbHangup.Enabled = True
            pbVolume.Enabled = True
        End If

        ' Restores the colour saved by MouseHover, which removes the Aqua highlight.
        Me.BackColor = backgroundColour
        MenuStrip1.BackColor = backgroundColour

        ' The bar is set to the form's client width before it grows.
        Me.Width = S.frmMain.ClientSize.Width

        Do While Me.Height <> nMaxHeight
            Me.Height = Me.Height + 1


            S.WebBroswerArea.Top = Me.Height
            S.WebBroswerArea.Height -= 1

        Loop

        blExpanded = True
        ' A fixed-size login panel is undocked and placed directly below the expanded bar, sized
        ' to its background image.
        If S.frmMain.LoginStuff1.Visible And Not S.frmMain.ResizeAllowed Then
            S.frmMain.LoginStuff1.Dock = DockStyle.None
            S.frmMain.LoginStuff1.Left = 0
            S.frmMain.LoginStuff1.Top = nMaxHeight
            S.frmMain.LoginStuff1.Size = S.frmMain.LoginStuff1.BackgroundImage.Size
        End If
        ' The form grows by nMaxHeight only on a real change from collapsed, so repeated clicks on
        ' an expanded bar do not keep growing it. MenuStrip1 is hidden by subRollup and this
        ' method does not show it.
        If S.frmMain.LoginStuff1.Visible = True And MenuStrip1.Visible = False And Not fWasExpanded Then
            Dim tmpSize As Size
            tmpSize = S.frmMain.Size
            tmpSize.Height += nMaxHeight
            S.frmMain.MaximumSize = tmpSize
            S.frmMain.MinimumSize = tmpSize
            S.frmMain.Height += nMaxHeight
        End If

        ' The status text appears only when server connection info is enabled.
        txtStatus.Visible = blShowServerConnectionInfo
    End Sub 'subRolldown

    Private Sub widgetex_connection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MenuStrip1.BackColor = Me.BackColor 'gets rid of deep grey white-space.
    End Sub

    Private Sub widgetex_connection_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        subRolldown()
    End Sub

    ''' <summary>
    ''' Leaving the bar restores its colour and cancels the 500 ms hover timer armed in MouseEnter,
    ''' so a brief pass over the collapsed bar does not count.
    ''' </summary>
    Private Sub widgetex_connection_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.BackColor = backgroundColour
        timHoverToOpen.Enabled = False
        timHoverToOpen.Stop()
    End Sub

    ''' <summary>
    ''' Only a collapsed bar arms the hover-to-open timer.
    ''' </summary>
    Private Sub widgetex_connection_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If blExpanded = False Then
            timHoverToOpen.Interval = 500
            timHoverToOpen.Enabled = True
            timHoverToOpen.Start()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        subRollup()
    End Sub

    Private Sub pbxClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        subRollup()
    End Sub

    Private Sub widgetex_connection_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the close box 5 pixels from the right edge and stretches the status text to 5
        ' pixels before it. At a width of 400 with a 16-pixel close box, its Left is 379, and a
        ' status box at Left 10 gets a width of 364.
        pbxClose.Left = Me.Width - pbxClose.Width - 5
        txtStatus.Width = pbxClose.Left - 5 - txtStatus.Left
    End Sub

    Private Sub widgetex_connection_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        If blExpanded = False Then
            ' The current colour is saved before the Aqua highlight so that MouseLeave and
            ' subRolldown can restore it.
            backgroundColour = Me.BackColor
            Me.BackColor = System.Drawing.Color.Aqua
            MenuStrip1.BackColor = System.Drawing.Color.Aqua
        End If
    End Sub
    ''' <summary>
    ''' Toggles JavaScript debug mode. A change requested by the server presets S.DebugMode to the
    ''' opposite of blValue, so the toggle below lands on blValue, and nothing is sent back. A local
    ''' change flips the current state and tells the server with cmdEnterDebug or cmdExitDebug.
    ''' Example: blFromServer True with blValue True sets DebugMode to False, so the first branch
    ''' runs and sets it True without dispatching.
    ''' </summary>
    Public Sub ToggleCC4WebDebugMode(Optional ByVal blFromServer As Boolean = False, Optional ByVal blValue As Boolean = False)
        If blFromServer Then
            S.DebugMode = Not blValue
        End If

        If S.DebugMode = False Then
            If blFromServer = False Then
                CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdEnterDebug", "go", "", "", "", "", True)
            End If

            DebugEnterToolStripMenuItem.Text = "Hide Javascript Debug"
            JavascriptDebugEnterToolStripMenuItem.Text = "Hide Javascript Debug"
            S.DebugMode = True
        Else
            If blFromServer = False Then
                CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdExitDebug", "go", "", "", "", "", True)
            End If

            DebugEnterToolStripMenuItem.Text = "Show Javascript Debug"
            JavascriptDebugEnterToolStripMenuItem.Text = "Show Javascript Debug"
            S.DebugMode = False
        End If
    End Sub

    Private Sub DebugEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugEnterToolStripMenuItem.Click
        ' Both arguments False mean a local toggle that is reported to the server.
        ToggleCC4WebDebugMode(False, False)
    End Sub

    Private Sub EventDebugEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EventDebugEnterToolStripMenuItem.Click
        S.frmMain.ToggleEventDebuggging(True, False)
    End Sub

    Private Sub LocalJitterBufferToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocalJitterBufferToolStripMenuItem.Click
        If Not S.VoIPPhone Is Nothing Then
            S.VoIPPhone.ToggleLocalJitterBuffer()
        End If
    End Sub

    Private Sub VoIPDebugEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoIPDebugEnterToolStripMenuItem.Click
        ToggelVoIPDebug(False)
    End Sub

    Private Sub VoIPStatsEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoIPStatsEnterToolStripMenuItem.Click
        ToggelVoIPStats(False)

    End Sub

    ''' <summary>
    ''' Acts only for an IAX phone. The menu text holds the mute state: "Mute Operator" means the
    ''' operator is currently unmuted, so the click mutes, and any other text unmutes.
    ''' </summary>
    Private Sub MuteEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MuteEnterToolStripMenuItem.Click
        If Not (S.VoIPPhone Is Nothing) Then
            If S.VoIPPhone.blUsingIAX Then
                If Me.MuteEnterToolStripMenuItem.Text = "Mute Operator" Then
                    S.VoIPPhone.MuteCall("true")
                    MuteMenu(True)
                Else
                    S.VoIPPhone.MuteCall("false")
                    MuteMenu(False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records the local mute state and relabels both mute items. S.VoIPPhone is read without a
    ''' Nothing check, so callers need a phone object. LocalMuted is set even for non-IAX phones,
    ''' whose labels are left unchanged.
    ''' </summary>
    Public Sub MuteMenu(ByVal bValue As Boolean)
        LocalMuted = bValue
        If S.VoIPPhone.blUsingIAX Then
            If bValue Then
                MuteEnterToolStripMenuItem.Text = "Unmute Operator"
                MuteOperatorToolStripMenuItem.Text = "Unmute Operator"
            Else
                MuteEnterToolStripMenuItem.Text = "Mute Operator"
                MuteOperatorToolStripMenuItem.Text = "Mute Operator"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as muting, for the remote party. The text "Mute Caller/Called
    ''' Party" means the click quelches, and any other text unquelches.
    ''' </summary>
    Private Sub QuelchEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuelchEnterToolStripMenuItem.Click
        If Not (S.VoIPPhone Is Nothing) Then
            If S.VoIPPhone.blUsingIAX Then
                If Me.QuelchEnterToolStripMenuItem.Text = "Mute Caller/Called Party" Then
                    S.VoIPPhone.QuelchCall("true")
                    QuelchMenu(True)
                Else
                    S.VoIPPhone.QuelchCall("false")
                    QuelchMenu(False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike MuteMenu, this does not read the phone object, so it can run with none set.
    ''' </summary>
    Public Sub QuelchMenu(ByVal bValue As Boolean)
        RemoteQuelched = bValue
        If bValue Then
            QuelchEnterToolStripMenuItem.Text = "Unmute Caller/Called Party"
            MuteCallerCalledPartyToolStripMenuItem.Text = "Unmute Caller/Called Party"
        Else
            QuelchEnterToolStripMenuItem.Text = "Mute Caller/Called Party"
            MuteCallerCalledPartyToolStripMenuItem.Text = "Mute Caller/Called Party"
        End If
    End Sub

    Private Sub SnapshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SnapshotToolStripMenuItem.Click
        ScreenShotClick()
    End Sub

    Private Sub DesignEnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignEnterToolStripMenuItem.Click
        subHandleDesignModeClick()
    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        S.frmMain.RefreshClick()
    End Sub

    Private Sub SessionEndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SessionEndToolStripMenuItem.Click
        ' The flag stops a second exit from starting while the application is already closing.
        If S.frmMain.bAlreadyClosing = False Then
            Application.Exit()
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        S.frmMain.AboutBox()
    End Sub

    ''' <summary>
    ''' The VoIP debug items' visibility is recomputed each time the menu opens, so they appear only
    ''' while a phone exists and uses IAX.
    ''' </summary>
    Private Sub DebugToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles DebugToolStripMenuItem.DropDownOpening
        If S.VoIPPhone Is Nothing Then
            VoIPDebugEnterToolStripMenuItem.Visible = False
            VoIPStatsEnterToolStripMenuItem.Visible = False
            LocalJitterBufferToolStripMenuItem.Visible = False
            MuteEnterToolStripMenuItem.Visible = False
            QuelchEnterToolStripMenuItem.Visible = False
        Else
            If S.VoIPPhone.blUsingIAX = False Then
                VoIPDebugEnterToolStripMenuItem.Visible = False
                VoIPStatsEnterToolStripMenuItem.Visible = False
                LocalJitterBufferToolStripMenuItem.Visible = False
                MuteEnterToolStripMenuItem.Visible = False
                QuelchEnterToolStripMenuItem.Visible = False
            Else
                VoIPDebugEnterToolStripMenuItem.Visible = True
                VoIPStatsEnterToolStripMenuItem.Visible = True
                LocalJitterBufferToolStripMenuItem.Visible = True
                MuteEnterToolStripMenuItem.Visible = True
                QuelchEnterToolStripMenuItem.Visible = True
            End If
        End If

    End Sub

    Public Sub StartStatsTimer()
        ' The timer runs only while blUseStatsTimer is set; otherwise this makes sure it is
        ' stopped.
        If blUseStatsTimer Then
            timerSendStats.Start()
        Else
            StopStatsTimer()
        End If
    End Sub

    Public Sub StopStatsTimer()
        timerSendStats.Stop()
    End Sub
    Public Sub SetStatsTimerInterval(ByVal nInterval As Integer)
        ' The interval is given in seconds, so 30 becomes 30000 ms. A WinForms timer rejects an
        ' interval of 0 or less with ArgumentOutOfRangeException.
        timerSendStats.Interval = nInterval * 1000
    End Sub

    Private Sub timerSendStats_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerSendStats.Tick
        'send statistics
        If blUseStatsTimer = False Then
            StopStatsTimer()
            Exit Sub
        End If


        ' Statistics are skipped during design mode, but the timer keeps running, so sending
        ' resumes once design mode ends.
        If S.DesignMode = False Then
            CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdSendStats", S.frmMain.funGetStats(), "", "", "", "", False)
        End If
    End Sub

    ''' <summary>
    ''' Aborts every trace-route thread still registered and then empties the list. Each aborted
    ''' thread raises ThreadAbortException inside subTraceRouteMain, whose Finally removes it from
    ''' the list. Any exception here is swallowed.
    ''' </summary>
    Public Sub TraceRouteThreadCleanup()
        Try
            If lstTraceRouteThreads.Count > 0 Then


                ' A copy, as each thread that ends takes itself off the list.
                For Each threadItem As System.Threading.Thread In lstTraceRouteThreads.ToArray()
                    threadItem.Abort()
                Next
                lstTraceRouteThreads.Clear()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Thread body started by DoTraceRoute with an Object array holding the host and the timeout.
    ''' lockTraceThreadRunningMutex lets only one trace run at a time. Hops are packed into
    ''' pipe-separated records and sent in batches with cmdTraceRouteStats.
    ''' </summary>
    Public Sub subTraceRouteMain(ByVal args As Object)
        Dim myTr As New TraceRoute
        Dim timeStarted As DateTime = DateTime.Now
        Dim stHostNameOrAddress As String = ""
        Dim nTimeout As Integer
        Dim argsSplit() As Object = args


        Dim nForDBCounter As Integer = 0
        Dim blDBRemoved As Boolean = False
        Dim stCurDBString As String = ""
        Dim stRows0 As String = ""
        Dim stRows1 As String = ""
        Dim stRows2 As String = ""
        Dim stRows3 As String = ""
        Dim stRows4 As String = ""
        Dim stTime3 As String = ""
        Dim stStatus3 As String = ""
        Dim stFromHost As String = ""
        Dim stToHost As String = ""

        Try

            ' The array must have an upper bound of at least 2. DoTraceRoute declares
            ' paramArray(2), which has three slots, so the check passes although only two are
            ' filled. An early exit still passes through Finally and removes the thread from the
            ' list.
            If UBound(argsSplit) < 2 Then
                Exit Sub
            End If

            Try
                ' An AbandonedMutexException still hands ownership to this thread, so the trace
                ' continues while holding the mutex.
                lockTraceThreadRunningMutex.WaitOne()
            Catch ex As System.Threading.AbandonedMutexException

            End Try


            stHostNameOrAddress = CStr(argsSplit(0))
            nTimeout = CInt(argsSplit(1))
            Try


                Dim lstRoute As List(Of TraceReply) = myTr.GetTraceRoute(stHostNameOrAddress, nTimeout)
                For Each iRoute As TraceReply In lstRoute
                    ' The first five records of each batch of fifteen carry the full form with the
                    ' session id, from-host, target and a target-time label. Later records carry a
                    ' short form that starts with "|", so it reads as a continuation when appended
                    ' to a full record.
                    If nForDBCounter < 5 Then
                        stCurDBString = S.SessionWLSID & "|" & iRoute.Hop & "|" & iRoute.Time1 & "|" & iRoute.Status1 & "|" & iRoute.Time2 & "|" & iRoute.Status2 & "|" & iRoute.Time3 & "|" & iRoute.Status3 & "|" & iRoute.FromHost & "|" & iRoute.ToHost & "|" & stHostNameOrAddress & "|" & stHostNameOrAddress & "-" & timeStarted.ToString("HH:mm:ss")
                    Else
                        stCurDBString = "|" & iRoute.Hop & "|" & iRoute.Time1 & "|" & iRoute.Status1 & "|" & iRoute.Time2 & "|" & iRoute.Status2 & "|" & iRoute.Time3 & "|" & iRoute.Status3 & "|" & iRoute.ToHost


                    End If

                    ' Records are spread over five row strings by counter Mod 5, so each string
                    ' holds up to three records: one full and two short. With seven hops, stRows0
                    ' holds hops 0 and 5, stRows1 holds hops 1 and 6, and stRows2 to stRows4 hold
                    ' one hop each.
                    Select Case nForDBCounter Mod 5
                        Case Is = 0
                            stRows0 &= stCurDBString
                        Case 1
                            stRows1 &= stCurDBString
                        Case 2
                            stRows2 &= stCurDBString
                        Case 3
                            stRows3 &= stCurDBString
                        Case 4
                            stRows4 &= stCurDBString

                    End Select
                    nForDBCounter += 1

                    ' Fifteen records fill a batch. It is sent and the counter and rows are reset,
                    ' so the next record starts a new full-form group.
                    If nForDBCounter = 15 Then
                        CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdTraceRouteStats", stRows0, stRows1, stRows2, stRows3, stRows4, False)
                        nForDBCounter = 0
                        stRows0 = ""
                        stRows1 = ""
                        stRows2 = ""
                        stRows3 = ""
                        stRows4 = ""


                    End If

                Next

                ' The counter is reset at 15, so it is below 15 here and the remainder is sent.
                ' When the hop count is a multiple of 15, including zero, this sends five empty
                ' strings.
                If nForDBCounter < 15 Then
                    CommunicationWithServer.subDispatch(-redirect_to_connection_widget, "cmdTraceRouteStats", stRows0, stRows1, stRows2, stRows3, stRows4, False)
                End If
                lockTraceThreadRunningMutex.ReleaseMutex()
            Catch ex As Exception

                ' The inner Catch also catches ThreadAbortException, so an abort during the trace
                ' releases the mutex here before the exception is raised again to the outer Catch.
                lockTraceThreadRunningMutex.ReleaseMutex()

            End Try

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception

        Finally
            ' This runs on every exit from the Try, including aborts and the early exit, so a
            ' finished thread leaves lstTraceRouteThreads.
            lockMutex.WaitOne()
            lstTraceRouteThreads.Remove(Threading.Thread.CurrentThread)
            lockMutex.ReleaseMutex()
            blDBRemoved = True
        End Try
        If blDBRemoved = False Then
            lockMutex.WaitOne()
            lstTraceRouteThreads.Remove(Threading.Thread.CurrentThread)
            lockMutex.ReleaseMutex()

        End If

    End Sub

    ''' <summary>
    ''' Starts a trace-route thread and registers it in lstTraceRouteThreads under lockMutex before
    ''' Start. That way the thread's own removal in Finally cannot run before it is added, and
    ''' TraceRouteThreadCleanup can find it to abort it.
    ''' </summary>
    Public Sub DoTraceRoute(ByVal hostNameOrAddress As String, ByVal nTimeout As Integer)
        Try
            Dim newThread As New Threading.Thread(AddressOf subTraceRouteMain)
            Dim [paramArray](2) As Object
            [paramArray](0) = hostNameOrAddress
            [paramArray](1) = nTimeout
            lockMutex.WaitOne()
            lstTraceRouteThreads.Add(newThread)
            lockMutex.ReleaseMutex()
            newThread.Start([paramArray])
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops the session after a fatal condition, with or without a message box. When called off
    ''' the UI thread, it re-invokes itself on frmMain and blocks until that call finishes. Without
    ''' blBackToLogin it exits the application with the forced-close flags set; with it, it logs out
    ''' and resets the UI to the login panel.
    ''' </summary>
    Public Sub subDoForcedStop(ByVal blMsgBox As Boolean,
                               ByVal blBackToLogin As Boolean,
                               blNoCc4web As Boolean,
                               ByVal stMsg As String,
                               ByVal blSupressSetError As Boolean)
        Try
            If S.frmMain.InvokeRequired Then
                S.frmMain.Invoke(New subDoForcedStopInvoker(AddressOf subDoForcedStop), blMsgBox, blBackToLogin, blNoCc4web, stMsg, blSupressSetError)
            Else
                If blMsgBox Then

                    If blBackToLogin Then
                        MsgBox(stMsg, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground, "Message from Application")

                    Else
                        MsgBox(stMsg, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal + MsgBoxStyle.MsgBoxSetForeground, "Message from Application")
                    End If

                End If
                ' The flags are set before trace cleanup and stay set through Application.Exit. In
                ' the back-to-login branch they are cleared right after DoLogout.
                S.frmMain.bForcedClose = True
                S.frmMain.bNoCc4web = blNoCc4web
                S.frmMain.bBackToLogin = blBackToLogin
                S.ConnectionWidget.TraceRouteThreadCleanup()

                If blBackToLogin = False Then
                    Application.Exit()
                Else

                    'GUI update, placed it ealier in code.
                    S.frmMain.timCC4webConnectionTest.Stop()
                    S.frmMain.DoLogout()
                    S.frmMain.bForcedClose = False
                    S.frmMain.bNoCc4web = False
                    S.frmMain.bBackToLogin = False
                    ' EndSession is skipped when blNoCc4web is set.
                    If blNoCc4web = False Then
                        S.ConnectionWidget.EndSession()
                    End If
                    ' bfHide True forces both VoIP dialogs closed regardless of their current
                    ' state.
                    S.ConnectionWidget.ToggelVoIPDebug(True)
                    S.ConnectionWidget.ToggelVoIPStats(True)
                    CommunicationWithServer.DeleteWidgets()
                    ' Clearing bAlreadyClosing lets the session-end menu exit the application
                    ' again later.
                    S.frmMain.bAlreadyClosing = False
                    S.ConnectionWidget.subRollup()
                    S.WebBroswerArea.Stop()
                    ' The message is shown on the login panel unless blSupressSetError is set.
                    If blSupressSetError = False Then
                        S.frmMain.LoginStuff1.SetError(stMsg)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are logged under "SydaNor", the same source as MainLogName, and are not
            ' rethrown.
            S.frmMain.LogEvent("SydaNor", ":Forced Stop with error " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try

    End Sub


End Class 'widgetex_connection
