''' <summary>
''' A collapsible side toolbar that slides out over the left edge of the shared browser area
''' (S.WebBroswerArea) when the mouse enters it or most of its buttons, and slides back to a
''' one-pixel strip after most button actions. Rolling out and in trade width one pixel at a time
''' with the browser area, so the browser's right edge stays where it was. Clicks are handed to the
''' main form, the connection widget or the VoIP phone held in S, and the Advanced context menu
''' routes debug toggles and data-channel restarts the same way. The answer, hang-up and volume
''' buttons are enabled only while a VoIP phone object exists.
''' </summary>
Public Class ctrlSideMenu
    ''' <summary>
    ''' Set True when a roll-out finishes and False when a roll-in finishes.
    ''' </summary>
    Dim blExpanded As Boolean = False
    Private Sub pbRefresh_Click(sender As Object, e As EventArgs) Handles pbRefresh.Click
        ' The main form does the refresh; the bar then collapses.
        S.frmMain.RefreshClick()
        Call subRollin()
    End Sub

    Private Sub pbSignOut_Click(sender As Object, e As EventArgs) Handles pbSignOut.Click
        ' The bar collapses first, and Application.Exit is called only when the main form is not
        ' already shutting down.
        Call subRollin()
        If S.frmMain.bAlreadyClosing = False Then
            Application.Exit()
        End If

    End Sub

    Private Sub pbAdvanced_Click(sender As Object, e As EventArgs) Handles pbAdvanced.Click
        ' Load disables this menu, so it becomes usable only once Advanced has been clicked.
        Me.mnuAdvanced.Enabled = True
        ' The button's location is measured from this control, so the menu is shown on it.
        Me.mnuAdvanced.Show(Me, pbAdvanced.Location)
        Call subRollin()
    End Sub

    Private Sub pbHelp_Click(sender As Object, e As EventArgs) Handles pbHelp.Click
        ' The About dialog is created only to read its link text; it is never shown here.
        Dim oAbout As New dlgAbout
        ' `And` evaluates both sides. The URL opens only if the link is non-empty and more than 2
        ' whole seconds have passed since the last launch: a last launch at 10:00:00 blocks a
        ' click at 10:00:02 (difference 2) but allows one at 10:00:03.
        If oAbout.lnkURL.Text.Length > 0 And DateDiff(DateInterval.Second, S.frmMain.tdHelpDisplayed, DateTime.Now) > 2 Then
            ' The timestamp is set before the launch, so clicks that repeat during the launch are
            ' throttled too.
            S.frmMain.tdHelpDisplayed = DateTime.Now
            System.Diagnostics.Process.Start(oAbout.lnkURL.Text)
        End If
        Call subRollin()
    End Sub

    Private Sub pbAbout_Click(sender As Object, e As EventArgs) Handles pbAbout.Click
        S.frmMain.AboutBox()
        Call subRollin()
    End Sub

    Private Sub pbVolume_Click(sender As Object, e As EventArgs) Handles pbVolume.Click
        ' The volume panel is placed at the button's left. Its top is the button's top plus 1 plus
        ' the connection widget's height, e.g. 120 + 1 + 40 = 161.
        S.frmMain.RolloutVolume(pbVolume.Left, pbVolume.Top + 1 + S.ConnectionWidget.Height)
        Call subRollin()
    End Sub

    Private Sub ctrlSideMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.mnuAdvanced.Enabled = False
    End Sub

    Private Sub ctrlSideMenu_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick

    End Sub

    Private Sub ctrlSideMenu_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter
        Call subRollout()
    End Sub

    Private Sub ctrlSideMenu_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
    End Sub
    Public Sub subRollout()
        ' Copies the main form's current background colour on every roll-out.
        Me.BackColor = S.frmMain.BackColor
        ' Height and top follow the browser area so the bar covers exactly its vertical span,
        ' pinned to the left edge.
        Me.Height = S.WebBroswerArea.Height
        Me.Top = S.WebBroswerArea.Top
        Me.Left = 0

        ' Call controls need a phone object; with none, answer, hang-up and volume are greyed out.
        If S.VoIPPhone Is Nothing Then
            Me.pbAnswer.Enabled = False
            Me.pbHangup.Enabled = False
            Me.pbVolume.Enabled = False
        Else
            Me.pbAnswer.Enabled = True
            Me.pbHangup.Enabled = True
            Me.pbVolume.Enabled = True

        End If


        ' Each step widens the bar by one pixel and moves the browser area right by one while
        ' narrowing it by one. From width 1 that is 29 steps, leaving the browser's Left at 30.
        While Me.Width <> 30
            Me.Width = Me.Width + 1
            S.WebBroswerArea.Left = Me.Width
            S.WebBroswerArea.Width = S.WebBroswerArea.Width - 1
        End While
        blExpanded = True
    End Sub
    Public Sub subRollin()
        ' Height is re-synced here too, in case the browser area changed size while the bar was
        ' out.
        Me.Height = S.WebBroswerArea.Height
        ' The bar shrinks to 1 pixel, not 0, so a visible strip remains to receive MouseEnter and
        ' roll the bar out again. The browser area ends with Left = 1.
        While Me.Width <> 1
            Me.Width = Me.Width - 1
            S.WebBroswerArea.Left = Me.Width
            S.WebBroswerArea.Width = S.WebBroswerArea.Width + 1
        End While
        blExpanded = False
    End Sub

    Private Sub pbSignOut_MouseEnter(sender As Object, e As EventArgs) Handles pbSignOut.MouseEnter
        Call subRollout()
    End Sub

    Private Sub pbRefresh_MouseEnter(sender As Object, e As EventArgs) Handles pbRefresh.MouseEnter
        Call subRollout()
    End Sub

    Private Sub pbAdvanced_MouseEnter(sender As Object, e As EventArgs) Handles pbAdvanced.MouseEnter
        Call subRollout()
    End Sub

    Private Sub pbHelp_MouseEnter(sender As Object, e As EventArgs) Handles pbHelp.MouseEnter
        Call subRollout()
    End Sub

    Private Sub pbAbout_MouseEnter(sender As Object, e As EventArgs) Handles pbAbout.MouseEnter
        Call subRollout()
    End Sub
    ''' <summary>
    ''' The close button is hooked here too, so hovering over it keeps the bar expanded.
    ''' </summary>
    Private Sub pbVolume_MouseEnter(sender As Object, e As EventArgs) Handles pbVolume.MouseEnter, pbCloseMenu.MouseEnter
        Call subRollout()
    End Sub

    ''' <summary>
    ''' None of the Advanced menu items collapse the bar; each only delegates.
    ''' </summary>
    Private Sub DesignEnterToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DesignEnterToolStripMenuItem1.Click
        S.ConnectionWidget.subHandleDesignModeClick()
    End Sub

    Private Sub SnapshotToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SnapshotToolStripMenuItem1.Click
        S.ConnectionWidget.ScreenShotClick()
    End Sub

    Private Sub ShowVoIPDebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowVoIPDebugToolStripMenuItem.Click
        S.ConnectionWidget.ToggelVoIPDebug(False)
    End Sub

    Private Sub ShowVoIPStatsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowVoIPStatsToolStripMenuItem.Click
        S.ConnectionWidget.ToggelVoIPStats(False)
    End Sub
    Private Sub JavascriptDebugEnterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JavascriptDebugEnterToolStripMenuItem.Click
        S.ConnectionWidget.ToggleCC4WebDebugMode(False, False)
    End Sub

    Private Sub EventLoopDebugEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventLoopDebugEnabledToolStripMenuItem.Click
        S.frmMain.ToggleEventDebuggging(True, False)
    End Sub

    Private Sub LocalJitterBufferEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LocalJitterBufferEnabledToolStripMenuItem.Click
        ' Does nothing when there is no phone object.
        If S.VoIPPhone Is Nothing Then Exit Sub
        S.VoIPPhone.ToggleLocalJitterBuffer()
    End Sub

    Private Sub ShowServerCommunicationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowServerCommunicationToolStripMenuItem.Click
        S.ConnectionWidget.subSetShowServerConnectionInfo(True, False)
    End Sub

    Private Sub MuteOperatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuteOperatorToolStripMenuItem.Click
        If S.VoIPPhone Is Nothing Then Exit Sub
        ' The item's caption decides the direction: exactly "Mute Operator" mutes, any other text
        ' unmutes. The connection widget is then told the new state.
        If MuteOperatorToolStripMenuItem.Text = "Mute Operator" Then
            S.VoIPPhone.MuteCall("true")
            S.ConnectionWidget.MuteMenu(True)

        Else
            S.VoIPPhone.MuteCall("false")
            S.ConnectionWidget.MuteMenu(False)

        End If
    End Sub

    Private Sub MuteCallerCalledPartyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuteCallerCalledPartyToolStripMenuItem.Click
        If S.VoIPPhone Is Nothing Then Exit Sub
        ' Same caption-driven toggle as the operator mute, for the other party, through
        ' QuelchCall.
        If MuteCallerCalledPartyToolStripMenuItem.Text = "Mute Caller/Called party" Then
            S.VoIPPhone.QuelchCall("true")
            S.ConnectionWidget.QuelchMenu(True)

        Else
            S.VoIPPhone.QuelchCall("false")
            S.ConnectionWidget.QuelchMenu(False)

        End If
    End Sub

    Private Sub RestartDataInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartDataInToolStripMenuItem.Click
        ' The eval strings zero the poll request number and the in-progress flag in the page
        ' script, and then the current poll request is aborted.
        subRunJSFunction("eval", 1, "intPollRequestNumber=0", "", "", "")
        subRunJSFunction("eval", 1, "intPollRequestInProgress=0", "", "", "")
        funRunJSFunction("PollHttpRequest.abort", 0, "", "", "", "")
    End Sub

    Private Sub RestartDataOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartDataOutToolStripMenuItem.Click
        ' Same reset as Restart Data In, applied to the button request counters and
        ' ButtonHttpRequest.
        subRunJSFunction("eval", 1, "intButtonRequestNumber=0", "", "", "")
        subRunJSFunction("eval", 1, "intButtonRequestInProgress=0", "", "", "")
        funRunJSFunction("ButtonHttpRequest.abort", 0, "", "", "", "")
    End Sub

    Private Sub pbCloseMenu_Click(sender As Object, e As EventArgs) Handles pbCloseMenu.Click
        subRollin()
    End Sub

    Private Sub ReportAnErrorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportAnErrorToolStripMenuItem.Click
        Dim strWinDumpPath As String = ""
        Try
            ' The helper is expected under the application's startup folder. If Shell cannot start
            ' it, the exception is caught and logged with the attempted path.
            strWinDumpPath = Application.StartupPath & "\helpers\windump.exe"
            Shell(strWinDumpPath, AppWinStyle.MinimizedFocus)
        Catch ex As Exception
            S.frmMain.LogEvent("cc4win_replace", "error launching windump, " & strWinDumpPath & " with error:" & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
    Private Sub pbRefresh_MouseHover(sender As Object, e As EventArgs) Handles pbRefresh.MouseHover
        ' A Static local is created once per control instance and reused on later hovers, so each
        ' hover only resets the text on the same ToolTip. The other hover handlers follow the same
        ' pattern.
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbRefresh, "Refresh Application Screen")
    End Sub
    Private Sub pbSignOut_MouseHover(sender As Object, e As EventArgs) Handles pbSignOut.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbSignOut, "Sign out and close application")
    End Sub
    Private Sub pbAdvanced_MouseHover(sender As Object, e As EventArgs) Handles pbAdvanced.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbAdvanced, "Advanced options")
    End Sub
    Private Sub pbHelp_MouseHover(sender As Object, e As EventArgs) Handles pbHelp.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbHelp, "Launch Help window")
    End Sub
    Private Sub pbAbout_MouseHover(sender As Object, e As EventArgs) Handles pbAbout.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbAbout, "About")
    End Sub

    Private Sub pbVolume_MouseHover(sender As Object, e As EventArgs) Handles pbVolume.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbVolume, "VoIP Volume control")
    End Sub
    Private Sub pbCloseMenu_MouseHover(sender As Object, e As EventArgs) Handles pbCloseMenu.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbCloseMenu, "Close Toolbar")
    End Sub

    Private Sub pbAnswer_Click(sender As Object, e As EventArgs) Handles pbAnswer.Click
        ' `Is Nothing = False` means a phone exists. Unlike most buttons, answer and hang-up leave
        ' the bar expanded.
        If S.VoIPPhone Is Nothing = False Then
            S.VoIPPhone.AcceptCall()
        End If
    End Sub

    Private Sub pbHangup_Click(sender As Object, e As EventArgs) Handles pbHangup.Click
        ' Ends the call only when a phone object exists; otherwise the click does nothing.
        If S.VoIPPhone Is Nothing = False Then
            S.VoIPPhone.EndCall()
        End If
    End Sub

    Private Sub pbAnswer_MouseHover(sender As Object, e As EventArgs) Handles pbAnswer.MouseHover
        ' Answer and hang-up are labelled as emergency controls because they act on the call
        ' directly from the side bar.
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbAnswer, "Emergency Answer")
    End Sub
    Private Sub pbHangup_MouseHover(sender As Object, e As EventArgs) Handles pbHangup.MouseHover
        Static toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.pbHangup, "Emergency Hangup")
    End Sub

End Class
