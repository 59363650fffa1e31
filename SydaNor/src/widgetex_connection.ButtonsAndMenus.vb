' Handles the connection widget's picture-box buttons and context menus, passing each action to
' the shared S object: its main form, its VoIP phone and its web browser script bridge. Each
' picture box shows a pressed image on MouseDown and restores its normal image on MouseUp, and
' each one's tooltip is created on first hover. The menu handlers reset the page's poll and button
' request state through CommunicationWithServer, toggle mute, quelch and debug views, and stop the
' widget's timers before pointing the browser area at a new URL. Refresh, design and snapshot
' actions are gated on the main form's emergency-mode flag, and VoIP menu items are shown or
' hidden each time a menu opens. The file also declares a screenshot-area enum, a forced-stop
' delegate and a plain TraceReply record.
Partial Public Class widgetex_connection
    Inherits System.Windows.Forms.UserControl
    Implements IWidgetExtension


#Region "Click event handlers for the context menu menuvbu items, etc."

    Private Sub HelpToolStripMenuHelpItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuHelpItem.Click
        ' The dialog is built only to read the help link text from its lnkURL label; it is never
        ' shown here.
        Dim objAbout1 As dlgAbout
        objAbout1 = New dlgAbout
        ' Whole seconds since help was last opened, read from a timestamp kept on the main form
        ' and shared with subDisplayHelp, so clicks from either entry point share one throttle.
        Dim intCurrentDelta As Long = DateDiff(DateInterval.Second, S.frmMain.tdHelpDisplayed, Date.Now)

        ' By De Morgan this is the same test as in subDisplayHelp: proceed only when the link is
        ' not empty and more than 2 seconds have passed. For example, a delta of 2 returns here
        ' and a delta of 3 opens the link. Both operands are always evaluated because Or does not
        ' short-circuit.
        If Not objAbout1.lnkURL.Text.Length > 0 Or Not intCurrentDelta > 2 Then
            Return
        End If
        ' The timestamp is stamped before launching, so a repeated click that arrives while the
        ' link is still opening falls inside the 2-second window.
        S.frmMain.tdHelpDisplayed = Date.Now
        Process.Start(objAbout1.lnkURL.Text)
    End Sub

#End Region


    ''' <summary>
    ''' this is the section where we add the server status info to the form override 
    ''' functions that do this from the connection widget 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ServerCommunicationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowServerCommunicationToolStripMenuItem.Click
        ' Passing fUse = False makes the call a plain toggle of the current visibility.
        subSetShowServerConnectionInfo(True, False)
    End Sub

    ''' <summary>
    ''' allow the display of the speex config button
    ''' </summary>
    ''' <param name="fEnable"></param>
    ''' <remarks></remarks>
    Sub subAllowSpeexConf(fEnable As Boolean)
        ' Only records the flag; no control is shown or hidden here.
        fShowSpeexConfigButton = fEnable
    End Sub
    ''' <summary>
    ''' show server communication info
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub subSetShowServerConnectionInfo(Optional ByVal fEnable As Boolean = True, Optional ByVal fUse As Boolean = False)
        ''look at the setting and if there call for a toggle (fUse=true) 
        ''set our state to the negation of fEnable... 

        If fUse = True Then
            ' With fUse set, the stored state is first set to the opposite of fEnable. The flip
            ' below then turns it back, so the final state equals fEnable. For example, (True,
            ' True) stores False, takes the Else branch and ends shown.
            If fEnable Then
                blShowServerConnectionInfo = False
            Else
                blShowServerConnectionInfo = True
            End If
        End If
        ''set menus to current state...
        If blShowServerConnectionInfo Then
            ''must flip our state...

            blShowServerConnectionInfo = False

            ' Three captions, two on this widget and one on the main form, are kept in step so
            ' every entry point offers the opposite action.
            ServerCommunicationToolStripMenuItem.Text = "Show Server Communication"
            ShowServerCommunicationToolStripMenuItem.Text = "Show Server Communication"
            S.frmMain.ServerCommunicationDisabledToolStripMenuItem.Text = "Show Server Communication"
        Else
            ' Showing also rolls the widget down and brings the status box to the front, so the
            ' text is not hidden behind other controls.
            blShowServerConnectionInfo = True
            Call subRolldown()

            ServerCommunicationToolStripMenuItem.Text = "Hide Server Communication"
            S.frmMain.ServerCommunicationDisabledToolStripMenuItem.Text = "Hide Server Communication"
            ShowServerCommunicationToolStripMenuItem.Text = "Hide Server Communication"

            txtStatus.BringToFront()
        End If
        ' Visibility is applied last from the final flag, which keeps the flag and the control in
        ' agreement on both branches.
        txtStatus.Visible = blShowServerConnectionInfo
    End Sub

    ''' <summary>
    ''' Resets the page's poll counter and in-progress flag through script eval, then calls abort on
    ''' the pending poll request object. The data-in menu item does the same and also clears the
    ''' page's server-down and failed-request values.
    ''' </summary>
    Private Sub mnuRestartJSPollingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestartJSPollingToolStripMenuItem.Click

        CommunicationWithServer.subRunJSFunction("eval", 1, "intPollRequestNumber=0",
                                                              "", "", "")

        CommunicationWithServer.subRunJSFunction("eval", 1, "intPollRequestInProgress=0",
                                                              "", "", "")

        CommunicationWithServer.funRunJSFunction("PollHttpRequest.abort", 0,
                                                  "", "", "", "")
    End Sub

    ''' <summary>
    ''' Mirrors the poll restart for the button request channel: both button counters are zeroed,
    ''' then the pending button request is aborted.
    ''' </summary>
    Private Sub mnuRestartJSButtonPollingToolStripMenuItem_Click(ByVal sender As System.Object,
                                                                 ByVal e As System.EventArgs) Handles _
        mnuRestartJSButtonPollingToolStripMenuItem.Click

        CommunicationWithServer.subRunJSFunction("eval", 1, "intButtonRequestNumber=0",
                                                              "", "", "")

        CommunicationWithServer.subRunJSFunction("eval", 1, "intButtonRequestInProgress=0",
                                                              "", "", "")

        CommunicationWithServer.funRunJSFunction("ButtonHttpRequest.abort", 0,
                                                  "", "", "", "")
    End Sub

    ''' <summary>
    ''' The VoIP calls in this file are skipped when no phone object exists, so a menu or button
    ''' click without a phone does nothing.
    ''' </summary>
    Private Sub mnuEndCallLocalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEndCallLocalToolStripMenuItem.Click
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.EndCall()
        End If
    End Sub

    Private Sub widgetex_connection_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick

    End Sub


    Private Sub pbSignOut_Click(sender As Object, e As EventArgs) Handles pbSignOut.Click
        ' Stops a second exit request from starting while the main form is already closing.
        If S.frmMain.bAlreadyClosing Then
            Return
        End If
        Application.Exit()
    End Sub

    Private Sub pbRefresh_Click(sender As Object, e As EventArgs) Handles pbRefresh.Click
        ' Returning before the menu is enabled or shown means no refresh option is reachable from
        ' this button in emergency mode.
        If S.frmMain.fEmergencyMode Then
            ''we cannot do this
            ''our refresh is disabled in emergency mode 
            ''this is because C3 does not recover from refresh in this state
            ''- see Trac # 1157 - this is for testing and design only 
            Return
        End If
        Me.mnuRefreshStages.Enabled = True
        ' The menu is shown on this widget, from which the button's Location is measured.
        Me.mnuRefreshStages.Show(Me, Me.pbRefresh.Location)
    End Sub
    Private Sub pbAdvanced_Click(sender As Object, e As EventArgs) Handles pbAdvanced.Click
        ' Both pairs of design and snapshot items, with and without the 1 suffix, are switched
        ' together. Each opening of the menu sets them again from the current emergency flag, so
        ' leaving emergency mode re-enables them.
        If S.frmMain.fEmergencyMode Then
            ''we cannot do this
            ''design and snapshot are disabled in emergency mode 
            ''this is because C3 does not recover from refresh in this state
            ''- see Trac # 1157 - this is for testing and design only 
            Me.DesignEnterToolStripMenuItem1.Enabled = False
            Me.SnapshotToolStripMenuItem1.Enabled = False

            Me.DesignEnterToolStripMenuItem.Enabled = False
            Me.SnapshotToolStripMenuItem.Enabled = False
        Else
            Me.DesignEnterToolStripMenuItem1.Enabled = True
            Me.SnapshotToolStripMenuItem1.Enabled = True

            Me.DesignEnterToolStripMenuItem.Enabled = True
            Me.SnapshotToolStripMenuItem.Enabled = True
        End If
        Me.mnuAdvanced.Enabled = True
        ' The location is in this widget's coordinates, so the menu appears at the button's
        ' top-left corner.
        Me.mnuAdvanced.Show(Me, Me.pbAdvanced.Location)
    End Sub

    Private Sub pbVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbVolume.Click
        ' The vertical position adds the connection widget's height plus one pixel to the button's
        ' top. For example, a top of 10 and a height of 40 give 51, just below the widget.
        S.frmMain.RolloutVolume(pbVolume.Left, (pbVolume.Top + 1 + S.ConnectionWidget.Height))
    End Sub

    Private Sub pbAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAnswer.Click
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.AcceptCall()
        End If
    End Sub

    Private Sub pbHangup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbHangup.Click
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.EndCall()
        End If
    End Sub

    Private Sub pbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbHelp.Click
        Call subDisplayHelp()
    End Sub

    ''' <summary>
    ''' Same throttle as the menu help item: the link opens only if it is not empty and more than 2
    ''' seconds have passed since help was last opened.
    ''' </summary>
    Sub subDisplayHelp()
        Dim objAbout As dlgAbout
        objAbout = New dlgAbout
        Dim intCurrentDelta As Long = DateDiff(DateInterval.Second, S.frmMain.tdHelpDisplayed, Date.Now)

        ' And does not short-circuit either, so both sides are evaluated before the negation.
        If Not (objAbout.lnkURL.Text.Length > 0 And intCurrentDelta > 2) Then
            Return
        End If
        S.frmMain.tdHelpDisplayed = Date.Now
        Process.Start(objAbout.lnkURL.Text)
    End Sub

    Private Sub pbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAbout.Click
        S.frmMain.AboutBox()
    End Sub
#Region " MouseDown, MouseHover "

#Region "Top Div user controls"


    ''' <summary>
    ''' Each MouseDown handler swaps in the pressed image, named with a _d suffix; the matching
    ''' MouseUp handler further down restores the normal image.
    ''' </summary>
    Private Sub pbRefresh_MouseDown(sender As Object, e As MouseEventArgs) Handles pbRefresh.MouseDown
        pbRefresh.Image = My.Resources.refresh_d
    End Sub
    ''' <summary>
    ''' Static keeps one ToolTip per handler across calls, so repeat hovers reuse it instead of
    ''' creating another component each time.
    ''' </summary>
    Private Sub pbRefresh_MouseHover(sender As Object, e As EventArgs) Handles pbRefresh.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for refresh button
        ToolTip1.SetToolTip(pbRefresh, "Refresh Application Screen")
    End Sub
    Private Sub pbSignOut_MouseDown(sender As Object, e As MouseEventArgs) Handles pbSignOut.MouseDown
        pbSignOut.Image = My.Resources.log_out_d
    End Sub
    Private Sub pbSignOut_MouseHover(sender As Object, e As EventArgs) Handles pbSignOut.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for signout button
        ToolTip1.SetToolTip(pbSignOut, "Sign out and close application")
    End Sub
    Private Sub pbAdvanced_MouseDown(sender As Object, e As MouseEventArgs) Handles pbAdvanced.MouseDown
        pbAdvanced.Image = My.Resources.advance_d
    End Sub
    Private Sub pbAdvanced_MouseHover(sender As Object, e As EventArgs) Handles pbAdvanced.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for advanced button
        ToolTip1.SetToolTip(pbAdvanced, "Advanced options")
    End Sub

#End Region

#Region "Bottom Div user controls"


    Private Sub pbHelp_MouseDown(sender As Object, e As MouseEventArgs) Handles pbHelp.MouseDown
        pbHelp.Image = My.Resources.help_d
    End Sub
    Private Sub pbHelp_MouseHover(sender As Object, e As EventArgs) Handles pbHelp.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for help button
        ToolTip1.SetToolTip(pbHelp, "Launch Help window")
    End Sub
    Private Sub pbAbout_MouseDown(sender As Object, e As MouseEventArgs) Handles pbAbout.MouseDown
        pbAbout.Image = My.Resources.about_d
    End Sub
    Private Sub pbAbout_MouseHover(sender As Object, e As EventArgs) Handles pbAbout.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for about button
        ToolTip1.SetToolTip(pbAbout, "About")
    End Sub
    Private Sub pbVolume_MouseDown(sender As Object, e As MouseEventArgs) Handles pbVolume.MouseDown
        pbVolume.Image = My.Resources.volume_d
    End Sub
    Private Sub pbVolume_MouseHover(sender As Object, e As EventArgs) Handles pbVolume.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for volume button
        ToolTip1.SetToolTip(pbVolume, "VoIP Volume control")
    End Sub
    Private Sub pbAnswer_MouseDown(sender As Object, e As MouseEventArgs) Handles pbAnswer.MouseDown
        pbAnswer.Image = My.Resources.answer_d
    End Sub
    Private Sub pbAnswer_MouseHover(sender As Object, e As EventArgs) Handles pbAnswer.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for answer button
        ToolTip1.SetToolTip(pbAnswer, "Emergency Answer")
    End Sub
    Private Sub pbHangup_MouseDown(sender As Object, e As MouseEventArgs) Handles pbHangup.MouseDown
        pbHangup.Image = My.Resources.hangup_d
    End Sub
    Private Sub pbHangup_MouseHover(sender As Object, e As EventArgs) Handles pbHangup.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for hangup button
        ToolTip1.SetToolTip(pbHangup, "Emergency Hangup")
    End Sub

#End Region

#Region "Down arrows"

    Private Sub mnuRefresh1_Click(sender As Object, e As EventArgs) Handles mnuRefresh1.Click
        S.frmMain.RefreshClick()
    End Sub
    Private Sub mnuRefresh2_Click(sender As Object, e As EventArgs) Handles mnuRefresh2.Click
        S.frmMain.HardRefreshClick()
    End Sub
    ''' <summary>
    ''' The main form's ClickedRefresh flag is set before navigating, so the reload can be told
    ''' apart as a user refresh.
    ''' </summary>
    Private Sub mnuRefresh3_Click(sender As Object, e As EventArgs) Handles mnuRefresh3.Click
        ''already clicked ok... now CLICKED refresh...
        ''treat refresh as single click instead of double 
        S.frmMain.ClickedRefresh = True
        ' Both timers are stopped before navigation so they do not tick against the page being
        ' replaced. They are not restarted here.
        Me.timSlowDispatcher.Stop()
        Me.timHeatbeat.Stop()
        ' Goes back to the login URL with the "refresh3" tag; the boolean and zero arguments match
        ' those used by Reload.
        S.frmMain.LoginStuff1.subSetWebBrowserAreaURL(S.LoginURL, "refresh3", True, 0)
    End Sub

    ''' <summary>
    ''' Same timer shutdown and navigation as the third refresh option, but to a URL given by the
    ''' caller and tagged "reload".
    ''' </summary>
    Sub Reload(ByVal stURL As String)
        Me.timSlowDispatcher.Stop()
        Me.timHeatbeat.Stop()

        S.frmMain.LoginStuff1.subSetWebBrowserAreaURL(stURL, "reload", True, 0)
    End Sub
#End Region

#Region "Emergency mode Mouse events"
    Private Sub pbEmergencyMode_Click(sender As Object, e As EventArgs) Handles pbEmergencyMode.Click
        ''JIRA 1356 - this should give a confirmation prior to activating for settings,
        ''            since this is incredibly destructive to call tracking...
        Dim iResult As Integer

        ' Only an explicit No cancels; any other result continues into emergency mode.
        iResult = MessageBox.Show("Do you wish to enter Emergency Mode?",
                                  "Emergency Mode Confirmation", MessageBoxButtons.YesNo)

        If iResult = DialogResult.No Then
            Exit Sub
        End If

        S.frmMain.LoginStuff1.subSwitchToEmergencyMode()
    End Sub
    Private Sub pbEmergencyMode_MouseDown(sender As Object, e As MouseEventArgs) Handles pbEmergencyMode.MouseDown
        pbEmergencyMode.Image = My.Resources.emergency_mode_d
    End Sub
    Private Sub pbEmergencyMode_MouseHover(sender As Object, e As EventArgs) Handles pbEmergencyMode.MouseHover
        ''the tooltip is made on the first hover and kept
        Static ToolTip1 As New ToolTip
        ''create tooltip for Emergency Mode button
        ToolTip1.SetToolTip(pbEmergencyMode, "Enter Emergency Mode")
    End Sub

#End Region

    Private Sub ShowVoIPDebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowVoIPDebugToolStripMenuItem.Click
        ' Passes False, the same argument as the VoIP stats toggle below; what it selects is
        ' decided inside the toggle methods.
        Call ToggelVoIPDebug(False)
    End Sub

    Private Sub ShowVoIPStatsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowVoIPStatsToolStripMenuItem.Click
        Call ToggelVoIPStats(False)
    End Sub

    Private Sub JavascriptDebugEnterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JavascriptDebugEnterToolStripMenuItem.Click
        Call ToggleCC4WebDebugMode(False, False)
    End Sub

    Private Sub EventLoopDebugEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventLoopDebugEnabledToolStripMenuItem.Click
        ' The event-loop toggle lives on the main form, unlike the VoIP and script debug toggles,
        ' which are members of this widget.
        S.frmMain.ToggleEventDebuggging(True, False)
    End Sub

    Private Sub LocalJitterBufferEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LocalJitterBufferEnabledToolStripMenuItem.Click
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.ToggleLocalJitterBuffer()
        End If
    End Sub

    ''' <summary>
    ''' The item's caption is the state: "Mute Operator" means the operator is not muted yet. The
    ''' phone receives the string "true" or "false", and the widget's MuteMenu gets the matching
    ''' boolean.
    ''' </summary>
    Private Sub MuteOperatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuteOperatorToolStripMenuItem.Click
        If S.VoIPPhone Is Nothing Then
            Exit Sub
        End If

        If MuteOperatorToolStripMenuItem.Text = "Mute Operator" Then
            S.VoIPPhone.MuteCall("true")
            S.ConnectionWidget.MuteMenu(True)
        Else
            S.VoIPPhone.MuteCall("false")
            S.ConnectionWidget.MuteMenu(False)
        End If
    End Sub

    ''' <summary>
    ''' Works like the operator mute, but for the other party through QuelchCall and QuelchMenu,
    ''' keyed on the "Mute Caller/Called Party" caption.
    ''' </summary>
    Private Sub MuteCallerCalledPartyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuteCallerCalledPartyToolStripMenuItem.Click
        If S.VoIPPhone Is Nothing Then
            Exit Sub
        End If

        If MuteCallerCalledPartyToolStripMenuItem.Text = "Mute Caller/Called Party" Then
            S.VoIPPhone.QuelchCall("true")
            S.ConnectionWidget.QuelchMenu(True)
        Else
            S.VoIPPhone.QuelchCall("false")
            S.ConnectionWidget.QuelchMenu(False)
        End If
    End Sub

    ''' <summary>
    ''' After the poll reset and abort, the page's server-down flag and failed-request counter are
    ''' cleared directly through WebBrowserEval.
    ''' </summary>
    Private Sub RestartDataInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartDataInToolStripMenuItem.Click
        CommunicationWithServer.subRunJSFunction("eval", 1, "intPollRequestNumber=0",
                                                              "", "", "")

        CommunicationWithServer.subRunJSFunction("eval", 1, "intPollRequestInProgress=0",
                                                              "", "", "")

        CommunicationWithServer.funRunJSFunction("PollHttpRequest.abort", 0,
                                                  "", "", "", "")

        S.WebBrowserEval.Invoke("blServerDown=0;")
        S.WebBrowserEval.Invoke("intFailedRequests=0;")
    End Sub

    ''' <summary>
    ''' Button-channel version of the data-in restart, ending with the same clearing of the
    ''' server-down and failed-request values.
    ''' </summary>
    Private Sub RestartDataOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartDataOutToolStripMenuItem.Click
        CommunicationWithServer.subRunJSFunction("eval", 1, "intButtonRequestNumber=0",
                                                              "", "", "")

        CommunicationWithServer.subRunJSFunction("eval", 1, "intButtonRequestInProgress=0",
                                                              "", "", "")

        CommunicationWithServer.funRunJSFunction("ButtonHttpRequest.abort", 0,
                                                  "", "", "", "")

        S.WebBrowserEval.Invoke("blServerDown=0;")
        S.WebBrowserEval.Invoke("intFailedRequests=0;")
    End Sub

    Private Sub ReportAnErrorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportAnErrorToolStripMenuItem.Click
        'Start collecting all packets running through the ethernet
        Dim stPath As String = ""

        ' Builds the path to helpers\windump.exe under the startup folder and launches it
        ' minimized with focus. Launch errors are caught and logged rather than raised to the
        ' menu.
        Try
            stPath = IO.Path.Combine(Application.StartupPath, "helpers", "windump.exe")
            Shell(stPath, AppWinStyle.MinimizedFocus)
        Catch ex As Exception
            ' Logging needs both S and its main form; if either is Nothing, the error is dropped
            ' silently.
            If S IsNot Nothing AndAlso S.frmMain IsNot Nothing Then
                S.frmMain.LogEvent("SydaNor", "error launching windump, " & stPath & " with error:" & ex.Message, EventLogEntryType.Error)
            End If
        End Try
    End Sub

    Private Sub SnapshotToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SnapshotToolStripMenuItem1.Click
        ScreenShotClick()
    End Sub


    Private Sub DesignEnterToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DesignEnterToolStripMenuItem1.Click
        S.ConnectionWidget.DesignModeClick()
    End Sub

    ''' <summary>
    ''' MouseUp handlers restore each button's normal image after the pressed image set on
    ''' MouseDown.
    ''' </summary>
    Private Sub pbAbout_MouseUp(sender As Object, e As MouseEventArgs) Handles pbAbout.MouseUp
        pbAbout.Image = My.Resources.about
    End Sub

    Private Sub pbAdvanced_MouseUp(sender As Object, e As MouseEventArgs) Handles pbAdvanced.MouseUp
        pbAdvanced.Image = My.Resources.advanced
    End Sub

    Private Sub pbAnswer_MouseUp(sender As Object, e As MouseEventArgs) Handles pbAnswer.MouseUp
        pbAnswer.Image = My.Resources.Answer
    End Sub

    Private Sub pbEmergencyMode_MouseUp(sender As Object, e As MouseEventArgs) Handles pbEmergencyMode.MouseUp
        pbEmergencyMode.Image = My.Resources.life_buoy_icon_1
    End Sub

    Private Sub pbHangup_MouseUp(sender As Object, e As MouseEventArgs) Handles pbHangup.MouseUp
        pbHangup.Image = My.Resources.Hangup
    End Sub

    Private Sub pbHelp_MouseUp(sender As Object, e As MouseEventArgs) Handles pbHelp.MouseUp
        pbHelp.Image = My.Resources.Help_Circle_Blue
    End Sub

    Private Sub pbRefresh_MouseUp(sender As Object, e As MouseEventArgs) Handles pbRefresh.MouseUp
        pbRefresh.Image = My.Resources.refresh
    End Sub

    Private Sub pbSignOut_MouseUp(sender As Object, e As MouseEventArgs) Handles pbSignOut.MouseUp
        pbSignOut.Image = My.Resources.Log_out
    End Sub

    Private Sub pbVolume_MouseUp(sender As Object, e As MouseEventArgs) Handles pbVolume.MouseUp
        pbVolume.Image = My.Resources.audio_volume_low
    End Sub

    Private Sub pbxClose_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbxClose.MouseDown
        pbxClose.Image = My.Resources.close_d
    End Sub

    Private Sub pbxClose_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbxClose.MouseUp
        pbxClose.Image = My.Resources.close
    End Sub

    ''' <summary>
    ''' The refresh menu items use the same pressed and normal image swap as the picture boxes.
    ''' </summary>
    Private Sub mnuRefresh1_MouseDown(sender As Object, e As MouseEventArgs) Handles mnuRefresh1.MouseDown
        mnuRefresh1.Image = My.Resources.refresh_d
    End Sub
    Private Sub mnuRefresh1_MouseUp(sender As Object, e As MouseEventArgs) Handles mnuRefresh1.MouseUp
        mnuRefresh1.Image = My.Resources.refresh
    End Sub
    Private Sub mnuRefresh2_MouseDown(sender As Object, e As MouseEventArgs) Handles mnuRefresh2.MouseDown
        mnuRefresh2.Image = My.Resources.refresh2_d
    End Sub
    Private Sub mnuRefresh2_MouseUp(sender As Object, e As MouseEventArgs) Handles mnuRefresh2.MouseUp
        mnuRefresh2.Image = My.Resources.refresh2
    End Sub
    Private Sub mnuRefresh3_MouseDown(sender As Object, e As MouseEventArgs) Handles mnuRefresh3.MouseDown
        mnuRefresh3.Image = My.Resources.refresh3_d
    End Sub
    Private Sub mnuRefresh3_MouseUp(sender As Object, e As MouseEventArgs) Handles mnuRefresh3.MouseUp
        mnuRefresh3.Image = My.Resources.refresh3
    End Sub
    Private Sub timHoverToOpen_Tick(sender As Object, e As EventArgs) Handles timHoverToOpen.Tick
        ' Rolls down only when collapsed, so further ticks after the panel has expanded do
        ' nothing.
        If blExpanded = False Then
            Call subRolldown()
        End If
    End Sub

    Private Sub mnuAdvanced_VisibleChanged(sender As Object, e As EventArgs) Handles mnuAdvanced.VisibleChanged
        ' VisibleChanged fires on both hide and show; only the show case is handled.
        If CType(sender, ContextMenuStrip).Visible Then
            ''hide the jitterbuffer option when there is no phone or the current call is outbound
            If S.VoIPPhone Is Nothing Then
                LocalJitterBufferEnabledToolStripMenuItem.Visible = False
            Else
                ' Reached only when a phone exists; this branch also reads the current call
                ' widget's outbound flag.
                If S.CurrentCallWidget.fOutboundCall Then
                    LocalJitterBufferEnabledToolStripMenuItem.Visible = False
                Else
                    LocalJitterBufferEnabledToolStripMenuItem.Visible = True
                End If
            End If

        End If
    End Sub
    Private Sub JSCommandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JSCommandToolStripMenuItem.Click
        Dim frmNew As New JSCommand

        ' Opens a new, non-modal command window on each click.
        frmNew.Show()
    End Sub

    Private Sub DebugToolStripMenuItem1_DropDownOpening(sender As Object,
                                                        e As EventArgs) Handles DebugToolStripMenuItem1.DropDownOpening
        ''these need to be based on CURRENT settings, and only show up IF we are using IAX for communication 
        If S.VoIPPhone Is Nothing Then
            ShowVoIPDebugToolStripMenuItem.Visible = False
            ShowVoIPStatsToolStripMenuItem.Visible = False
            MuteCallerCalledPartyToolStripMenuItem.Visible = False
            LocalJitterBufferEnabledToolStripMenuItem.Visible = False
            MuteOperatorToolStripMenuItem.Visible = False
            MuteCallerCalledPartyToolStripMenuItem.Visible = False
        Else
            If S.VoIPPhone.blUsingIAX Then
                ShowVoIPDebugToolStripMenuItem.Visible = True
                ShowVoIPStatsToolStripMenuItem.Visible = True
                MuteCallerCalledPartyToolStripMenuItem.Visible = True
                LocalJitterBufferEnabledToolStripMenuItem.Visible = True
                MuteOperatorToolStripMenuItem.Visible = True
                MuteCallerCalledPartyToolStripMenuItem.Visible = True
            Else
                ShowVoIPDebugToolStripMenuItem.Visible = False
                ShowVoIPStatsToolStripMenuItem.Visible = False
                MuteCallerCalledPartyToolStripMenuItem.Visible = False
                LocalJitterBufferEnabledToolStripMenuItem.Visible = False
                MuteOperatorToolStripMenuItem.Visible = False
                MuteCallerCalledPartyToolStripMenuItem.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Two areas a screenshot can cover: the window or the whole screen.
    ''' </summary>
    Public Enum screenshotArea
        screenshotWindow
        screenshotScreen
    End Enum
    ''' <summary>
    ''' Delegate with the parameter list of a forced stop: whether to show a message box, whether to
    ''' go back to login, a no-cc4web switch, the message text, and whether to suppress setting an
    ''' error.
    ''' </summary>
    Public Delegate Sub subDoForcedStopInvoker(blMsgBox As Boolean, blBackToLogin As Boolean, blNoCc4web As Boolean,
                                               stMsg As String, blSupressSetError As Boolean)

#End Region

End Class

''' <summary>
''' Plain data record for one trace hop: the hop number, three time values, three status values, and
''' the from and to host names. It has no behaviour of its own.
''' </summary>
Public Class TraceReply
    Public Hop As Integer
    Public Time1 As Long
    Public Time2 As Long
    Public Time3 As Long
    Public Status1 As Long
    Public Status2 As Long
    Public Status3 As Long
    Public FromHost As String
    Public ToHost As String
End Class
