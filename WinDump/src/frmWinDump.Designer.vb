<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWinDump
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnStartStop = New System.Windows.Forms.Button()
        Me.btnOutputFile = New System.Windows.Forms.Button()
        Me.pnlPorts = New System.Windows.Forms.Panel()
        Me.txtOtherPorts = New System.Windows.Forms.TextBox()
        Me.chkOther = New System.Windows.Forms.CheckBox()
        Me.chkHttps = New System.Windows.Forms.CheckBox()
        Me.chkHttp = New System.Windows.Forms.CheckBox()
        Me.chkVoIP = New System.Windows.Forms.CheckBox()
        Me.lblPorts = New System.Windows.Forms.Label()
        Me.lblNetworks = New System.Windows.Forms.Label()
        Me.clbNetworks = New System.Windows.Forms.CheckedListBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.lblOutputFile = New System.Windows.Forms.Label()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.timSwitchFiles = New System.Windows.Forms.Timer(Me.components)
        Me.txtOpID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblEventLogTime = New System.Windows.Forms.Label()
        Me.DateTimePickerFrom = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerTo = New System.Windows.Forms.DateTimePicker()
        Me.lblEventLogTimeFrom = New System.Windows.Forms.Label()
        Me.lblEventLogTimeTo = New System.Windows.Forms.Label()
        Me.pnlPorts.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(356, 381)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnStartStop
        '
        Me.btnStartStop.Location = New System.Drawing.Point(275, 381)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStartStop.TabIndex = 3
        Me.btnStartStop.Text = "Start"
        Me.btnStartStop.UseVisualStyleBackColor = True
        '
        'btnOutputFile
        '
        Me.btnOutputFile.Enabled = False
        Me.btnOutputFile.Location = New System.Drawing.Point(403, 417)
        Me.btnOutputFile.Name = "btnOutputFile"
        Me.btnOutputFile.Size = New System.Drawing.Size(28, 23)
        Me.btnOutputFile.TabIndex = 1
        Me.btnOutputFile.Text = "..."
        Me.btnOutputFile.UseVisualStyleBackColor = True
        Me.btnOutputFile.Visible = False
        '
        'pnlPorts
        '
        Me.pnlPorts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPorts.Controls.Add(Me.txtOtherPorts)
        Me.pnlPorts.Controls.Add(Me.chkOther)
        Me.pnlPorts.Controls.Add(Me.chkHttps)
        Me.pnlPorts.Controls.Add(Me.chkHttp)
        Me.pnlPorts.Controls.Add(Me.chkVoIP)
        Me.pnlPorts.Location = New System.Drawing.Point(79, 96)
        Me.pnlPorts.Name = "pnlPorts"
        Me.pnlPorts.Size = New System.Drawing.Size(352, 88)
        Me.pnlPorts.TabIndex = 5
        '
        'txtOtherPorts
        '
        Me.txtOtherPorts.Location = New System.Drawing.Point(161, 10)
        Me.txtOtherPorts.Multiline = True
        Me.txtOtherPorts.Name = "txtOtherPorts"
        Me.txtOtherPorts.Size = New System.Drawing.Size(179, 65)
        Me.txtOtherPorts.TabIndex = 7
        '
        'chkOther
        '
        Me.chkOther.AutoSize = True
        Me.chkOther.Location = New System.Drawing.Point(100, 12)
        Me.chkOther.Name = "chkOther"
        Me.chkOther.Size = New System.Drawing.Size(55, 17)
        Me.chkOther.TabIndex = 6
        Me.chkOther.Text = "Other:"
        Me.chkOther.UseVisualStyleBackColor = True
        '
        'chkHttps
        '
        Me.chkHttps.AutoSize = True
        Me.chkHttps.Checked = True
        Me.chkHttps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHttps.Location = New System.Drawing.Point(22, 58)
        Me.chkHttps.Name = "chkHttps"
        Me.chkHttps.Size = New System.Drawing.Size(62, 17)
        Me.chkHttps.TabIndex = 5
        Me.chkHttps.Text = "HTTPS"
        Me.chkHttps.UseVisualStyleBackColor = True
        '
        'chkHttp
        '
        Me.chkHttp.AutoSize = True
        Me.chkHttp.Checked = True
        Me.chkHttp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHttp.Location = New System.Drawing.Point(22, 35)
        Me.chkHttp.Name = "chkHttp"
        Me.chkHttp.Size = New System.Drawing.Size(55, 17)
        Me.chkHttp.TabIndex = 4
        Me.chkHttp.Text = "HTTP"
        Me.chkHttp.UseVisualStyleBackColor = True
        '
        'chkVoIP
        '
        Me.chkVoIP.AutoSize = True
        Me.chkVoIP.Checked = True
        Me.chkVoIP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVoIP.Location = New System.Drawing.Point(22, 12)
        Me.chkVoIP.Name = "chkVoIP"
        Me.chkVoIP.Size = New System.Drawing.Size(49, 17)
        Me.chkVoIP.TabIndex = 3
        Me.chkVoIP.Text = "VoIP"
        Me.chkVoIP.UseVisualStyleBackColor = True
        '
        'lblPorts
        '
        Me.lblPorts.AutoSize = True
        Me.lblPorts.Location = New System.Drawing.Point(12, 95)
        Me.lblPorts.Name = "lblPorts"
        Me.lblPorts.Size = New System.Drawing.Size(34, 13)
        Me.lblPorts.TabIndex = 6
        Me.lblPorts.Text = "Ports:"
        '
        'lblNetworks
        '
        Me.lblNetworks.AutoSize = True
        Me.lblNetworks.Location = New System.Drawing.Point(12, 190)
        Me.lblNetworks.Name = "lblNetworks"
        Me.lblNetworks.Size = New System.Drawing.Size(55, 13)
        Me.lblNetworks.TabIndex = 7
        Me.lblNetworks.Text = "Networks:"
        '
        'clbNetworks
        '
        Me.clbNetworks.FormattingEnabled = True
        Me.clbNetworks.HorizontalScrollbar = True
        Me.clbNetworks.Location = New System.Drawing.Point(79, 190)
        Me.clbNetworks.Name = "clbNetworks"
        Me.clbNetworks.Size = New System.Drawing.Size(352, 64)
        Me.clbNetworks.TabIndex = 8
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 255)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(45, 13)
        Me.lblProgress.TabIndex = 9
        Me.lblProgress.Text = "Progess"
        '
        'txtProgress
        '
        Me.txtProgress.Location = New System.Drawing.Point(79, 255)
        Me.txtProgress.Multiline = True
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProgress.Size = New System.Drawing.Size(352, 70)
        Me.txtProgress.TabIndex = 10
        Me.txtProgress.TabStop = False
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Enabled = False
        Me.txtOutputFile.Location = New System.Drawing.Point(79, 419)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(318, 20)
        Me.txtOutputFile.TabIndex = 0
        Me.txtOutputFile.Visible = False
        '
        'lblOutputFile
        '
        Me.lblOutputFile.AutoSize = True
        Me.lblOutputFile.Enabled = False
        Me.lblOutputFile.Location = New System.Drawing.Point(12, 422)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(61, 13)
        Me.lblOutputFile.TabIndex = 2
        Me.lblOutputFile.Text = "Output File:"
        Me.lblOutputFile.Visible = False
        '
        'btnReport
        '
        Me.btnReport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnReport.Location = New System.Drawing.Point(77, 381)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(75, 23)
        Me.btnReport.TabIndex = 11
        Me.btnReport.Text = "Report"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(79, 7)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(341, 20)
        Me.txtTime.TabIndex = 12
        Me.txtTime.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Time:"
        '
        'timSwitchFiles
        '
        Me.timSwitchFiles.Interval = 1000
        '
        'txtOpID
        '
        Me.txtOpID.Location = New System.Drawing.Point(79, 36)
        Me.txtOpID.Name = "txtOpID"
        Me.txtOpID.Size = New System.Drawing.Size(122, 20)
        Me.txtOpID.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Operator ID:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(308, 36)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(122, 20)
        Me.txtPassword.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(207, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Pin/Password:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(79, 331)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(352, 42)
        Me.txtNotes.TabIndex = 15
        Me.txtNotes.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 334)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Notes"
        '
        'lblEventLogTime
        '
        Me.lblEventLogTime.AutoSize = True
        Me.lblEventLogTime.Location = New System.Drawing.Point(13, 67)
        Me.lblEventLogTime.Name = "lblEventLogTime"
        Me.lblEventLogTime.Size = New System.Drawing.Size(56, 13)
        Me.lblEventLogTime.TabIndex = 16
        Me.lblEventLogTime.Text = "EventLog:"
        '
        'DateTimePickerFrom
        '
        Me.DateTimePickerFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerFrom.Location = New System.Drawing.Point(113, 67)
        Me.DateTimePickerFrom.Name = "DateTimePickerFrom"
        Me.DateTimePickerFrom.Size = New System.Drawing.Size(141, 20)
        Me.DateTimePickerFrom.TabIndex = 17
        '
        'DateTimePickerTo
        '
        Me.DateTimePickerTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerTo.Location = New System.Drawing.Point(289, 67)
        Me.DateTimePickerTo.Name = "DateTimePickerTo"
        Me.DateTimePickerTo.Size = New System.Drawing.Size(141, 20)
        Me.DateTimePickerTo.TabIndex = 17
        '
        'lblEventLogTimeFrom
        '
        Me.lblEventLogTimeFrom.AutoSize = True
        Me.lblEventLogTimeFrom.Location = New System.Drawing.Point(74, 67)
        Me.lblEventLogTimeFrom.Name = "lblEventLogTimeFrom"
        Me.lblEventLogTimeFrom.Size = New System.Drawing.Size(32, 13)
        Me.lblEventLogTimeFrom.TabIndex = 16
        Me.lblEventLogTimeFrom.Text = "Start:"
        '
        'lblEventLogTimeTo
        '
        Me.lblEventLogTimeTo.AutoSize = True
        Me.lblEventLogTimeTo.Location = New System.Drawing.Point(260, 67)
        Me.lblEventLogTimeTo.Name = "lblEventLogTimeTo"
        Me.lblEventLogTimeTo.Size = New System.Drawing.Size(29, 13)
        Me.lblEventLogTimeTo.TabIndex = 16
        Me.lblEventLogTimeTo.Text = "End:"
        '
        'frmWinDump
        '
        Me.AcceptButton = Me.btnStartStop
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 414)
        Me.Controls.Add(Me.DateTimePickerTo)
        Me.Controls.Add(Me.DateTimePickerFrom)
        Me.Controls.Add(Me.lblEventLogTimeTo)
        Me.Controls.Add(Me.lblEventLogTimeFrom)
        Me.Controls.Add(Me.lblEventLogTime)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtOpID)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.txtProgress)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.clbNetworks)
        Me.Controls.Add(Me.lblNetworks)
        Me.Controls.Add(Me.lblPorts)
        Me.Controls.Add(Me.pnlPorts)
        Me.Controls.Add(Me.btnOutputFile)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.lblOutputFile)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.btnClose)
        Me.MaximizeBox = False
        Me.Name = "frmWinDump"
        Me.Text = "WinDump"
        Me.pnlPorts.ResumeLayout(False)
        Me.pnlPorts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnClose As Button
    Friend WithEvents btnStartStop As Button
    Friend WithEvents btnOutputFile As Button
    Friend WithEvents pnlPorts As Panel
    Friend WithEvents txtOtherPorts As TextBox
    Friend WithEvents chkOther As CheckBox
    Friend WithEvents chkHttps As CheckBox
    Friend WithEvents chkHttp As CheckBox
    Friend WithEvents chkVoIP As CheckBox
    Friend WithEvents lblPorts As Label
    Friend WithEvents lblNetworks As Label
    Friend WithEvents clbNetworks As CheckedListBox
    Friend WithEvents lblProgress As Label
    Friend WithEvents txtProgress As TextBox
    Friend WithEvents txtOutputFile As TextBox
    Friend WithEvents lblOutputFile As Label
    Friend WithEvents btnReport As Button
    Friend WithEvents txtTime As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents timSwitchFiles As Timer
    Friend WithEvents txtOpID As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtNotes As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents lblEventLogTime As Label
    Friend WithEvents DateTimePickerFrom As DateTimePicker
    Friend WithEvents DateTimePickerTo As DateTimePicker
    Friend WithEvents lblEventLogTimeFrom As Label
    Friend WithEvents lblEventLogTimeTo As Label
End Class
