Partial Class widgetex_connection
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnEndSession As System.Windows.Forms.Button
    Friend WithEvents lblHeartbeat As System.Windows.Forms.PictureBox
    Friend WithEvents timHeatbeat As System.Windows.Forms.Timer
    Friend WithEvents picScreenshot As System.Windows.Forms.PictureBox
    Friend WithEvents timSlowDispatcher As System.Windows.Forms.Timer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SessionEndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalJitterBufferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoIPDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoIPStatsEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuteEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuelchEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timerSendStats As System.Windows.Forms.Timer
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents HelpToolStripMenuHelpItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ServerCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestartJSPollingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestartJSButtonPollingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEndCallLocalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbAbout As System.Windows.Forms.PictureBox
    Friend WithEvents pbVolume As System.Windows.Forms.PictureBox
    Friend WithEvents pbHelp As System.Windows.Forms.PictureBox
    Friend WithEvents pbAdvanced As System.Windows.Forms.PictureBox

End Class
