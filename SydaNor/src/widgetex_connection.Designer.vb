Partial Class widgetex_connection
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnEndSession = New System.Windows.Forms.Button()
        Me.lblHeartbeat = New System.Windows.Forms.PictureBox()
        Me.timHeatbeat = New System.Windows.Forms.Timer(Me.components)
        Me.picScreenshot = New System.Windows.Forms.PictureBox()
        Me.timSlowDispatcher = New System.Windows.Forms.Timer(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SessionEndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoIPDebugEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoIPStatsEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventDebugEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LocalJitterBufferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerCommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MuteEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuelchEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRestartJSPollingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestartJSButtonPollingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEndCallLocalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuHelpItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerSendStats = New System.Windows.Forms.Timer(Me.components)
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.pbAbout = New System.Windows.Forms.PictureBox()
        Me.pbVolume = New System.Windows.Forms.PictureBox()
        Me.pbHelp = New System.Windows.Forms.PictureBox()
        Me.pbAdvanced = New System.Windows.Forms.PictureBox()
        Me.pbSignOut = New System.Windows.Forms.PictureBox()
        Me.pbRefresh = New System.Windows.Forms.PictureBox()
        Me.pbAnswer = New System.Windows.Forms.PictureBox()
        Me.pbHangup = New System.Windows.Forms.PictureBox()
        Me.mnuAdvanced = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignEnterToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapshotToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowVoIPStatsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowServerCommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowVoIPDebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.JavascriptDebugEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JSCommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventLoopDebugEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportAnErrorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartDataOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestartDataInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuteOperatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuteCallerCalledPartyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LocalJitterBufferEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefreshStages = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRefresh1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbEmergencyMode = New System.Windows.Forms.PictureBox()
        Me.timHoverToOpen = New System.Windows.Forms.Timer(Me.components)
        CType(Me.lblHeartbeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picScreenshot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAdvanced, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSignOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbRefresh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAnswer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHangup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuAdvanced.SuspendLayout()
        Me.mnuRefreshStages.SuspendLayout()
        CType(Me.pbEmergencyMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnEndSession
        '
        Me.btnEndSession.Location = New System.Drawing.Point(27, 64)
        Me.btnEndSession.Name = "btnEndSession"
        Me.btnEndSession.Size = New System.Drawing.Size(91, 20)
        Me.btnEndSession.TabIndex = 0
        Me.btnEndSession.Text = "Sign Out"
        Me.btnEndSession.UseVisualStyleBackColor = True
        Me.btnEndSession.Visible = False
        '
        'lblHeartbeat
        '
        Me.lblHeartbeat.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeartbeat.Location = New System.Drawing.Point(12, 64)
        Me.lblHeartbeat.Name = "lblHeartbeat"
        Me.lblHeartbeat.Size = New System.Drawing.Size(21, 20)
        Me.lblHeartbeat.TabIndex = 1
        Me.lblHeartbeat.TabStop = False
        '
        'picScreenshot
        '
        Me.picScreenshot.Location = New System.Drawing.Point(446, 63)
        Me.picScreenshot.Name = "picScreenshot"
        Me.picScreenshot.Size = New System.Drawing.Size(135, 21)
        Me.picScreenshot.TabIndex = 5
        Me.picScreenshot.TabStop = False
        '
        'timSlowDispatcher
        '
        Me.timSlowDispatcher.Interval = 1000
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(885, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(19, 19)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "X"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Enabled = False
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(15, 62)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(174, 25)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem, Me.ToolStripSeparator1, Me.SessionEndToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 21)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(115, 6)
        '
        'SessionEndToolStripMenuItem
        '
        Me.SessionEndToolStripMenuItem.Name = "SessionEndToolStripMenuItem"
        Me.SessionEndToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.SessionEndToolStripMenuItem.Text = "Sign out"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignEnterToolStripMenuItem, Me.SnapshotToolStripMenuItem, Me.ToolStripSeparator2, Me.DebugToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(72, 21)
        Me.ToolsToolStripMenuItem.Text = "&Advanced"
        '
        'DesignEnterToolStripMenuItem
        '
        Me.DesignEnterToolStripMenuItem.Name = "DesignEnterToolStripMenuItem"
        Me.DesignEnterToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.DesignEnterToolStripMenuItem.Text = "Design - Enter"
        '
        'SnapshotToolStripMenuItem
        '
        Me.SnapshotToolStripMenuItem.Name = "SnapshotToolStripMenuItem"
        Me.SnapshotToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SnapshotToolStripMenuItem.Text = "Snapshot"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(145, 6)
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VoIPDebugEnterToolStripMenuItem, Me.VoIPStatsEnterToolStripMenuItem, Me.ToolStripSeparator4, Me.DebugEnterToolStripMenuItem, Me.EventDebugEnterToolStripMenuItem, Me.LocalJitterBufferToolStripMenuItem, Me.ServerCommunicationToolStripMenuItem, Me.ToolStripSeparator5, Me.MuteEnterToolStripMenuItem, Me.QuelchEnterToolStripMenuItem, Me.ToolStripSeparator6, Me.mnuRestartJSPollingToolStripMenuItem, Me.mnuRestartJSButtonPollingToolStripMenuItem, Me.ToolStripSeparator7, Me.mnuEndCallLocalToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'VoIPDebugEnterToolStripMenuItem
        '
        Me.VoIPDebugEnterToolStripMenuItem.Name = "VoIPDebugEnterToolStripMenuItem"
        Me.VoIPDebugEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.VoIPDebugEnterToolStripMenuItem.Text = "Show VoIP Debug"
        '
        'VoIPStatsEnterToolStripMenuItem
        '
        Me.VoIPStatsEnterToolStripMenuItem.Name = "VoIPStatsEnterToolStripMenuItem"
        Me.VoIPStatsEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.VoIPStatsEnterToolStripMenuItem.Text = "Show VoIP Stats"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(225, 6)
        '
        'DebugEnterToolStripMenuItem
        '
        Me.DebugEnterToolStripMenuItem.Name = "DebugEnterToolStripMenuItem"
        Me.DebugEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.DebugEnterToolStripMenuItem.Text = "Show Javascript Debug"
        '
        'EventDebugEnterToolStripMenuItem
        '
        Me.EventDebugEnterToolStripMenuItem.Name = "EventDebugEnterToolStripMenuItem"
        Me.EventDebugEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.EventDebugEnterToolStripMenuItem.Text = "Detailed Eventlog - Enable"
        '
        'LocalJitterBufferToolStripMenuItem
        '
        Me.LocalJitterBufferToolStripMenuItem.Name = "LocalJitterBufferToolStripMenuItem"
        Me.LocalJitterBufferToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.LocalJitterBufferToolStripMenuItem.Text = "Local Jitter Buffer - Enable"
        '
        'ServerCommunicationToolStripMenuItem
        '
        Me.ServerCommunicationToolStripMenuItem.Name = "ServerCommunicationToolStripMenuItem"
        Me.ServerCommunicationToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ServerCommunicationToolStripMenuItem.Text = "Show Server Communication"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(225, 6)
        '
        'MuteEnterToolStripMenuItem
        '
        Me.MuteEnterToolStripMenuItem.Name = "MuteEnterToolStripMenuItem"
        Me.MuteEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.MuteEnterToolStripMenuItem.Text = "Mute Operator"
        '
        'QuelchEnterToolStripMenuItem
        '
        Me.QuelchEnterToolStripMenuItem.Name = "QuelchEnterToolStripMenuItem"
        Me.QuelchEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.QuelchEnterToolStripMenuItem.Text = "Mute Caller/Called Party"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(225, 6)
        '
        'mnuRestartJSPollingToolStripMenuItem
        '
        Me.mnuRestartJSPollingToolStripMenuItem.Name = "mnuRestartJSPollingToolStripMenuItem"
        Me.mnuRestartJSPollingToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.mnuRestartJSPollingToolStripMenuItem.Text = "Restart Data in"
        '
        'mnuRestartJSButtonPollingToolStripMenuItem
        '
        Me.mnuRestartJSButtonPollingToolStripMenuItem.Name = "mnuRestartJSButtonPollingToolStripMenuItem"
        Me.mnuRestartJSButtonPollingToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.mnuRestartJSButtonPollingToolStripMenuItem.Text = "Restart Data out"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(225, 6)
        '
        'mnuEndCallLocalToolStripMenuItem
        '
        Me.mnuEndCallLocalToolStripMenuItem.Name = "mnuEndCallLocalToolStripMenuItem"
        Me.mnuEndCallLocalToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.mnuEndCallLocalToolStripMenuItem.Text = "End Call - Local"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuHelpItem, Me.ToolStripSeparator3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 21)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpToolStripMenuHelpItem
        '
        Me.HelpToolStripMenuHelpItem.Name = "HelpToolStripMenuHelpItem"
        Me.HelpToolStripMenuHelpItem.Size = New System.Drawing.Size(107, 22)
        Me.HelpToolStripMenuHelpItem.Text = "Help"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(104, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'timerSendStats
        '
        Me.timerSendStats.Interval = 60000
        '
        'txtStatus
        '
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Control
        Me.txtStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStatus.Location = New System.Drawing.Point(239, 7)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(632, 13)
        Me.txtStatus.TabIndex = 8
        Me.txtStatus.WordWrap = False
        '
        'pbxClose
        '
        Me.pbxClose.Image = My.Resources.Resources.close
        Me.pbxClose.Location = New System.Drawing.Point(877, 3)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(24, 24)
        Me.pbxClose.TabIndex = 9
        Me.pbxClose.TabStop = False
        '
        'pbAbout
        '
        Me.pbAbout.Image = My.Resources.Resources.about
        Me.pbAbout.Location = New System.Drawing.Point(211, 3)
        Me.pbAbout.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbAbout.Name = "pbAbout"
        Me.pbAbout.Size = New System.Drawing.Size(24, 24)
        Me.pbAbout.TabIndex = 14
        Me.pbAbout.TabStop = False
        '
        'pbVolume
        '
        Me.pbVolume.Image = My.Resources.Resources.audio_volume_low
        Me.pbVolume.Location = New System.Drawing.Point(107, 3)
        Me.pbVolume.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbVolume.Name = "pbVolume"
        Me.pbVolume.Size = New System.Drawing.Size(24, 24)
        Me.pbVolume.TabIndex = 15
        Me.pbVolume.TabStop = False
        '
        'pbHelp
        '
        Me.pbHelp.Image = My.Resources.Resources.Help_Circle_Blue
        Me.pbHelp.Location = New System.Drawing.Point(185, 3)
        Me.pbHelp.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbHelp.Name = "pbHelp"
        Me.pbHelp.Size = New System.Drawing.Size(24, 24)
        Me.pbHelp.TabIndex = 13
        Me.pbHelp.TabStop = False
        '
        'pbAdvanced
        '
        Me.pbAdvanced.Image = My.Resources.Resources.advanced
        Me.pbAdvanced.Location = New System.Drawing.Point(81, 3)
        Me.pbAdvanced.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbAdvanced.Name = "pbAdvanced"
        Me.pbAdvanced.Size = New System.Drawing.Size(24, 24)
        Me.pbAdvanced.TabIndex = 10
        Me.pbAdvanced.TabStop = False
        '
        'pbSignOut
        '
        Me.pbSignOut.Image = My.Resources.Resources.Log_out
        Me.pbSignOut.Location = New System.Drawing.Point(3, 3)
        Me.pbSignOut.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbSignOut.Name = "pbSignOut"
        Me.pbSignOut.Size = New System.Drawing.Size(24, 24)
        Me.pbSignOut.TabIndex = 11
        Me.pbSignOut.TabStop = False
        '
        'pbRefresh
        '
        Me.pbRefresh.Image = My.Resources.Resources.refresh
        Me.pbRefresh.Location = New System.Drawing.Point(29, 3)
        Me.pbRefresh.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbRefresh.Name = "pbRefresh"
        Me.pbRefresh.Size = New System.Drawing.Size(24, 24)
        Me.pbRefresh.TabIndex = 12
        Me.pbRefresh.TabStop = False
        '
        'pbAnswer
        '
        Me.pbAnswer.Image = My.Resources.Resources.Answer
        Me.pbAnswer.Location = New System.Drawing.Point(133, 3)
        Me.pbAnswer.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbAnswer.Name = "pbAnswer"
        Me.pbAnswer.Size = New System.Drawing.Size(24, 24)
        Me.pbAnswer.TabIndex = 15
        Me.pbAnswer.TabStop = False
        '
        'pbHangup
        '
        Me.pbHangup.Image = My.Resources.Resources.Hangup
        Me.pbHangup.Location = New System.Drawing.Point(159, 3)
        Me.pbHangup.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbHangup.Name = "pbHangup"
        Me.pbHangup.Size = New System.Drawing.Size(24, 24)
        Me.pbHangup.TabIndex = 15
        Me.pbHangup.TabStop = False
        '
        'mnuAdvanced
        '
        Me.mnuAdvanced.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignEnterToolStripMenuItem1, Me.SnapshotToolStripMenuItem1, Me.ToolStripSeparator8, Me.DebugToolStripMenuItem1})
        Me.mnuAdvanced.Name = "mnuAdvanced"
        Me.mnuAdvanced.Size = New System.Drawing.Size(153, 98)
        '
        'DesignEnterToolStripMenuItem1
        '
        Me.DesignEnterToolStripMenuItem1.Name = "DesignEnterToolStripMenuItem1"
        Me.DesignEnterToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.DesignEnterToolStripMenuItem1.Text = "Design - Enter"
        '
        'SnapshotToolStripMenuItem1
        '
        Me.SnapshotToolStripMenuItem1.Name = "SnapshotToolStripMenuItem1"
        Me.SnapshotToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.SnapshotToolStripMenuItem1.Text = "Snapshot"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(149, 6)
        '
        'DebugToolStripMenuItem1
        '
        Me.DebugToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox1, Me.ToolStripSeparator13, Me.ShowVoIPStatsToolStripMenuItem, Me.ShowServerCommunicationToolStripMenuItem, Me.ShowVoIPDebugToolStripMenuItem, Me.ToolStripSeparator9, Me.JSCommandToolStripMenuItem, Me.JavascriptDebugEnterToolStripMenuItem, Me.EventLoopDebugEnabledToolStripMenuItem, Me.ReportAnErrorToolStripMenuItem, Me.ToolStripSeparator10, Me.RestartDataOutToolStripMenuItem, Me.RestartDataInToolStripMenuItem, Me.MuteOperatorToolStripMenuItem, Me.MuteCallerCalledPartyToolStripMenuItem, Me.LocalJitterBufferEnabledToolStripMenuItem})
        Me.DebugToolStripMenuItem1.Name = "DebugToolStripMenuItem1"
        Me.DebugToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.DebugToolStripMenuItem1.Text = "Debug"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(120, 23)
        Me.ToolStripTextBox1.Text = "Only use as directed"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(225, 6)
        '
        'ShowVoIPStatsToolStripMenuItem
        '
        Me.ShowVoIPStatsToolStripMenuItem.Name = "ShowVoIPStatsToolStripMenuItem"
        Me.ShowVoIPStatsToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowVoIPStatsToolStripMenuItem.Text = "Show VoIP Stats"
        '
        'ShowServerCommunicationToolStripMenuItem
        '
        Me.ShowServerCommunicationToolStripMenuItem.Name = "ShowServerCommunicationToolStripMenuItem"
        Me.ShowServerCommunicationToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowServerCommunicationToolStripMenuItem.Text = "Show Server Communication"
        '
        'ShowVoIPDebugToolStripMenuItem
        '
        Me.ShowVoIPDebugToolStripMenuItem.Name = "ShowVoIPDebugToolStripMenuItem"
        Me.ShowVoIPDebugToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowVoIPDebugToolStripMenuItem.Text = "Show VoIP Debug"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(225, 6)
        '
        'JSCommandToolStripMenuItem
        '
        Me.JSCommandToolStripMenuItem.Name = "JSCommandToolStripMenuItem"
        Me.JSCommandToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.JSCommandToolStripMenuItem.Text = "JS Execute"
        '
        'JavascriptDebugEnterToolStripMenuItem
        '
        Me.JavascriptDebugEnterToolStripMenuItem.Name = "JavascriptDebugEnterToolStripMenuItem"
        Me.JavascriptDebugEnterToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.JavascriptDebugEnterToolStripMenuItem.Text = "Show Javascript Debug"
        '
        'EventLoopDebugEnabledToolStripMenuItem
        '
        Me.EventLoopDebugEnabledToolStripMenuItem.Name = "EventLoopDebugEnabledToolStripMenuItem"
        Me.EventLoopDebugEnabledToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.EventLoopDebugEnabledToolStripMenuItem.Text = "Detailed event logs - Enabled"
        '
        'ReportAnErrorToolStripMenuItem
        '
        Me.ReportAnErrorToolStripMenuItem.Name = "ReportAnErrorToolStripMenuItem"
        Me.ReportAnErrorToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ReportAnErrorToolStripMenuItem.Text = "Report an error"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(225, 6)
        '
        'RestartDataOutToolStripMenuItem
        '
        Me.RestartDataOutToolStripMenuItem.Name = "RestartDataOutToolStripMenuItem"
        Me.RestartDataOutToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RestartDataOutToolStripMenuItem.Text = "Restart Data out"
        '
        'RestartDataInToolStripMenuItem
        '
        Me.RestartDataInToolStripMenuItem.Name = "RestartDataInToolStripMenuItem"
        Me.RestartDataInToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RestartDataInToolStripMenuItem.Text = "Restart Data in"
        '
        'MuteOperatorToolStripMenuItem
        '
        Me.MuteOperatorToolStripMenuItem.Name = "MuteOperatorToolStripMenuItem"
        Me.MuteOperatorToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.MuteOperatorToolStripMenuItem.Text = "Mute Operator"
        '
        'MuteCallerCalledPartyToolStripMenuItem
        '
        Me.MuteCallerCalledPartyToolStripMenuItem.Name = "MuteCallerCalledPartyToolStripMenuItem"
        Me.MuteCallerCalledPartyToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.MuteCallerCalledPartyToolStripMenuItem.Text = "Mute Caller/Called Party"
        '
        'LocalJitterBufferEnabledToolStripMenuItem
        '
        Me.LocalJitterBufferEnabledToolStripMenuItem.Name = "LocalJitterBufferEnabledToolStripMenuItem"
        Me.LocalJitterBufferEnabledToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.LocalJitterBufferEnabledToolStripMenuItem.Text = "Local Jitter Buffer - Enabled"
        '
        'mnuRefreshStages
        '
        Me.mnuRefreshStages.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh1, Me.mnuRefresh2, Me.mnuRefresh3})
        Me.mnuRefreshStages.Name = "mnuRefreshStages"
        Me.mnuRefreshStages.Size = New System.Drawing.Size(161, 70)
        '
        'mnuRefresh1
        '
        Me.mnuRefresh1.Image = My.Resources.Resources.refresh
        Me.mnuRefresh1.Name = "mnuRefresh1"
        Me.mnuRefresh1.Size = New System.Drawing.Size(160, 22)
        Me.mnuRefresh1.Text = "Refresh - Level 1"
        '
        'mnuRefresh2
        '
        Me.mnuRefresh2.Image = My.Resources.Resources.refresh2
        Me.mnuRefresh2.Name = "mnuRefresh2"
        Me.mnuRefresh2.Size = New System.Drawing.Size(160, 22)
        Me.mnuRefresh2.Text = "Refresh - Level 2"
        '
        'mnuRefresh3
        '
        Me.mnuRefresh3.Image = My.Resources.Resources.refresh3
        Me.mnuRefresh3.Name = "mnuRefresh3"
        Me.mnuRefresh3.Size = New System.Drawing.Size(160, 22)
        Me.mnuRefresh3.Text = "Refresh - Level 3"
        '
        'pbEmergencyMode
        '
        Me.pbEmergencyMode.Image = My.Resources.Resources.life_buoy_icon_1
        Me.pbEmergencyMode.Location = New System.Drawing.Point(55, 3)
        Me.pbEmergencyMode.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.pbEmergencyMode.Name = "pbEmergencyMode"
        Me.pbEmergencyMode.Size = New System.Drawing.Size(24, 24)
        Me.pbEmergencyMode.TabIndex = 14
        Me.pbEmergencyMode.TabStop = False
        '
        'timHoverToOpen
        '
        Me.timHoverToOpen.Interval = 2000
        '
        'widgetex_connection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.pbSignOut)
        Me.Controls.Add(Me.pbEmergencyMode)
        Me.Controls.Add(Me.pbRefresh)
        Me.Controls.Add(Me.pbAbout)
        Me.Controls.Add(Me.pbHangup)
        Me.Controls.Add(Me.pbxClose)
        Me.Controls.Add(Me.pbVolume)
        Me.Controls.Add(Me.pbHelp)
        Me.Controls.Add(Me.pbAnswer)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.pbAdvanced)
        Me.Controls.Add(Me.picScreenshot)
        Me.Controls.Add(Me.lblHeartbeat)
        Me.Controls.Add(Me.btnEndSession)
        Me.Name = "widgetex_connection"
        Me.Size = New System.Drawing.Size(904, 33)
        CType(Me.lblHeartbeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picScreenshot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAbout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAdvanced, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSignOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbRefresh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAnswer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHangup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuAdvanced.ResumeLayout(False)
        Me.mnuRefreshStages.ResumeLayout(False)
        CType(Me.pbEmergencyMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
