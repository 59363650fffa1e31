Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents WebBrowser1 As WebBrowser2
    Friend WithEvents Widgetex_connection1 As widgetex_connection
    Friend WithEvents LoginStuff1 As LoginStuff
    Friend WithEvents VoIPHelper1 As VoIPHelper

    Friend WithEvents pnlVolume As System.Windows.Forms.Panel
    Friend WithEvents tbRingerVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tbSpeakerVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tbMicVolume As System.Windows.Forms.TrackBar
    Friend WithEvents lblRingerVolume As System.Windows.Forms.Label
    Friend WithEvents lblSpeakerVolume As System.Windows.Forms.Label
    Friend WithEvents lblMicVolume As System.Windows.Forms.Label
    Friend WithEvents pbxVolume As System.Windows.Forms.PictureBox
    Friend WithEvents pbxClose As System.Windows.Forms.PictureBox
    Friend WithEvents timEmergencyMainServerCheck As System.Windows.Forms.Timer
    Friend WithEvents timCC4webConnectionTest As System.Windows.Forms.Timer
    Friend WithEvents timEmergencyWebStatusRefresh As System.Windows.Forms.Timer
    Friend WithEvents timSetIFrameErrorPage As System.Windows.Forms.Timer
    Friend WithEvents timCheckDevices As System.Windows.Forms.Timer
    Friend WithEvents lblSameAsSpeaker As System.Windows.Forms.Label
    Friend WithEvents lblRingerValue As System.Windows.Forms.Label
    Friend WithEvents lblSpeakerValue As System.Windows.Forms.Label
    Friend WithEvents lblMicValue As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZoom400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom125 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZoomCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
