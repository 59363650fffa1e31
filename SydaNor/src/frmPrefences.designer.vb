<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrefences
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblAutoAnswerDelay = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAutoAnswerDelay = New System.Windows.Forms.TextBox()
        Me.txtAudioLatency = New System.Windows.Forms.TextBox()
        Me.chkAutoLogin = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtKeysDialSelectedNumber = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtKeysCallAnswerEnd = New System.Windows.Forms.TextBox()
        Me.KeysDialSelectedNumberClear = New System.Windows.Forms.Button()
        Me.KeysDialSelectedNumber = New System.Windows.Forms.Button()
        Me.btnKeysCallAnswerEnd = New System.Windows.Forms.Button()
        Me.btnKeysCallAnswerEndClear = New System.Windows.Forms.Button()
        Me.btnKeysBringToFront = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtKeysBringToFrong = New System.Windows.Forms.TextBox()
        Me.btnKeysBringToFrontClear = New System.Windows.Forms.Button()
        Me.ckbEnableClunck = New System.Windows.Forms.CheckBox()
        Me.txtIdleTimeout = New System.Windows.Forms.TextBox()
        Me.lblIdleTimeout = New System.Windows.Forms.Label()
        Me.txtIncomingAutoAnswerDelay = New System.Windows.Forms.TextBox()
        Me.lblIncomingAutoAnswerDelay = New System.Windows.Forms.Label()
        Me.txtKeysEnquiryCall = New System.Windows.Forms.TextBox()
        Me.btnEnquiryCallClear = New System.Windows.Forms.Button()
        Me.btnKeysEnquiryCallSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtKeysTransfer = New System.Windows.Forms.TextBox()
        Me.btnKeysTransferClear = New System.Windows.Forms.Button()
        Me.btnKeysTransferSet = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(288, 310)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(207, 310)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblAutoAnswerDelay
        '
        Me.lblAutoAnswerDelay.AutoSize = True
        Me.lblAutoAnswerDelay.Location = New System.Drawing.Point(12, 212)
        Me.lblAutoAnswerDelay.Name = "lblAutoAnswerDelay"
        Me.lblAutoAnswerDelay.Size = New System.Drawing.Size(236, 13)
        Me.lblAutoAnswerDelay.TabIndex = 2
        Me.lblAutoAnswerDelay.Text = "Outdialer Auto Answer Delay (s) 0 = off, 1-10 sec"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 258)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(210, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Suggested Audio Latency (use as directed)"
        '
        'txtAutoAnswerDelay
        '
        Me.txtAutoAnswerDelay.Location = New System.Drawing.Point(263, 209)
        Me.txtAutoAnswerDelay.Name = "txtAutoAnswerDelay"
        Me.txtAutoAnswerDelay.Size = New System.Drawing.Size(100, 20)
        Me.txtAutoAnswerDelay.TabIndex = 4
        '
        'txtAudioLatency
        '
        Me.txtAudioLatency.Location = New System.Drawing.Point(263, 256)
        Me.txtAudioLatency.Name = "txtAudioLatency"
        Me.txtAudioLatency.Size = New System.Drawing.Size(100, 20)
        Me.txtAudioLatency.TabIndex = 4
        '
        'chkAutoLogin
        '
        Me.chkAutoLogin.AutoSize = True
        Me.chkAutoLogin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoLogin.Location = New System.Drawing.Point(12, 309)
        Me.chkAutoLogin.Name = "chkAutoLogin"
        Me.chkAutoLogin.Size = New System.Drawing.Size(140, 17)
        Me.chkAutoLogin.TabIndex = 5
        Me.chkAutoLogin.Text = "Auto-connect on startup"
        Me.chkAutoLogin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoLogin.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtKeysTransfer)
        Me.GroupBox1.Controls.Add(Me.btnKeysTransferClear)
        Me.GroupBox1.Controls.Add(Me.btnKeysTransferSet)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtKeysEnquiryCall)
        Me.GroupBox1.Controls.Add(Me.btnEnquiryCallClear)
        Me.GroupBox1.Controls.Add(Me.btnKeysEnquiryCallSet)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtKeysDialSelectedNumber)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtKeysCallAnswerEnd)
        Me.GroupBox1.Controls.Add(Me.KeysDialSelectedNumberClear)
        Me.GroupBox1.Controls.Add(Me.KeysDialSelectedNumber)
        Me.GroupBox1.Controls.Add(Me.btnKeysCallAnswerEnd)
        Me.GroupBox1.Controls.Add(Me.btnKeysCallAnswerEndClear)
        Me.GroupBox1.Controls.Add(Me.btnKeysBringToFront)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtKeysBringToFrong)
        Me.GroupBox1.Controls.Add(Me.btnKeysBringToFrontClear)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(351, 152)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hot Keys"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Bring to front:"
        '
        'txtKeysDialSelectedNumber
        '
        Me.txtKeysDialSelectedNumber.Enabled = False
        Me.txtKeysDialSelectedNumber.Location = New System.Drawing.Point(117, 66)
        Me.txtKeysDialSelectedNumber.Name = "txtKeysDialSelectedNumber"
        Me.txtKeysDialSelectedNumber.Size = New System.Drawing.Size(134, 20)
        Me.txtKeysDialSelectedNumber.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "VoIP call answer/end:"
        '
        'txtKeysCallAnswerEnd
        '
        Me.txtKeysCallAnswerEnd.Enabled = False
        Me.txtKeysCallAnswerEnd.Location = New System.Drawing.Point(117, 40)
        Me.txtKeysCallAnswerEnd.Name = "txtKeysCallAnswerEnd"
        Me.txtKeysCallAnswerEnd.Size = New System.Drawing.Size(134, 20)
        Me.txtKeysCallAnswerEnd.TabIndex = 12
        '
        'KeysDialSelectedNumberClear
        '
        Me.KeysDialSelectedNumberClear.Location = New System.Drawing.Point(304, 65)
        Me.KeysDialSelectedNumberClear.Name = "KeysDialSelectedNumberClear"
        Me.KeysDialSelectedNumberClear.Size = New System.Drawing.Size(39, 23)
        Me.KeysDialSelectedNumberClear.TabIndex = 1
        Me.KeysDialSelectedNumberClear.Text = "Clear"
        Me.KeysDialSelectedNumberClear.UseVisualStyleBackColor = True
        '
        'KeysDialSelectedNumber
        '
        Me.KeysDialSelectedNumber.Location = New System.Drawing.Point(259, 65)
        Me.KeysDialSelectedNumber.Name = "KeysDialSelectedNumber"
        Me.KeysDialSelectedNumber.Size = New System.Drawing.Size(39, 23)
        Me.KeysDialSelectedNumber.TabIndex = 1
        Me.KeysDialSelectedNumber.Text = "Set"
        Me.KeysDialSelectedNumber.UseVisualStyleBackColor = True
        '
        'btnKeysCallAnswerEnd
        '
        Me.btnKeysCallAnswerEnd.Location = New System.Drawing.Point(259, 39)
        Me.btnKeysCallAnswerEnd.Name = "btnKeysCallAnswerEnd"
        Me.btnKeysCallAnswerEnd.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysCallAnswerEnd.TabIndex = 1
        Me.btnKeysCallAnswerEnd.Text = "Set"
        Me.btnKeysCallAnswerEnd.UseVisualStyleBackColor = True
        '
        'btnKeysCallAnswerEndClear
        '
        Me.btnKeysCallAnswerEndClear.Location = New System.Drawing.Point(304, 39)
        Me.btnKeysCallAnswerEndClear.Name = "btnKeysCallAnswerEndClear"
        Me.btnKeysCallAnswerEndClear.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysCallAnswerEndClear.TabIndex = 1
        Me.btnKeysCallAnswerEndClear.Text = "Clear"
        Me.btnKeysCallAnswerEndClear.UseVisualStyleBackColor = True
        '
        'btnKeysBringToFront
        '
        Me.btnKeysBringToFront.Location = New System.Drawing.Point(259, 12)
        Me.btnKeysBringToFront.Name = "btnKeysBringToFront"
        Me.btnKeysBringToFront.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysBringToFront.TabIndex = 1
        Me.btnKeysBringToFront.Text = "Set"
        Me.btnKeysBringToFront.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Dial selected number:"
        '
        'txtKeysBringToFrong
        '
        Me.txtKeysBringToFrong.Enabled = False
        Me.txtKeysBringToFrong.Location = New System.Drawing.Point(117, 14)
        Me.txtKeysBringToFrong.Name = "txtKeysBringToFrong"
        Me.txtKeysBringToFrong.Size = New System.Drawing.Size(134, 20)
        Me.txtKeysBringToFrong.TabIndex = 10
        '
        'btnKeysBringToFrontClear
        '
        Me.btnKeysBringToFrontClear.Location = New System.Drawing.Point(304, 12)
        Me.btnKeysBringToFrontClear.Name = "btnKeysBringToFrontClear"
        Me.btnKeysBringToFrontClear.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysBringToFrontClear.TabIndex = 1
        Me.btnKeysBringToFrontClear.Text = "Clear"
        Me.btnKeysBringToFrontClear.UseVisualStyleBackColor = True
        '
        'ckbEnableClunck
        '
        Me.ckbEnableClunck.AutoSize = True
        Me.ckbEnableClunck.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckbEnableClunck.Location = New System.Drawing.Point(12, 282)
        Me.ckbEnableClunck.Name = "ckbEnableClunck"
        Me.ckbEnableClunck.Size = New System.Drawing.Size(141, 17)
        Me.ckbEnableClunck.TabIndex = 5
        Me.ckbEnableClunck.Text = "Enable end of call Clunk"
        Me.ckbEnableClunck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckbEnableClunck.UseVisualStyleBackColor = True
        '
        'txtIdleTimeout
        '
        Me.txtIdleTimeout.Location = New System.Drawing.Point(263, 186)
        Me.txtIdleTimeout.Name = "txtIdleTimeout"
        Me.txtIdleTimeout.Size = New System.Drawing.Size(100, 20)
        Me.txtIdleTimeout.TabIndex = 4
        '
        'lblIdleTimeout
        '
        Me.lblIdleTimeout.AutoSize = True
        Me.lblIdleTimeout.Location = New System.Drawing.Point(12, 189)
        Me.lblIdleTimeout.Name = "lblIdleTimeout"
        Me.lblIdleTimeout.Size = New System.Drawing.Size(156, 13)
        Me.lblIdleTimeout.TabIndex = 3
        Me.lblIdleTimeout.Text = "Idle timeout (mins) 0 = off, # min"
        '
        'txtIncomingAutoAnswerDelay
        '
        Me.txtIncomingAutoAnswerDelay.Location = New System.Drawing.Point(263, 232)
        Me.txtIncomingAutoAnswerDelay.Name = "txtIncomingAutoAnswerDelay"
        Me.txtIncomingAutoAnswerDelay.Size = New System.Drawing.Size(100, 20)
        Me.txtIncomingAutoAnswerDelay.TabIndex = 4
        '
        'lblIncomingAutoAnswerDelay
        '
        Me.lblIncomingAutoAnswerDelay.AutoSize = True
        Me.lblIncomingAutoAnswerDelay.Location = New System.Drawing.Point(12, 235)
        Me.lblIncomingAutoAnswerDelay.Name = "lblIncomingAutoAnswerDelay"
        Me.lblIncomingAutoAnswerDelay.Size = New System.Drawing.Size(237, 13)
        Me.lblIncomingAutoAnswerDelay.TabIndex = 2
        Me.lblIncomingAutoAnswerDelay.Text = "Incoming Auto Answer Delay (s) 0 = off, 1-10 sec"
        '
        'txtKeysEnquiryCall
        '
        Me.txtKeysEnquiryCall.Enabled = False
        Me.txtKeysEnquiryCall.Location = New System.Drawing.Point(117, 92)
        Me.txtKeysEnquiryCall.Name = "txtKeysEnquiryCall"
        Me.txtKeysEnquiryCall.Size = New System.Drawing.Size(134, 20)
        Me.txtKeysEnquiryCall.TabIndex = 16
        '
        'btnEnquiryCallClear
        '
        Me.btnEnquiryCallClear.Location = New System.Drawing.Point(304, 91)
        Me.btnEnquiryCallClear.Name = "btnEnquiryCallClear"
        Me.btnEnquiryCallClear.Size = New System.Drawing.Size(39, 23)
        Me.btnEnquiryCallClear.TabIndex = 14
        Me.btnEnquiryCallClear.Text = "Clear"
        Me.btnEnquiryCallClear.UseVisualStyleBackColor = True
        '
        'btnKeysEnquiryCallSet
        '
        Me.btnKeysEnquiryCallSet.Location = New System.Drawing.Point(259, 91)
        Me.btnKeysEnquiryCallSet.Name = "btnKeysEnquiryCallSet"
        Me.btnKeysEnquiryCallSet.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysEnquiryCallSet.TabIndex = 13
        Me.btnKeysEnquiryCallSet.Text = "Set"
        Me.btnKeysEnquiryCallSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Enquiry Call:"
        '
        'txtKeysTransfer
        '
        Me.txtKeysTransfer.Enabled = False
        Me.txtKeysTransfer.Location = New System.Drawing.Point(117, 118)
        Me.txtKeysTransfer.Name = "txtKeysTransfer"
        Me.txtKeysTransfer.Size = New System.Drawing.Size(134, 20)
        Me.txtKeysTransfer.TabIndex = 20
        '
        'btnKeysTransferClear
        '
        Me.btnKeysTransferClear.Location = New System.Drawing.Point(304, 117)
        Me.btnKeysTransferClear.Name = "btnKeysTransferClear"
        Me.btnKeysTransferClear.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysTransferClear.TabIndex = 18
        Me.btnKeysTransferClear.Text = "Clear"
        Me.btnKeysTransferClear.UseVisualStyleBackColor = True
        '
        'btnKeysTransferSet
        '
        Me.btnKeysTransferSet.Location = New System.Drawing.Point(259, 117)
        Me.btnKeysTransferSet.Name = "btnKeysTransferSet"
        Me.btnKeysTransferSet.Size = New System.Drawing.Size(39, 23)
        Me.btnKeysTransferSet.TabIndex = 17
        Me.btnKeysTransferSet.Text = "Set"
        Me.btnKeysTransferSet.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Transfer:"
        '
        'frmPrefences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(374, 346)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ckbEnableClunck)
        Me.Controls.Add(Me.chkAutoLogin)
        Me.Controls.Add(Me.lblIdleTimeout)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblIncomingAutoAnswerDelay)
        Me.Controls.Add(Me.lblAutoAnswerDelay)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtIncomingAutoAnswerDelay)
        Me.Controls.Add(Me.txtIdleTimeout)
        Me.Controls.Add(Me.txtAutoAnswerDelay)
        Me.Controls.Add(Me.txtAudioLatency)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrefences"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "SydaNor Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblAutoAnswerDelay As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAutoAnswerDelay As System.Windows.Forms.TextBox
    Friend WithEvents txtAudioLatency As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoLogin As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKeysDialSelectedNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtKeysCallAnswerEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtKeysBringToFrong As System.Windows.Forms.TextBox
    Friend WithEvents KeysDialSelectedNumber As System.Windows.Forms.Button
    Friend WithEvents btnKeysCallAnswerEnd As System.Windows.Forms.Button
    Friend WithEvents btnKeysBringToFront As System.Windows.Forms.Button
    Friend WithEvents btnKeysBringToFrontClear As System.Windows.Forms.Button
    Friend WithEvents btnKeysCallAnswerEndClear As System.Windows.Forms.Button
    Friend WithEvents KeysDialSelectedNumberClear As System.Windows.Forms.Button
    Friend WithEvents ckbEnableClunck As System.Windows.Forms.CheckBox
    Friend WithEvents txtIdleTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblIdleTimeout As System.Windows.Forms.Label
    Friend WithEvents txtIncomingAutoAnswerDelay As System.Windows.Forms.TextBox
    Friend WithEvents lblIncomingAutoAnswerDelay As System.Windows.Forms.Label
    Friend WithEvents txtKeysTransfer As System.Windows.Forms.TextBox
    Friend WithEvents btnKeysTransferClear As System.Windows.Forms.Button
    Friend WithEvents btnKeysTransferSet As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtKeysEnquiryCall As System.Windows.Forms.TextBox
    Friend WithEvents btnEnquiryCallClear As System.Windows.Forms.Button
    Friend WithEvents btnKeysEnquiryCallSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
