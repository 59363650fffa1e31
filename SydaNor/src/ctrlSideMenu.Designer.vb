<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSideMenu
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pbRefresh = New System.Windows.Forms.PictureBox()
        Me.pbSignOut = New System.Windows.Forms.PictureBox()
        Me.pbAdvanced = New System.Windows.Forms.PictureBox()
        Me.pbHelp = New System.Windows.Forms.PictureBox()
        Me.pbAbout = New System.Windows.Forms.PictureBox()
        Me.pbVolume = New System.Windows.Forms.PictureBox()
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
        Me.mnuAdvanced = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignEnterToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapshotToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowVoIPDebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowVoIPStatsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.JavascriptDebugEnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventLoopDebugEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LocalJitterBufferEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowServerCommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MuteOperatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuteCallerCalledPartyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestartDataInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestartDataOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportAnErrorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbCloseMenu = New System.Windows.Forms.PictureBox()
        Me.pbAnswer = New System.Windows.Forms.PictureBox()
        Me.pbHangup = New System.Windows.Forms.PictureBox()
        CType(Me.pbRefresh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSignOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAdvanced, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuAdvanced.SuspendLayout()
        CType(Me.pbCloseMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAnswer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHangup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbRefresh
        '
        Me.pbRefresh.Image = My.Resources.Resources.refresh
        Me.pbRefresh.Location = New System.Drawing.Point(3, 3)
        Me.pbRefresh.Name = "pbRefresh"
        Me.pbRefresh.Size = New System.Drawing.Size(24, 24)
        Me.pbRefresh.TabIndex = 0
        Me.pbRefresh.TabStop = False
        '
        'pbSignOut
        '
        Me.pbSignOut.Image = My.Resources.Resources.Log_out
        Me.pbSignOut.Location = New System.Drawing.Point(3, 33)
        Me.pbSignOut.Name = "pbSignOut"
        Me.pbSignOut.Size = New System.Drawing.Size(24, 24)
        Me.pbSignOut.TabIndex = 0
        Me.pbSignOut.TabStop = False
        '
        'pbAdvanced
        '
        Me.pbAdvanced.Image = My.Resources.Resources.advanced
        Me.pbAdvanced.Location = New System.Drawing.Point(3, 63)
        Me.pbAdvanced.Name = "pbAdvanced"
        Me.pbAdvanced.Size = New System.Drawing.Size(24, 24)
        Me.pbAdvanced.TabIndex = 0
        Me.pbAdvanced.TabStop = False
        '
        'pbHelp
        '
        Me.pbHelp.Image = My.Resources.Resources.Help_Circle_Blue
        Me.pbHelp.Location = New System.Drawing.Point(3, 93)
        Me.pbHelp.Name = "pbHelp"
        Me.pbHelp.Size = New System.Drawing.Size(24, 24)
        Me.pbHelp.TabIndex = 0
        Me.pbHelp.TabStop = False
        '
        'pbAbout
        '
        Me.pbAbout.Image = My.Resources.Resources.about
        Me.pbAbout.Location = New System.Drawing.Point(3, 123)
        Me.pbAbout.Name = "pbAbout"
        Me.pbAbout.Size = New System.Drawing.Size(24, 24)
        Me.pbAbout.TabIndex = 0
        Me.pbAbout.TabStop = False
        '
        'pbVolume
        '
        Me.pbVolume.Image = My.Resources.Resources.audio_volume_low
        Me.pbVolume.Location = New System.Drawing.Point(3, 153)
        Me.pbVolume.Name = "pbVolume"
        Me.pbVolume.Size = New System.Drawing.Size(24, 24)
        Me.pbVolume.TabIndex = 0
        Me.pbVolume.TabStop = False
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
        Me.QuelchEnterToolStripMenuItem.Text = "Mute Caller/Called party"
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
        'mnuAdvanced
        '
        Me.mnuAdvanced.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignEnterToolStripMenuItem1, Me.SnapshotToolStripMenuItem1, Me.ToolStripSeparator1, Me.DebugToolStripMenuItem1})
        Me.mnuAdvanced.Name = "mnuAdvanced"
        Me.mnuAdvanced.Size = New System.Drawing.Size(149, 76)
        '
        'DesignEnterToolStripMenuItem1
        '
        Me.DesignEnterToolStripMenuItem1.Name = "DesignEnterToolStripMenuItem1"
        Me.DesignEnterToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.DesignEnterToolStripMenuItem1.Text = "Design - Enter"
        '
        'SnapshotToolStripMenuItem1
        '
        Me.SnapshotToolStripMenuItem1.Name = "SnapshotToolStripMenuItem1"
        Me.SnapshotToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.SnapshotToolStripMenuItem1.Text = "Snapshot"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'DebugToolStripMenuItem1
        '
        Me.DebugToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowVoIPDebugToolStripMenuItem, Me.ShowVoIPStatsToolStripMenuItem, Me.ToolStripSeparator3, Me.JavascriptDebugEnterToolStripMenuItem, Me.EventLoopDebugEnabledToolStripMenuItem, Me.LocalJitterBufferEnabledToolStripMenuItem, Me.ShowServerCommunicationToolStripMenuItem, Me.ToolStripSeparator8, Me.MuteOperatorToolStripMenuItem, Me.MuteCallerCalledPartyToolStripMenuItem, Me.ToolStripSeparator9, Me.RestartDataInToolStripMenuItem, Me.RestartDataOutToolStripMenuItem, Me.ToolStripSeparator10, Me.ReportAnErrorToolStripMenuItem})
        Me.DebugToolStripMenuItem1.Name = "DebugToolStripMenuItem1"
        Me.DebugToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.DebugToolStripMenuItem1.Text = "Debug"
        '
        'ShowVoIPDebugToolStripMenuItem
        '
        Me.ShowVoIPDebugToolStripMenuItem.Name = "ShowVoIPDebugToolStripMenuItem"
        Me.ShowVoIPDebugToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowVoIPDebugToolStripMenuItem.Text = "Show VoIP Debug"
        '
        'ShowVoIPStatsToolStripMenuItem
        '
        Me.ShowVoIPStatsToolStripMenuItem.Name = "ShowVoIPStatsToolStripMenuItem"
        Me.ShowVoIPStatsToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowVoIPStatsToolStripMenuItem.Text = "Show VoIP Stats"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(225, 6)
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
        Me.EventLoopDebugEnabledToolStripMenuItem.Text = "Detailed Eventlog - Enabled"
        '
        'LocalJitterBufferEnabledToolStripMenuItem
        '
        Me.LocalJitterBufferEnabledToolStripMenuItem.Name = "LocalJitterBufferEnabledToolStripMenuItem"
        Me.LocalJitterBufferEnabledToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.LocalJitterBufferEnabledToolStripMenuItem.Text = "Local Jitter Buffer - Enabled"
        '
        'ShowServerCommunicationToolStripMenuItem
        '
        Me.ShowServerCommunicationToolStripMenuItem.Name = "ShowServerCommunicationToolStripMenuItem"
        Me.ShowServerCommunicationToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ShowServerCommunicationToolStripMenuItem.Text = "Show Server Communication"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(225, 6)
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
        Me.MuteCallerCalledPartyToolStripMenuItem.Text = "Mute Caller/Called party"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(225, 6)
        '
        'RestartDataInToolStripMenuItem
        '
        Me.RestartDataInToolStripMenuItem.Name = "RestartDataInToolStripMenuItem"
        Me.RestartDataInToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RestartDataInToolStripMenuItem.Text = "Restart Data in"
        '
        'RestartDataOutToolStripMenuItem
        '
        Me.RestartDataOutToolStripMenuItem.Name = "RestartDataOutToolStripMenuItem"
        Me.RestartDataOutToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RestartDataOutToolStripMenuItem.Text = "Restart Data out"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(225, 6)
        '
        'ReportAnErrorToolStripMenuItem
        '
        Me.ReportAnErrorToolStripMenuItem.Name = "ReportAnErrorToolStripMenuItem"
        Me.ReportAnErrorToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ReportAnErrorToolStripMenuItem.Text = "Report an error"
        '
        'pbCloseMenu
        '
        Me.pbCloseMenu.Image = My.Resources.Resources.close
        Me.pbCloseMenu.Location = New System.Drawing.Point(3, 243)
        Me.pbCloseMenu.Name = "pbCloseMenu"
        Me.pbCloseMenu.Size = New System.Drawing.Size(24, 24)
        Me.pbCloseMenu.TabIndex = 0
        Me.pbCloseMenu.TabStop = False
        '
        'pbAnswer
        '
        Me.pbAnswer.Image = My.Resources.Resources.Answer
        Me.pbAnswer.Location = New System.Drawing.Point(3, 183)
        Me.pbAnswer.Name = "pbAnswer"
        Me.pbAnswer.Size = New System.Drawing.Size(24, 24)
        Me.pbAnswer.TabIndex = 0
        Me.pbAnswer.TabStop = False
        '
        'pbHangup
        '
        Me.pbHangup.Image = My.Resources.Resources.Hangup
        Me.pbHangup.Location = New System.Drawing.Point(3, 213)
        Me.pbHangup.Name = "pbHangup"
        Me.pbHangup.Size = New System.Drawing.Size(24, 24)
        Me.pbHangup.TabIndex = 0
        Me.pbHangup.TabStop = False
        '
        'ctrlSideMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbAbout)
        Me.Controls.Add(Me.pbHelp)
        Me.Controls.Add(Me.pbAdvanced)
        Me.Controls.Add(Me.pbVolume)
        Me.Controls.Add(Me.pbAnswer)
        Me.Controls.Add(Me.pbHangup)
        Me.Controls.Add(Me.pbSignOut)
        Me.Controls.Add(Me.pbRefresh)
        Me.Controls.Add(Me.pbCloseMenu)
        Me.Name = "ctrlSideMenu"
        Me.Size = New System.Drawing.Size(32, 323)
        CType(Me.pbRefresh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSignOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAdvanced, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAbout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuAdvanced.ResumeLayout(False)
        CType(Me.pbCloseMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAnswer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHangup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbRefresh As System.Windows.Forms.PictureBox
    Friend WithEvents pbSignOut As System.Windows.Forms.PictureBox
    Friend WithEvents pbAdvanced As System.Windows.Forms.PictureBox
    Friend WithEvents pbHelp As System.Windows.Forms.PictureBox
    Friend WithEvents pbAbout As System.Windows.Forms.PictureBox
    Friend WithEvents pbVolume As System.Windows.Forms.PictureBox
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoIPDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoIPStatsEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalJitterBufferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MuteEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuelchEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRestartJSPollingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestartJSButtonPollingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEndCallLocalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdvanced As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignEnterToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapshotToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowVoIPDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowVoIPStatsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JavascriptDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventLoopDebugEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalJitterBufferEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowServerCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuteOperatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuteCallerCalledPartyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartDataInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartDataOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pbCloseMenu As System.Windows.Forms.PictureBox
    Friend WithEvents ReportAnErrorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbAnswer As System.Windows.Forms.PictureBox
    Friend WithEvents pbHangup As System.Windows.Forms.PictureBox

End Class
