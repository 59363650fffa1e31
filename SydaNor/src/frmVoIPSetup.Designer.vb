<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoIPSetup
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.new()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents chkCN As System.Windows.Forms.CheckBox
    Public WithEvents chkAAGC As System.Windows.Forms.CheckBox
    Public WithEvents chkEC As System.Windows.Forms.CheckBox
    Public WithEvents chkNC As System.Windows.Forms.CheckBox
    Public WithEvents chkAGC As System.Windows.Forms.CheckBox
    Public WithEvents frmSettings As System.Windows.Forms.GroupBox
    Public WithEvents cmbSpeaker As System.Windows.Forms.ComboBox
    Public WithEvents cmbMic As System.Windows.Forms.ComboBox
    Public WithEvents cmbRing As System.Windows.Forms.ComboBox
    Public WithEvents lblRing As System.Windows.Forms.Label
    Public WithEvents lblSpeaker As System.Windows.Forms.Label
    Public WithEvents lblMic As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.frmSettings = New System.Windows.Forms.GroupBox()
        Me.chkDereverb = New System.Windows.Forms.CheckBox()
        Me.chkCN = New System.Windows.Forms.CheckBox()
        Me.chkAAGC = New System.Windows.Forms.CheckBox()
        Me.chkEC = New System.Windows.Forms.CheckBox()
        Me.chkNC = New System.Windows.Forms.CheckBox()
        Me.chkAGC = New System.Windows.Forms.CheckBox()
        Me.cmbSpeaker = New System.Windows.Forms.ComboBox()
        Me.cmbMic = New System.Windows.Forms.ComboBox()
        Me.cmbRing = New System.Windows.Forms.ComboBox()
        Me.lblRing = New System.Windows.Forms.Label()
        Me.lblSpeaker = New System.Windows.Forms.Label()
        Me.lblMic = New System.Windows.Forms.Label()
        Me.btnDebug = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnSpeex = New System.Windows.Forms.Button()
        Me.gbVolume = New System.Windows.Forms.GroupBox()
        Me.lblRingerValue = New System.Windows.Forms.Label()
        Me.lblSpeakerValue = New System.Windows.Forms.Label()
        Me.lblMicValue = New System.Windows.Forms.Label()
        Me.lblSameAsSpeaker = New System.Windows.Forms.Label()
        Me.tbMasterVolume = New System.Windows.Forms.TrackBar()
        Me.tbRingerVolume = New System.Windows.Forms.TrackBar()
        Me.tbSpeakerVolume = New System.Windows.Forms.TrackBar()
        Me.tbMicVolume = New System.Windows.Forms.TrackBar()
        Me.tbMic = New System.Windows.Forms.TrackBar()
        Me.lblMasterVolume = New System.Windows.Forms.Label()
        Me.lblRingerVolume = New System.Windows.Forms.Label()
        Me.lblSpeakerVolume = New System.Windows.Forms.Label()
        Me.lblMicVolume = New System.Windows.Forms.Label()
        Me.frmSettings.SuspendLayout()
        Me.gbVolume.SuspendLayout()
        CType(Me.tbMasterVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRingerVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSpeakerVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMicVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(96, 212)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(16, 212)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "Save"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'frmSettings
        '
        Me.frmSettings.BackColor = System.Drawing.SystemColors.Control
        Me.frmSettings.Controls.Add(Me.chkDereverb)
        Me.frmSettings.Controls.Add(Me.chkCN)
        Me.frmSettings.Controls.Add(Me.chkAAGC)
        Me.frmSettings.Controls.Add(Me.chkEC)
        Me.frmSettings.Controls.Add(Me.chkNC)
        Me.frmSettings.Controls.Add(Me.chkAGC)
        Me.frmSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSettings.Location = New System.Drawing.Point(274, 8)
        Me.frmSettings.Name = "frmSettings"
        Me.frmSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSettings.Size = New System.Drawing.Size(241, 144)
        Me.frmSettings.TabIndex = 6
        Me.frmSettings.TabStop = False
        Me.frmSettings.Text = "Filters"
        '
        'chkDereverb
        '
        Me.chkDereverb.BackColor = System.Drawing.SystemColors.Control
        Me.chkDereverb.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDereverb.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDereverb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDereverb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDereverb.Location = New System.Drawing.Point(8, 114)
        Me.chkDereverb.Name = "chkDereverb"
        Me.chkDereverb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDereverb.Size = New System.Drawing.Size(217, 19)
        Me.chkDereverb.TabIndex = 12
        Me.chkDereverb.Text = "Dereverb"
        Me.chkDereverb.UseVisualStyleBackColor = False
        '
        'chkCN
        '
        Me.chkCN.BackColor = System.Drawing.SystemColors.Control
        Me.chkCN.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCN.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCN.Location = New System.Drawing.Point(8, 95)
        Me.chkCN.Name = "chkCN"
        Me.chkCN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCN.Size = New System.Drawing.Size(217, 19)
        Me.chkCN.TabIndex = 11
        Me.chkCN.Text = "Comfort Noise"
        Me.chkCN.UseVisualStyleBackColor = False
        '
        'chkAAGC
        '
        Me.chkAAGC.BackColor = System.Drawing.SystemColors.Control
        Me.chkAAGC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAAGC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAAGC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAAGC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAAGC.Location = New System.Drawing.Point(8, 76)
        Me.chkAAGC.Name = "chkAAGC"
        Me.chkAAGC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAAGC.Size = New System.Drawing.Size(217, 19)
        Me.chkAAGC.TabIndex = 10
        Me.chkAAGC.Text = "Analog Auto Gain Control"
        Me.chkAAGC.UseVisualStyleBackColor = False
        '
        'chkEC
        '
        Me.chkEC.BackColor = System.Drawing.SystemColors.Control
        Me.chkEC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEC.Location = New System.Drawing.Point(8, 57)
        Me.chkEC.Name = "chkEC"
        Me.chkEC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEC.Size = New System.Drawing.Size(217, 19)
        Me.chkEC.TabIndex = 9
        Me.chkEC.Text = "Echo Cancelation"
        Me.chkEC.UseVisualStyleBackColor = False
        '
        'chkNC
        '
        Me.chkNC.BackColor = System.Drawing.SystemColors.Control
        Me.chkNC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNC.Location = New System.Drawing.Point(8, 38)
        Me.chkNC.Name = "chkNC"
        Me.chkNC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNC.Size = New System.Drawing.Size(217, 19)
        Me.chkNC.TabIndex = 8
        Me.chkNC.Text = "Noise Cancelation"
        Me.chkNC.UseVisualStyleBackColor = False
        '
        'chkAGC
        '
        Me.chkAGC.BackColor = System.Drawing.SystemColors.Control
        Me.chkAGC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAGC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAGC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAGC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAGC.Location = New System.Drawing.Point(8, 19)
        Me.chkAGC.Name = "chkAGC"
        Me.chkAGC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAGC.Size = New System.Drawing.Size(217, 19)
        Me.chkAGC.TabIndex = 7
        Me.chkAGC.Text = "Auto Gain Control"
        Me.chkAGC.UseVisualStyleBackColor = False
        '
        'cmbSpeaker
        '
        Me.cmbSpeaker.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSpeaker.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSpeaker.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSpeaker.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSpeaker.Location = New System.Drawing.Point(64, 32)
        Me.cmbSpeaker.Name = "cmbSpeaker"
        Me.cmbSpeaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSpeaker.Size = New System.Drawing.Size(193, 22)
        Me.cmbSpeaker.TabIndex = 3
        '
        'cmbMic
        '
        Me.cmbMic.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMic.Location = New System.Drawing.Point(64, 8)
        Me.cmbMic.Name = "cmbMic"
        Me.cmbMic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMic.Size = New System.Drawing.Size(193, 22)
        Me.cmbMic.TabIndex = 1
        '
        'cmbRing
        '
        Me.cmbRing.BackColor = System.Drawing.SystemColors.Window
        Me.cmbRing.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbRing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbRing.Location = New System.Drawing.Point(64, 56)
        Me.cmbRing.Name = "cmbRing"
        Me.cmbRing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbRing.Size = New System.Drawing.Size(193, 22)
        Me.cmbRing.TabIndex = 0
        '
        'lblRing
        '
        Me.lblRing.BackColor = System.Drawing.SystemColors.Control
        Me.lblRing.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRing.Location = New System.Drawing.Point(8, 58)
        Me.lblRing.Name = "lblRing"
        Me.lblRing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRing.Size = New System.Drawing.Size(49, 17)
        Me.lblRing.TabIndex = 5
        Me.lblRing.Text = "Ringer:"
        Me.lblRing.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSpeaker
        '
        Me.lblSpeaker.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeaker.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeaker.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeaker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeaker.Location = New System.Drawing.Point(8, 34)
        Me.lblSpeaker.Name = "lblSpeaker"
        Me.lblSpeaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeaker.Size = New System.Drawing.Size(49, 17)
        Me.lblSpeaker.TabIndex = 4
        Me.lblSpeaker.Text = "Speaker:"
        Me.lblSpeaker.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMic
        '
        Me.lblMic.BackColor = System.Drawing.SystemColors.Control
        Me.lblMic.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMic.Location = New System.Drawing.Point(31, 10)
        Me.lblMic.Name = "lblMic"
        Me.lblMic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMic.Size = New System.Drawing.Size(26, 17)
        Me.lblMic.TabIndex = 2
        Me.lblMic.Text = "Mic:"
        Me.lblMic.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnDebug
        '
        Me.btnDebug.FlatAppearance.BorderSize = 0
        Me.btnDebug.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDebug.ForeColor = System.Drawing.SystemColors.Control
        Me.btnDebug.Location = New System.Drawing.Point(11, 8)
        Me.btnDebug.Name = "btnDebug"
        Me.btnDebug.Size = New System.Drawing.Size(14, 23)
        Me.btnDebug.TabIndex = 14
        Me.btnDebug.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(274, 158)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.Size = New System.Drawing.Size(241, 79)
        Me.txtOutput.TabIndex = 15
        '
        'btnSpeex
        '
        Me.btnSpeex.BackColor = System.Drawing.SystemColors.Control
        Me.btnSpeex.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSpeex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpeex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSpeex.Location = New System.Drawing.Point(182, 212)
        Me.btnSpeex.Name = "btnSpeex"
        Me.btnSpeex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSpeex.Size = New System.Drawing.Size(75, 25)
        Me.btnSpeex.TabIndex = 12
        Me.btnSpeex.Text = "Speex"
        Me.btnSpeex.UseVisualStyleBackColor = False
        '
        'gbVolume
        '
        Me.gbVolume.Controls.Add(Me.lblRingerValue)
        Me.gbVolume.Controls.Add(Me.lblSpeakerValue)
        Me.gbVolume.Controls.Add(Me.lblMicValue)
        Me.gbVolume.Controls.Add(Me.lblSameAsSpeaker)
        Me.gbVolume.Controls.Add(Me.tbMasterVolume)
        Me.gbVolume.Controls.Add(Me.tbRingerVolume)
        Me.gbVolume.Controls.Add(Me.tbSpeakerVolume)
        Me.gbVolume.Controls.Add(Me.tbMicVolume)
        Me.gbVolume.Controls.Add(Me.tbMic)
        Me.gbVolume.Controls.Add(Me.lblMasterVolume)
        Me.gbVolume.Controls.Add(Me.lblRingerVolume)
        Me.gbVolume.Controls.Add(Me.lblSpeakerVolume)
        Me.gbVolume.Controls.Add(Me.lblMicVolume)
        Me.gbVolume.Location = New System.Drawing.Point(16, 86)
        Me.gbVolume.Name = "gbVolume"
        Me.gbVolume.Size = New System.Drawing.Size(252, 120)
        Me.gbVolume.TabIndex = 16
        Me.gbVolume.TabStop = False
        Me.gbVolume.Text = "Volume"
        '
        'lblRingerValue
        '
        Me.lblRingerValue.AutoSize = True
        Me.lblRingerValue.Location = New System.Drawing.Point(233, 74)
        Me.lblRingerValue.Name = "lblRingerValue"
        Me.lblRingerValue.Size = New System.Drawing.Size(19, 14)
        Me.lblRingerValue.TabIndex = 14
        Me.lblRingerValue.Text = "00"
        '
        'lblSpeakerValue
        '
        Me.lblSpeakerValue.AutoSize = True
        Me.lblSpeakerValue.Location = New System.Drawing.Point(233, 48)
        Me.lblSpeakerValue.Name = "lblSpeakerValue"
        Me.lblSpeakerValue.Size = New System.Drawing.Size(19, 14)
        Me.lblSpeakerValue.TabIndex = 13
        Me.lblSpeakerValue.Text = "00"
        '
        'lblMicValue
        '
        Me.lblMicValue.AutoSize = True
        Me.lblMicValue.Location = New System.Drawing.Point(233, 22)
        Me.lblMicValue.Name = "lblMicValue"
        Me.lblMicValue.Size = New System.Drawing.Size(19, 14)
        Me.lblMicValue.TabIndex = 12
        Me.lblMicValue.Text = "00"
        '
        'lblSameAsSpeaker
        '
        Me.lblSameAsSpeaker.AutoSize = True
        Me.lblSameAsSpeaker.Location = New System.Drawing.Point(89, 72)
        Me.lblSameAsSpeaker.Name = "lblSameAsSpeaker"
        Me.lblSameAsSpeaker.Size = New System.Drawing.Size(68, 14)
        Me.lblSameAsSpeaker.TabIndex = 2
        Me.lblSameAsSpeaker.Text = "use Speaker"
        '
        'tbMasterVolume
        '
        Me.tbMasterVolume.AutoSize = False
        Me.tbMasterVolume.Location = New System.Drawing.Point(63, 96)
        Me.tbMasterVolume.Maximum = 100
        Me.tbMasterVolume.Name = "tbMasterVolume"
        Me.tbMasterVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbMasterVolume.TabIndex = 1
        Me.tbMasterVolume.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbMasterVolume.Visible = False
        '
        'tbRingerVolume
        '
        Me.tbRingerVolume.AutoSize = False
        Me.tbRingerVolume.Location = New System.Drawing.Point(63, 72)
        Me.tbRingerVolume.Maximum = 100
        Me.tbRingerVolume.Name = "tbRingerVolume"
        Me.tbRingerVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbRingerVolume.TabIndex = 1
        Me.tbRingerVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tbSpeakerVolume
        '
        Me.tbSpeakerVolume.AutoSize = False
        Me.tbSpeakerVolume.Location = New System.Drawing.Point(63, 46)
        Me.tbSpeakerVolume.Maximum = 100
        Me.tbSpeakerVolume.Name = "tbSpeakerVolume"
        Me.tbSpeakerVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbSpeakerVolume.TabIndex = 1
        Me.tbSpeakerVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tbMicVolume
        '
        Me.tbMicVolume.AutoSize = False
        Me.tbMicVolume.Location = New System.Drawing.Point(63, 20)
        Me.tbMicVolume.Maximum = 100
        Me.tbMicVolume.Name = "tbMicVolume"
        Me.tbMicVolume.Size = New System.Drawing.Size(171, 22)
        Me.tbMicVolume.TabIndex = 1
        Me.tbMicVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'tbMic
        '
        Me.tbMic.AutoSize = False
        Me.tbMic.Location = New System.Drawing.Point(64, 20)
        Me.tbMic.Maximum = 100
        Me.tbMic.Name = "tbMic"
        Me.tbMic.Size = New System.Drawing.Size(171, 22)
        Me.tbMic.TabIndex = 1
        Me.tbMic.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblMasterVolume
        '
        Me.lblMasterVolume.AutoSize = True
        Me.lblMasterVolume.Location = New System.Drawing.Point(16, 96)
        Me.lblMasterVolume.Name = "lblMasterVolume"
        Me.lblMasterVolume.Size = New System.Drawing.Size(43, 14)
        Me.lblMasterVolume.TabIndex = 0
        Me.lblMasterVolume.Text = "Master:"
        Me.lblMasterVolume.Visible = False
        '
        'lblRingerVolume
        '
        Me.lblRingerVolume.AutoSize = True
        Me.lblRingerVolume.Location = New System.Drawing.Point(16, 72)
        Me.lblRingerVolume.Name = "lblRingerVolume"
        Me.lblRingerVolume.Size = New System.Drawing.Size(41, 14)
        Me.lblRingerVolume.TabIndex = 0
        Me.lblRingerVolume.Text = "Ringer:"
        '
        'lblSpeakerVolume
        '
        Me.lblSpeakerVolume.AutoSize = True
        Me.lblSpeakerVolume.Location = New System.Drawing.Point(7, 46)
        Me.lblSpeakerVolume.Name = "lblSpeakerVolume"
        Me.lblSpeakerVolume.Size = New System.Drawing.Size(50, 14)
        Me.lblSpeakerVolume.TabIndex = 0
        Me.lblSpeakerVolume.Text = "Speaker:"
        '
        'lblMicVolume
        '
        Me.lblMicVolume.AutoSize = True
        Me.lblMicVolume.Location = New System.Drawing.Point(31, 20)
        Me.lblMicVolume.Name = "lblMicVolume"
        Me.lblMicVolume.Size = New System.Drawing.Size(26, 14)
        Me.lblMicVolume.TabIndex = 0
        Me.lblMicVolume.Text = "Mic:"
        '
        'frmVoIPSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(527, 249)
        Me.Controls.Add(Me.gbVolume)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.btnDebug)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.btnSpeex)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frmSettings)
        Me.Controls.Add(Me.cmbSpeaker)
        Me.Controls.Add(Me.cmbMic)
        Me.Controls.Add(Me.cmbRing)
        Me.Controls.Add(Me.lblRing)
        Me.Controls.Add(Me.lblSpeaker)
        Me.Controls.Add(Me.lblMic)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmVoIPSetup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "VoIP Setup"
        Me.frmSettings.ResumeLayout(False)
        Me.gbVolume.ResumeLayout(False)
        Me.gbVolume.PerformLayout()
        CType(Me.tbMasterVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRingerVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSpeakerVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMicVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkDereverb As System.Windows.Forms.CheckBox
    Friend WithEvents btnDebug As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Public WithEvents btnSpeex As System.Windows.Forms.Button
    Friend WithEvents gbVolume As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpeakerVolume As System.Windows.Forms.Label
    Friend WithEvents lblMicVolume As System.Windows.Forms.Label
    Friend WithEvents lblRingerVolume As System.Windows.Forms.Label
    Friend WithEvents tbMic As System.Windows.Forms.TrackBar
    Friend WithEvents tbRingerVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tbSpeakerVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tbMicVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tbMasterVolume As System.Windows.Forms.TrackBar
    Friend WithEvents lblMasterVolume As System.Windows.Forms.Label
    Friend WithEvents lblSameAsSpeaker As System.Windows.Forms.Label
    Friend WithEvents lblRingerValue As System.Windows.Forms.Label
    Friend WithEvents lblSpeakerValue As System.Windows.Forms.Label
    Friend WithEvents lblMicValue As System.Windows.Forms.Label
#End Region
End Class
