Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZoom400 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom125 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZoomCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoipSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSoftRefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDesignModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddWidgetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSizePositionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseContingencyNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEndSessionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSnapshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaDebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirefoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirefoxToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExploreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EdigeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SafariToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChromeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioLoopbackOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioLoopbackNetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioLoopbackPortaudioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaTest1MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaTest2MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaDtmf1SecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaDtmf2SecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DaldaviaDtmf3SecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnumerateAudioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVoipDebugOnOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVoipStatsOnOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerCommunicationDisabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.timPresence = New System.Windows.Forms.Timer(Me.components)
        Me.pnlVolume = New System.Windows.Forms.Panel()
        Me.lblRingerValue = New System.Windows.Forms.Label()
        Me.lblSpeakerValue = New System.Windows.Forms.Label()
        Me.lblMicValue = New System.Windows.Forms.Label()
        Me.lblSameAsSpeaker = New System.Windows.Forms.Label()
        Me.pbxClose = New System.Windows.Forms.PictureBox()
        Me.pbxVolume = New System.Windows.Forms.PictureBox()
        Me.tbRingerVolume = New System.Windows.Forms.TrackBar()
        Me.tbSpeakerVolume = New System.Windows.Forms.TrackBar()
        Me.tbMicVolume = New System.Windows.Forms.TrackBar()
        Me.lblRingerVolume = New System.Windows.Forms.Label()
        Me.lblSpeakerVolume = New System.Windows.Forms.Label()
        Me.lblMicVolume = New System.Windows.Forms.Label()
        Me.timEmergencyMainServerCheck = New System.Windows.Forms.Timer(Me.components)
        Me.timCC4webConnectionTest = New System.Windows.Forms.Timer(Me.components)
        Me.timEmergencyWebStatusRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.timSetIFrameErrorPage = New System.Windows.Forms.Timer(Me.components)
        Me.timCheckDevices = New System.Windows.Forms.Timer(Me.components)
        Me.VoIPHelper1 = New SydaNor.VoIPHelper()
        Me.Widgetex_connection1 = New SydaNor.widgetex_connection()
        Me.LoginStuff1 = New SydaNor.LoginStuff()
        Me.WebBrowser1 = New SydaNor.WebBrowser2()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlVolume.SuspendLayout()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRingerVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSpeakerVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMicVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyToolStripMenuItem, Me.mnuPasteToolStripMenuItem, Me.ToolStripSeparator3, Me.ZoomToolStripMenuItem, Me.mnuPreferencesToolStripMenuItem, Me.ControlPanelToolStripMenuItem, Me.VoipSetupToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuSoftRefreshToolStripMenuItem, Me.mnuDesignModeToolStripMenuItem, Me.mnuAddWidgetToolStripMenuItem, Me.mnuSaveSizePositionToolStripMenuItem, Me.UseContingencyNumberToolStripMenuItem, Me.mnuEndSessionToolStripMenuItem, Me.ToolStripSeparator5, Me.mnuAboutToolStripMenuItem, Me.mnuSnapshotToolStripMenuItem, Me.DaldaviaDebugToolStripMenuItem, Me.DebugInfoToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(212, 374)
        '
        'mnuCopyToolStripMenuItem
        '
        Me.mnuCopyToolStripMenuItem.Name = "mnuCopyToolStripMenuItem"
        Me.mnuCopyToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuCopyToolStripMenuItem.Text = "Copy"
        '
        'mnuPasteToolStripMenuItem
        '
        Me.mnuPasteToolStripMenuItem.Name = "mnuPasteToolStripMenuItem"
        Me.mnuPasteToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuPasteToolStripMenuItem.Text = "Paste"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(208, 6)
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomIn, Me.mnuZoomOut, Me.ToolStripSeparator7, Me.mnuZoom400, Me.mnuZoom200, Me.mnuZoom150, Me.mnuZoom125, Me.mnuZoom100, Me.mnuZoom75, Me.mnuZoom50, Me.ToolStripSeparator8, Me.mnuZoomCustom})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoomIn.Text = "Zoom In    Ctrl +"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoomOut.Text = "Zoom Out   Ctrl -"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(162, 6)
        '
        'mnuZoom400
        '
        Me.mnuZoom400.Name = "mnuZoom400"
        Me.mnuZoom400.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom400.Text = "400%"
        '
        'mnuZoom200
        '
        Me.mnuZoom200.Name = "mnuZoom200"
        Me.mnuZoom200.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom200.Text = "200%"
        '
        'mnuZoom150
        '
        Me.mnuZoom150.Name = "mnuZoom150"
        Me.mnuZoom150.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom150.Text = "150%"
        '
        'mnuZoom125
        '
        Me.mnuZoom125.Name = "mnuZoom125"
        Me.mnuZoom125.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom125.Text = "125%"
        '
        'mnuZoom100
        '
        Me.mnuZoom100.Name = "mnuZoom100"
        Me.mnuZoom100.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom100.Text = "100%"
        '
        'mnuZoom75
        '
        Me.mnuZoom75.Name = "mnuZoom75"
        Me.mnuZoom75.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom75.Text = "75%"
        '
        'mnuZoom50
        '
        Me.mnuZoom50.Name = "mnuZoom50"
        Me.mnuZoom50.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoom50.Text = "50%"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(162, 6)
        '
        'mnuZoomCustom
        '
        Me.mnuZoomCustom.Name = "mnuZoomCustom"
        Me.mnuZoomCustom.Size = New System.Drawing.Size(165, 22)
        Me.mnuZoomCustom.Text = "Custom"
        '
        'mnuPreferencesToolStripMenuItem
        '
        Me.mnuPreferencesToolStripMenuItem.Name = "mnuPreferencesToolStripMenuItem"
        Me.mnuPreferencesToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuPreferencesToolStripMenuItem.Text = "Preferences"
        '
        'ControlPanelToolStripMenuItem
        '
        Me.ControlPanelToolStripMenuItem.Name = "ControlPanelToolStripMenuItem"
        Me.ControlPanelToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.ControlPanelToolStripMenuItem.Text = "Audio Control Panel"
        '
        'VoipSetupToolStripMenuItem
        '
        Me.VoipSetupToolStripMenuItem.Name = "VoipSetupToolStripMenuItem"
        Me.VoipSetupToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.VoipSetupToolStripMenuItem.Text = "Voip Setup"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(208, 6)
        '
        'mnuSoftRefreshToolStripMenuItem
        '
        Me.mnuSoftRefreshToolStripMenuItem.Name = "mnuSoftRefreshToolStripMenuItem"
        Me.mnuSoftRefreshToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuSoftRefreshToolStripMenuItem.Text = "Refresh"
        '
        'mnuDesignModeToolStripMenuItem
        '
        Me.mnuDesignModeToolStripMenuItem.Name = "mnuDesignModeToolStripMenuItem"
        Me.mnuDesignModeToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuDesignModeToolStripMenuItem.Text = "Design - Enter"
        Me.mnuDesignModeToolStripMenuItem.Visible = False
        '
        'mnuAddWidgetToolStripMenuItem
        '
        Me.mnuAddWidgetToolStripMenuItem.Name = "mnuAddWidgetToolStripMenuItem"
        Me.mnuAddWidgetToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuAddWidgetToolStripMenuItem.Text = "Add Widget"
        '
        'mnuSaveSizePositionToolStripMenuItem
        '
        Me.mnuSaveSizePositionToolStripMenuItem.Name = "mnuSaveSizePositionToolStripMenuItem"
        Me.mnuSaveSizePositionToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuSaveSizePositionToolStripMenuItem.Text = "Save Size and Position"
        Me.mnuSaveSizePositionToolStripMenuItem.Visible = False
        '
        'UseContingencyNumberToolStripMenuItem
        '
        Me.UseContingencyNumberToolStripMenuItem.Name = "UseContingencyNumberToolStripMenuItem"
        Me.UseContingencyNumberToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.UseContingencyNumberToolStripMenuItem.Text = "Use Contingency Number"
        '
        'mnuEndSessionToolStripMenuItem
        '
        Me.mnuEndSessionToolStripMenuItem.Name = "mnuEndSessionToolStripMenuItem"
        Me.mnuEndSessionToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuEndSessionToolStripMenuItem.Text = "Sign Out"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(208, 6)
        '
        'mnuAboutToolStripMenuItem
        '
        Me.mnuAboutToolStripMenuItem.Name = "mnuAboutToolStripMenuItem"
        Me.mnuAboutToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuAboutToolStripMenuItem.Text = "About"
        '
        'mnuSnapshotToolStripMenuItem
        '
        Me.mnuSnapshotToolStripMenuItem.Name = "mnuSnapshotToolStripMenuItem"
        Me.mnuSnapshotToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.mnuSnapshotToolStripMenuItem.Text = "Snapshot"
        '
        'DaldaviaDebugToolStripMenuItem
        '
        Me.DaldaviaDebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FirefoxToolStripMenuItem, Me.AudioLoopbackOffToolStripMenuItem, Me.AudioLoopbackNetToolStripMenuItem, Me.AudioLoopbackPortaudioToolStripMenuItem, Me.DaldaviaTest1MenuItem, Me.DaldaviaTest2MenuItem, Me.DaldaviaDtmf1SecToolStripMenuItem, Me.DaldaviaDtmf2SecToolStripMenuItem, Me.DaldaviaDtmf3SecToolStripMenuItem, Me.mnuEnumerateAudioToolStripMenuItem})
        Me.DaldaviaDebugToolStripMenuItem.Name = "DaldaviaDebugToolStripMenuItem"
        Me.DaldaviaDebugToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.DaldaviaDebugToolStripMenuItem.Text = "Daldavia Debug"
        '
        'FirefoxToolStripMenuItem
        '
        Me.FirefoxToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperaToolStripMenuItem, Me.FirefoxToolStripMenuItem1, Me.ExploreToolStripMenuItem, Me.EdigeToolStripMenuItem, Me.SafariToolStripMenuItem, Me.ChromeToolStripMenuItem, Me.DefaultToolStripMenuItem})
        Me.FirefoxToolStripMenuItem.Name = "FirefoxToolStripMenuItem"
        Me.FirefoxToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.FirefoxToolStripMenuItem.Text = "Browswer"
        '
        'OperaToolStripMenuItem
        '
        Me.OperaToolStripMenuItem.Name = "OperaToolStripMenuItem"
        Me.OperaToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.OperaToolStripMenuItem.Text = "Opera"
        '
        'FirefoxToolStripMenuItem1
        '
        Me.FirefoxToolStripMenuItem1.Name = "FirefoxToolStripMenuItem1"
        Me.FirefoxToolStripMenuItem1.Size = New System.Drawing.Size(117, 22)
        Me.FirefoxToolStripMenuItem1.Text = "Firefox"
        '
        'ExploreToolStripMenuItem
        '
        Me.ExploreToolStripMenuItem.Name = "ExploreToolStripMenuItem"
        Me.ExploreToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ExploreToolStripMenuItem.Text = "Explore"
        '
        'EdigeToolStripMenuItem
        '
        Me.EdigeToolStripMenuItem.Name = "EdigeToolStripMenuItem"
        Me.EdigeToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.EdigeToolStripMenuItem.Text = "Edge"
        '
        'SafariToolStripMenuItem
        '
        Me.SafariToolStripMenuItem.Name = "SafariToolStripMenuItem"
        Me.SafariToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.SafariToolStripMenuItem.Text = "Safari"
        '
        'ChromeToolStripMenuItem
        '
        Me.ChromeToolStripMenuItem.Name = "ChromeToolStripMenuItem"
        Me.ChromeToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ChromeToolStripMenuItem.Text = "Chrome"
        '
        'DefaultToolStripMenuItem
        '
        Me.DefaultToolStripMenuItem.Name = "DefaultToolStripMenuItem"
        Me.DefaultToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.DefaultToolStripMenuItem.Text = "Default"
        '
        'AudioLoopbackOffToolStripMenuItem
        '
        Me.AudioLoopbackOffToolStripMenuItem.Name = "AudioLoopbackOffToolStripMenuItem"
        Me.AudioLoopbackOffToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.AudioLoopbackOffToolStripMenuItem.Text = "Audio Loopback off *"
        '
        'AudioLoopbackNetToolStripMenuItem
        '
        Me.AudioLoopbackNetToolStripMenuItem.Name = "AudioLoopbackNetToolStripMenuItem"
        Me.AudioLoopbackNetToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.AudioLoopbackNetToolStripMenuItem.Text = "Audio Loopback net"
        '
        'AudioLoopbackPortaudioToolStripMenuItem
        '
        Me.AudioLoopbackPortaudioToolStripMenuItem.Name = "AudioLoopbackPortaudioToolStripMenuItem"
        Me.AudioLoopbackPortaudioToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.AudioLoopbackPortaudioToolStripMenuItem.Text = "Audio Loopback portaudio"
        '
        'DaldaviaTest1MenuItem
        '
        Me.DaldaviaTest1MenuItem.Name = "DaldaviaTest1MenuItem"
        Me.DaldaviaTest1MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DaldaviaTest1MenuItem.Text = "test1"
        '
        'DaldaviaTest2MenuItem
        '
        Me.DaldaviaTest2MenuItem.Name = "DaldaviaTest2MenuItem"
        Me.DaldaviaTest2MenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DaldaviaTest2MenuItem.Text = "test2"
        '
        'DaldaviaDtmf1SecToolStripMenuItem
        '
        Me.DaldaviaDtmf1SecToolStripMenuItem.Name = "DaldaviaDtmf1SecToolStripMenuItem"
        Me.DaldaviaDtmf1SecToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DaldaviaDtmf1SecToolStripMenuItem.Text = "dtmf 1 sec"
        '
        'DaldaviaDtmf2SecToolStripMenuItem
        '
        Me.DaldaviaDtmf2SecToolStripMenuItem.Name = "DaldaviaDtmf2SecToolStripMenuItem"
        Me.DaldaviaDtmf2SecToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DaldaviaDtmf2SecToolStripMenuItem.Text = "dtmf 2 sec"
        '
        'DaldaviaDtmf3SecToolStripMenuItem
        '
        Me.DaldaviaDtmf3SecToolStripMenuItem.Name = "DaldaviaDtmf3SecToolStripMenuItem"
        Me.DaldaviaDtmf3SecToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.DaldaviaDtmf3SecToolStripMenuItem.Text = "dtmf 3 sec"
        '
        'mnuEnumerateAudioToolStripMenuItem
        '
        Me.mnuEnumerateAudioToolStripMenuItem.Name = "mnuEnumerateAudioToolStripMenuItem"
        Me.mnuEnumerateAudioToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.mnuEnumerateAudioToolStripMenuItem.Text = "Enumerate Audio"
        '
        'DebugInfoToolStripMenuItem
        '
        Me.DebugInfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVoipDebugOnOffToolStripMenuItem, Me.mnuVoipStatsOnOffToolStripMenuItem, Me.ServerCommunicationDisabledToolStripMenuItem})
        Me.DebugInfoToolStripMenuItem.Name = "DebugInfoToolStripMenuItem"
        Me.DebugInfoToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.DebugInfoToolStripMenuItem.Text = "Debug Info"
        '
        'mnuVoipDebugOnOffToolStripMenuItem
        '
        Me.mnuVoipDebugOnOffToolStripMenuItem.Name = "mnuVoipDebugOnOffToolStripMenuItem"
        Me.mnuVoipDebugOnOffToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.mnuVoipDebugOnOffToolStripMenuItem.Text = "Show Voip Debug"
        '
        'mnuVoipStatsOnOffToolStripMenuItem
        '
        Me.mnuVoipStatsOnOffToolStripMenuItem.Name = "mnuVoipStatsOnOffToolStripMenuItem"
        Me.mnuVoipStatsOnOffToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.mnuVoipStatsOnOffToolStripMenuItem.Text = "Show Voip Stats"
        '
        'ServerCommunicationDisabledToolStripMenuItem
        '
        Me.ServerCommunicationDisabledToolStripMenuItem.Name = "ServerCommunicationDisabledToolStripMenuItem"
        Me.ServerCommunicationDisabledToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ServerCommunicationDisabledToolStripMenuItem.Text = "Show Server Communication"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "SydaNor"
        '
        'timPresence
        '
        Me.timPresence.Interval = 1000
        '
        'pnlVolume
        '
        Me.pnlVolume.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlVolume.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlVolume.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlVolume.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVolume.Controls.Add(Me.lblRingerValue)
        Me.pnlVolume.Controls.Add(Me.lblSpeakerValue)
        Me.pnlVolume.Controls.Add(Me.lblMicValue)
        Me.pnlVolume.Controls.Add(Me.lblSameAsSpeaker)
        Me.pnlVolume.Controls.Add(Me.pbxClose)
        Me.pnlVolume.Controls.Add(Me.pbxVolume)
        Me.pnlVolume.Controls.Add(Me.tbRingerVolume)
        Me.pnlVolume.Controls.Add(Me.tbSpeakerVolume)
        Me.pnlVolume.Controls.Add(Me.tbMicVolume)
        Me.pnlVolume.Controls.Add(Me.lblRingerVolume)
        Me.pnlVolume.Controls.Add(Me.lblSpeakerVolume)
        Me.pnlVolume.Controls.Add(Me.lblMicVolume)
        Me.pnlVolume.Location = New System.Drawing.Point(575, 25)
        Me.pnlVolume.Name = "pnlVolume"
        Me.pnlVolume.Size = New System.Drawing.Size(nMaxVolumeWidth, 91)
        Me.pnlVolume.TabIndex = 4
        Me.pnlVolume.Visible = False
        '
        'lblRingerValue
        '
        Me.lblRingerValue.AutoSize = True
        Me.lblRingerValue.Location = New System.Drawing.Point(228, 62)
        Me.lblRingerValue.Name = "lblRingerValue"
        Me.lblRingerValue.Size = New System.Drawing.Size(19, 13)
        Me.lblRingerValue.TabIndex = 11
        Me.lblRingerValue.Text = "00"
        '
        'lblSpeakerValue
        '
        Me.lblSpeakerValue.AutoSize = True
        Me.lblSpeakerValue.Location = New System.Drawing.Point(228, 36)
        Me.lblSpeakerValue.Name = "lblSpeakerValue"
        Me.lblSpeakerValue.Size = New System.Drawing.Size(19, 13)
        Me.lblSpeakerValue.TabIndex = 11
        Me.lblSpeakerValue.Text = "00"
        '
        'lblMicValue
        '
        Me.lblMicValue.AutoSize = True
        Me.lblMicValue.Location = New System.Drawing.Point(228, 10)
        Me.lblMicValue.Name = "lblMicValue"
        Me.lblMicValue.Size = New System.Drawing.Size(19, 13)
        Me.lblMicValue.TabIndex = 11
        Me.lblMicValue.Text = "00"
        '
        'lblSameAsSpeaker
        '
        Me.lblSameAsSpeaker.AutoSize = True
        Me.lblSameAsSpeaker.Location = New System.Drawing.Point(116, 62)
        Me.lblSameAsSpeaker.Name = "lblSameAsSpeaker"
        Me.lblSameAsSpeaker.Size = New System.Drawing.Size(67, 13)
        Me.lblSameAsSpeaker.TabIndex = 10
        Me.lblSameAsSpeaker.Text = "use Speaker"
        Me.lblSameAsSpeaker.Visible = False
        '
        'pbxClose
        '
        Me.pbxClose.Image = My.Resources.Resources.close
        Me.pbxClose.InitialImage = My.Resources.Resources.close
        Me.pbxClose.Location = New System.Drawing.Point(253, 3)
        Me.pbxClose.Name = "pbxClose"
        Me.pbxClose.Size = New System.Drawing.Size(24, 24)
        Me.pbxClose.TabIndex = 9
        Me.pbxClose.TabStop = False
        '
        'pbxVolume
        '
        Me.pbxVolume.Image = My.Resources.Resources.audio_volume_low
        Me.pbxVolume.InitialImage = My.Resources.Resources.audio_volume_low
        Me.pbxVolume.Location = New System.Drawing.Point(0, 0)
        Me.pbxVolume.Name = "pbxVolume"
        Me.pbxVolume.Size = New System.Drawing.Size(24, 24)
        Me.pbxVolume.TabIndex = 8
        Me.pbxVolume.TabStop = False
        '
        'tbRingerVolume
        '
        Me.tbRingerVolume.AutoSize = False
        Me.tbRingerVolume.Location = New System.Drawing.Point(61, 59)
        Me.tbRingerVolume.Maximum = 100
        Me.tbRingerVolume.Name = "tbRingerVolume"
        Me.tbRingerVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbRingerVolume.TabIndex = 5
        Me.tbRingerVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tbSpeakerVolume
        '
        Me.tbSpeakerVolume.AutoSize = False
        Me.tbSpeakerVolume.Location = New System.Drawing.Point(61, 33)
        Me.tbSpeakerVolume.Maximum = 100
        Me.tbSpeakerVolume.Name = "tbSpeakerVolume"
        Me.tbSpeakerVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbSpeakerVolume.TabIndex = 6
        Me.tbSpeakerVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tbMicVolume
        '
        Me.tbMicVolume.AutoSize = False
        Me.tbMicVolume.Location = New System.Drawing.Point(61, 7)
        Me.tbMicVolume.Maximum = 100
        Me.tbMicVolume.Name = "tbMicVolume"
        Me.tbMicVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbMicVolume.TabIndex = 7
        Me.tbMicVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblRingerVolume
        '
        Me.lblRingerVolume.AutoSize = True
        Me.lblRingerVolume.Location = New System.Drawing.Point(14, 59)
        Me.lblRingerVolume.Name = "lblRingerVolume"
        Me.lblRingerVolume.Size = New System.Drawing.Size(41, 13)
        Me.lblRingerVolume.TabIndex = 3
        Me.lblRingerVolume.Text = "Ringer:"
        '
        'lblSpeakerVolume
        '
        Me.lblSpeakerVolume.AutoSize = True
        Me.lblSpeakerVolume.Location = New System.Drawing.Point(5, 33)
        Me.lblSpeakerVolume.Name = "lblSpeakerVolume"
        Me.lblSpeakerVolume.Size = New System.Drawing.Size(50, 13)
        Me.lblSpeakerVolume.TabIndex = 2
        Me.lblSpeakerVolume.Text = "Speaker:"
        '
        'lblMicVolume
        '
        Me.lblMicVolume.AutoSize = True
        Me.lblMicVolume.Location = New System.Drawing.Point(29, 7)
        Me.lblMicVolume.Name = "lblMicVolume"
        Me.lblMicVolume.Size = New System.Drawing.Size(27, 13)
        Me.lblMicVolume.TabIndex = 4
        Me.lblMicVolume.Text = "Mic:"
        '
        'timEmergencyMainServerCheck
        '
        Me.timEmergencyMainServerCheck.Interval = 300000
        '
        'timCC4webConnectionTest
        '
        Me.timCC4webConnectionTest.Interval = 300000
        '
        'timEmergencyWebStatusRefresh
        '
        Me.timEmergencyWebStatusRefresh.Interval = 30000
        '
        'timSetIFrameErrorPage
        '
        Me.timSetIFrameErrorPage.Interval = 3000
        '
        'timCheckDevices
        '
        Me.timCheckDevices.Interval = 5000
        '
        'VoIPHelper1
        '
        Me.VoIPHelper1.CallID = ""
        Me.VoIPHelper1.InCall = False
        Me.VoIPHelper1.Location = New System.Drawing.Point(396, 405)
        Me.VoIPHelper1.Name = "VoIPHelper1"
        Me.VoIPHelper1.Size = New System.Drawing.Size(100, 40)
        Me.VoIPHelper1.TabIndex = 3
        Me.VoIPHelper1.Visible = False
        '
        'Widgetex_connection1
        '
        Me.Widgetex_connection1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Widgetex_connection1.CurrentPingTime = New Date(CType(0, Long))
        Me.Widgetex_connection1.LastPingTime = New Date(CType(0, Long))
        Me.Widgetex_connection1.Location = New System.Drawing.Point(197, 0)
        Me.Widgetex_connection1.Name = "Widgetex_connection1"
        Me.Widgetex_connection1.Size = New System.Drawing.Size(422, 29)
        Me.Widgetex_connection1.TabIndex = 1
        '
        'LoginStuff1
        '
        Me.LoginStuff1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LoginStuff1.BackColor = System.Drawing.Color.White
        Me.LoginStuff1.BackgroundImage = CType(resources.GetObject("LoginStuff1.BackgroundImage"), System.Drawing.Image)
        Me.LoginStuff1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LoginStuff1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginStuff1.Location = New System.Drawing.Point(154, 102)
        Me.LoginStuff1.Name = "LoginStuff1"
        Me.LoginStuff1.Size = New System.Drawing.Size(500, 400)
        Me.LoginStuff1.TabIndex = 2
        '
        'WebBrowser1
        '
        Me.WebBrowser1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(928, 479)
        Me.WebBrowser1.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(928, 549)
        Me.Controls.Add(Me.VoIPHelper1)
        Me.Controls.Add(Me.Widgetex_connection1)
        Me.Controls.Add(Me.pnlVolume)
        Me.Controls.Add(Me.LoginStuff1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "SydaNor"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlVolume.ResumeLayout(False)
        Me.pnlVolume.PerformLayout()
        CType(Me.pbxClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRingerVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSpeakerVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMicVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
