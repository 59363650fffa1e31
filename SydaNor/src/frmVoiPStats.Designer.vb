<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoiPStats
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
        Me.txtSpeakerDelay = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMicDelay = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.timStatsUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.txtPackets = New System.Windows.Forms.TextBox()
        Me.lblPacket = New System.Windows.Forms.Label()
        Me.txtJitter = New System.Windows.Forms.TextBox()
        Me.lblJitter = New System.Windows.Forms.Label()
        Me.txtLossPct = New System.Windows.Forms.TextBox()
        Me.lblLossPercent = New System.Windows.Forms.Label()
        Me.txtLossCount = New System.Windows.Forms.TextBox()
        Me.lblLossCount = New System.Windows.Forms.Label()
        Me.txtDropped = New System.Windows.Forms.TextBox()
        Me.lblDropped = New System.Windows.Forms.Label()
        Me.txtDelay = New System.Windows.Forms.TextBox()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.txtOutOfOrder = New System.Windows.Forms.TextBox()
        Me.lblOutOfOrder = New System.Windows.Forms.Label()
        Me.txtRtt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblRPackets = New System.Windows.Forms.Label()
        Me.lblRJitter = New System.Windows.Forms.Label()
        Me.txtRJitter = New System.Windows.Forms.TextBox()
        Me.txtRPackets = New System.Windows.Forms.TextBox()
        Me.txtROutOfOrder = New System.Windows.Forms.TextBox()
        Me.lblRLossCount = New System.Windows.Forms.Label()
        Me.txtRLossCount = New System.Windows.Forms.TextBox()
        Me.lblROutOfOrder = New System.Windows.Forms.Label()
        Me.lblRLossPercent = New System.Windows.Forms.Label()
        Me.txtRLossPct = New System.Windows.Forms.TextBox()
        Me.txtRDropped = New System.Windows.Forms.TextBox()
        Me.lblRDelay = New System.Windows.Forms.Label()
        Me.txtRDelay = New System.Windows.Forms.TextBox()
        Me.lblRDropped = New System.Windows.Forms.Label()
        Me.lblLoop = New System.Windows.Forms.Label()
        Me.lblNetMic = New System.Windows.Forms.Label()
        Me.lblNetSpeaker = New System.Windows.Forms.Label()
        Me.lblPaMic = New System.Windows.Forms.Label()
        Me.lblPaSpeaker = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSpeakerDelay
        '
        Me.txtSpeakerDelay.Location = New System.Drawing.Point(237, 9)
        Me.txtSpeakerDelay.Name = "txtSpeakerDelay"
        Me.txtSpeakerDelay.Size = New System.Drawing.Size(43, 20)
        Me.txtSpeakerDelay.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(154, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Speaker Delay"
        '
        'txtMicDelay
        '
        Me.txtMicDelay.Location = New System.Drawing.Point(95, 9)
        Me.txtMicDelay.Name = "txtMicDelay"
        Me.txtMicDelay.Size = New System.Drawing.Size(43, 20)
        Me.txtMicDelay.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Mic Delay"
        '
        'timStatsUpdate
        '
        Me.timStatsUpdate.Interval = 1000
        '
        'txtPackets
        '
        Me.txtPackets.Location = New System.Drawing.Point(227, 15)
        Me.txtPackets.Name = "txtPackets"
        Me.txtPackets.Size = New System.Drawing.Size(43, 20)
        Me.txtPackets.TabIndex = 12
        '
        'lblPacket
        '
        Me.lblPacket.AutoSize = True
        Me.lblPacket.Location = New System.Drawing.Point(144, 18)
        Me.lblPacket.Name = "lblPacket"
        Me.lblPacket.Size = New System.Drawing.Size(46, 13)
        Me.lblPacket.TabIndex = 11
        Me.lblPacket.Text = "Packets"
        '
        'txtJitter
        '
        Me.txtJitter.Location = New System.Drawing.Point(85, 15)
        Me.txtJitter.Name = "txtJitter"
        Me.txtJitter.Size = New System.Drawing.Size(43, 20)
        Me.txtJitter.TabIndex = 10
        '
        'lblJitter
        '
        Me.lblJitter.AutoSize = True
        Me.lblJitter.Location = New System.Drawing.Point(3, 18)
        Me.lblJitter.Name = "lblJitter"
        Me.lblJitter.Size = New System.Drawing.Size(29, 13)
        Me.lblJitter.TabIndex = 9
        Me.lblJitter.Text = "Jitter"
        '
        'txtLossPct
        '
        Me.txtLossPct.Location = New System.Drawing.Point(227, 41)
        Me.txtLossPct.Name = "txtLossPct"
        Me.txtLossPct.Size = New System.Drawing.Size(43, 20)
        Me.txtLossPct.TabIndex = 16
        '
        'lblLossPercent
        '
        Me.lblLossPercent.AutoSize = True
        Me.lblLossPercent.Location = New System.Drawing.Point(144, 44)
        Me.lblLossPercent.Name = "lblLossPercent"
        Me.lblLossPercent.Size = New System.Drawing.Size(40, 13)
        Me.lblLossPercent.TabIndex = 15
        Me.lblLossPercent.Text = "Loss %"
        '
        'txtLossCount
        '
        Me.txtLossCount.Location = New System.Drawing.Point(85, 41)
        Me.txtLossCount.Name = "txtLossCount"
        Me.txtLossCount.Size = New System.Drawing.Size(43, 20)
        Me.txtLossCount.TabIndex = 14
        '
        'lblLossCount
        '
        Me.lblLossCount.AutoSize = True
        Me.lblLossCount.Location = New System.Drawing.Point(3, 44)
        Me.lblLossCount.Name = "lblLossCount"
        Me.lblLossCount.Size = New System.Drawing.Size(60, 13)
        Me.lblLossCount.TabIndex = 13
        Me.lblLossCount.Text = "Loss Count"
        '
        'txtDropped
        '
        Me.txtDropped.Location = New System.Drawing.Point(227, 67)
        Me.txtDropped.Name = "txtDropped"
        Me.txtDropped.Size = New System.Drawing.Size(43, 20)
        Me.txtDropped.TabIndex = 20
        '
        'lblDropped
        '
        Me.lblDropped.AutoSize = True
        Me.lblDropped.Location = New System.Drawing.Point(144, 70)
        Me.lblDropped.Name = "lblDropped"
        Me.lblDropped.Size = New System.Drawing.Size(48, 13)
        Me.lblDropped.TabIndex = 19
        Me.lblDropped.Text = "Dropped"
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(85, 67)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(43, 20)
        Me.txtDelay.TabIndex = 18
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(2, 70)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(34, 13)
        Me.lblDelay.TabIndex = 17
        Me.lblDelay.Text = "Delay"
        '
        'txtOutOfOrder
        '
        Me.txtOutOfOrder.Location = New System.Drawing.Point(85, 93)
        Me.txtOutOfOrder.Name = "txtOutOfOrder"
        Me.txtOutOfOrder.Size = New System.Drawing.Size(43, 20)
        Me.txtOutOfOrder.TabIndex = 26
        '
        'lblOutOfOrder
        '
        Me.lblOutOfOrder.AutoSize = True
        Me.lblOutOfOrder.Location = New System.Drawing.Point(3, 96)
        Me.lblOutOfOrder.Name = "lblOutOfOrder"
        Me.lblOutOfOrder.Size = New System.Drawing.Size(67, 13)
        Me.lblOutOfOrder.TabIndex = 25
        Me.lblOutOfOrder.Text = "Out Of Order"
        '
        'txtRtt
        '
        Me.txtRtt.Location = New System.Drawing.Point(95, 35)
        Me.txtRtt.Name = "txtRtt"
        Me.txtRtt.Size = New System.Drawing.Size(43, 20)
        Me.txtRtt.TabIndex = 28
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 38)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Ping"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPacket)
        Me.GroupBox1.Controls.Add(Me.lblJitter)
        Me.GroupBox1.Controls.Add(Me.txtJitter)
        Me.GroupBox1.Controls.Add(Me.txtPackets)
        Me.GroupBox1.Controls.Add(Me.txtOutOfOrder)
        Me.GroupBox1.Controls.Add(Me.lblLossCount)
        Me.GroupBox1.Controls.Add(Me.txtLossCount)
        Me.GroupBox1.Controls.Add(Me.lblOutOfOrder)
        Me.GroupBox1.Controls.Add(Me.lblLossPercent)
        Me.GroupBox1.Controls.Add(Me.txtLossPct)
        Me.GroupBox1.Controls.Add(Me.txtDropped)
        Me.GroupBox1.Controls.Add(Me.lblDelay)
        Me.GroupBox1.Controls.Add(Me.txtDelay)
        Me.GroupBox1.Controls.Add(Me.lblDropped)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 61)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 122)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Local (client)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblRPackets)
        Me.GroupBox2.Controls.Add(Me.lblRJitter)
        Me.GroupBox2.Controls.Add(Me.txtRJitter)
        Me.GroupBox2.Controls.Add(Me.txtRPackets)
        Me.GroupBox2.Controls.Add(Me.txtROutOfOrder)
        Me.GroupBox2.Controls.Add(Me.lblRLossCount)
        Me.GroupBox2.Controls.Add(Me.txtRLossCount)
        Me.GroupBox2.Controls.Add(Me.lblROutOfOrder)
        Me.GroupBox2.Controls.Add(Me.lblRLossPercent)
        Me.GroupBox2.Controls.Add(Me.txtRLossPct)
        Me.GroupBox2.Controls.Add(Me.txtRDropped)
        Me.GroupBox2.Controls.Add(Me.lblRDelay)
        Me.GroupBox2.Controls.Add(Me.txtRDelay)
        Me.GroupBox2.Controls.Add(Me.lblRDropped)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 189)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(276, 122)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Remote (server)"
        '
        'lblRPackets
        '
        Me.lblRPackets.AutoSize = True
        Me.lblRPackets.Location = New System.Drawing.Point(144, 18)
        Me.lblRPackets.Name = "lblRPackets"
        Me.lblRPackets.Size = New System.Drawing.Size(46, 13)
        Me.lblRPackets.TabIndex = 11
        Me.lblRPackets.Text = "Packets"
        '
        'lblRJitter
        '
        Me.lblRJitter.AutoSize = True
        Me.lblRJitter.Location = New System.Drawing.Point(3, 18)
        Me.lblRJitter.Name = "lblRJitter"
        Me.lblRJitter.Size = New System.Drawing.Size(29, 13)
        Me.lblRJitter.TabIndex = 9
        Me.lblRJitter.Text = "Jitter"
        '
        'txtRJitter
        '
        Me.txtRJitter.Location = New System.Drawing.Point(85, 15)
        Me.txtRJitter.Name = "txtRJitter"
        Me.txtRJitter.Size = New System.Drawing.Size(43, 20)
        Me.txtRJitter.TabIndex = 10
        '
        'txtRPackets
        '
        Me.txtRPackets.Location = New System.Drawing.Point(227, 15)
        Me.txtRPackets.Name = "txtRPackets"
        Me.txtRPackets.Size = New System.Drawing.Size(43, 20)
        Me.txtRPackets.TabIndex = 12
        '
        'txtROutOfOrder
        '
        Me.txtROutOfOrder.Location = New System.Drawing.Point(85, 93)
        Me.txtROutOfOrder.Name = "txtROutOfOrder"
        Me.txtROutOfOrder.Size = New System.Drawing.Size(43, 20)
        Me.txtROutOfOrder.TabIndex = 26
        '
        'lblRLossCount
        '
        Me.lblRLossCount.AutoSize = True
        Me.lblRLossCount.Location = New System.Drawing.Point(3, 44)
        Me.lblRLossCount.Name = "lblRLossCount"
        Me.lblRLossCount.Size = New System.Drawing.Size(60, 13)
        Me.lblRLossCount.TabIndex = 13
        Me.lblRLossCount.Text = "Loss Count"
        '
        'txtRLossCount
        '
        Me.txtRLossCount.Location = New System.Drawing.Point(85, 41)
        Me.txtRLossCount.Name = "txtRLossCount"
        Me.txtRLossCount.Size = New System.Drawing.Size(43, 20)
        Me.txtRLossCount.TabIndex = 14
        '
        'lblROutOfOrder
        '
        Me.lblROutOfOrder.AutoSize = True
        Me.lblROutOfOrder.Location = New System.Drawing.Point(3, 96)
        Me.lblROutOfOrder.Name = "lblROutOfOrder"
        Me.lblROutOfOrder.Size = New System.Drawing.Size(67, 13)
        Me.lblROutOfOrder.TabIndex = 25
        Me.lblROutOfOrder.Text = "Out Of Order"
        '
        'lblRLossPercent
        '
        Me.lblRLossPercent.AutoSize = True
        Me.lblRLossPercent.Location = New System.Drawing.Point(144, 44)
        Me.lblRLossPercent.Name = "lblRLossPercent"
        Me.lblRLossPercent.Size = New System.Drawing.Size(40, 13)
        Me.lblRLossPercent.TabIndex = 15
        Me.lblRLossPercent.Text = "Loss %"
        '
        'txtRLossPct
        '
        Me.txtRLossPct.Location = New System.Drawing.Point(227, 41)
        Me.txtRLossPct.Name = "txtRLossPct"
        Me.txtRLossPct.Size = New System.Drawing.Size(43, 20)
        Me.txtRLossPct.TabIndex = 16
        '
        'txtRDropped
        '
        Me.txtRDropped.Location = New System.Drawing.Point(227, 67)
        Me.txtRDropped.Name = "txtRDropped"
        Me.txtRDropped.Size = New System.Drawing.Size(43, 20)
        Me.txtRDropped.TabIndex = 20
        '
        'lblRDelay
        '
        Me.lblRDelay.AutoSize = True
        Me.lblRDelay.Location = New System.Drawing.Point(2, 70)
        Me.lblRDelay.Name = "lblRDelay"
        Me.lblRDelay.Size = New System.Drawing.Size(34, 13)
        Me.lblRDelay.TabIndex = 17
        Me.lblRDelay.Text = "Delay"
        '
        'txtRDelay
        '
        Me.txtRDelay.Location = New System.Drawing.Point(85, 67)
        Me.txtRDelay.Name = "txtRDelay"
        Me.txtRDelay.Size = New System.Drawing.Size(43, 20)
        Me.txtRDelay.TabIndex = 18
        '
        'lblRDropped
        '
        Me.lblRDropped.AutoSize = True
        Me.lblRDropped.Location = New System.Drawing.Point(144, 70)
        Me.lblRDropped.Name = "lblRDropped"
        Me.lblRDropped.Size = New System.Drawing.Size(48, 13)
        Me.lblRDropped.TabIndex = 19
        Me.lblRDropped.Text = "Dropped"
        '
        'lblLoop
        '
        Me.lblLoop.AutoSize = True
        Me.lblLoop.Location = New System.Drawing.Point(20, 318)
        Me.lblLoop.Name = "lblLoop"
        Me.lblLoop.Size = New System.Drawing.Size(34, 13)
        Me.lblLoop.TabIndex = 31
        Me.lblLoop.Text = "Loop:"
        '
        'lblNetMic
        '
        Me.lblNetMic.AutoSize = True
        Me.lblNetMic.BackColor = System.Drawing.SystemColors.Control
        Me.lblNetMic.Location = New System.Drawing.Point(100, 318)
        Me.lblNetMic.Name = "lblNetMic"
        Me.lblNetMic.Size = New System.Drawing.Size(10, 13)
        Me.lblNetMic.TabIndex = 32
        Me.lblNetMic.Text = "-"
        '
        'lblNetSpeaker
        '
        Me.lblNetSpeaker.AutoSize = True
        Me.lblNetSpeaker.Location = New System.Drawing.Point(159, 318)
        Me.lblNetSpeaker.Name = "lblNetSpeaker"
        Me.lblNetSpeaker.Size = New System.Drawing.Size(10, 13)
        Me.lblNetSpeaker.TabIndex = 32
        Me.lblNetSpeaker.Text = "-"
        '
        'lblPaMic
        '
        Me.lblPaMic.AutoSize = True
        Me.lblPaMic.Location = New System.Drawing.Point(221, 318)
        Me.lblPaMic.Name = "lblPaMic"
        Me.lblPaMic.Size = New System.Drawing.Size(10, 13)
        Me.lblPaMic.TabIndex = 32
        Me.lblPaMic.Text = "-"
        '
        'lblPaSpeaker
        '
        Me.lblPaSpeaker.AutoSize = True
        Me.lblPaSpeaker.Location = New System.Drawing.Point(270, 318)
        Me.lblPaSpeaker.Name = "lblPaSpeaker"
        Me.lblPaSpeaker.Size = New System.Drawing.Size(10, 13)
        Me.lblPaSpeaker.TabIndex = 32
        Me.lblPaSpeaker.Text = "-"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(70, 318)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Nm:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(117, 318)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Ns:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Location = New System.Drawing.Point(181, 318)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Pm:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Location = New System.Drawing.Point(237, 318)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Ps:"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.Location = New System.Drawing.Point(286, 318)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(13, 13)
        Me.lblInfo.TabIndex = 32
        Me.lblInfo.Text = "?"
        '
        'frmVoiPStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 337)
        Me.Controls.Add(Me.lblPaSpeaker)
        Me.Controls.Add(Me.lblPaMic)
        Me.Controls.Add(Me.lblNetSpeaker)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblNetMic)
        Me.Controls.Add(Me.lblLoop)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtRtt)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtSpeakerDelay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMicDelay)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmVoiPStats"
        Me.Text = "VoiP Stats"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSpeakerDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMicDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents timStatsUpdate As System.Windows.Forms.Timer
    Friend WithEvents txtPackets As System.Windows.Forms.TextBox
    Friend WithEvents lblPacket As System.Windows.Forms.Label
    Friend WithEvents txtJitter As System.Windows.Forms.TextBox
    Friend WithEvents lblJitter As System.Windows.Forms.Label
    Friend WithEvents txtLossPct As System.Windows.Forms.TextBox
    Friend WithEvents lblLossPercent As System.Windows.Forms.Label
    Friend WithEvents txtLossCount As System.Windows.Forms.TextBox
    Friend WithEvents lblLossCount As System.Windows.Forms.Label
    Friend WithEvents txtDropped As System.Windows.Forms.TextBox
    Friend WithEvents lblDropped As System.Windows.Forms.Label
    Friend WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents txtOutOfOrder As System.Windows.Forms.TextBox
    Friend WithEvents lblOutOfOrder As System.Windows.Forms.Label
    Friend WithEvents txtRtt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRPackets As System.Windows.Forms.Label
    Friend WithEvents lblRJitter As System.Windows.Forms.Label
    Friend WithEvents txtRJitter As System.Windows.Forms.TextBox
    Friend WithEvents txtRPackets As System.Windows.Forms.TextBox
    Friend WithEvents txtROutOfOrder As System.Windows.Forms.TextBox
    Friend WithEvents lblRLossCount As System.Windows.Forms.Label
    Friend WithEvents txtRLossCount As System.Windows.Forms.TextBox
    Friend WithEvents lblROutOfOrder As System.Windows.Forms.Label
    Friend WithEvents lblRLossPercent As System.Windows.Forms.Label
    Friend WithEvents txtRLossPct As System.Windows.Forms.TextBox
    Friend WithEvents txtRDropped As System.Windows.Forms.TextBox
    Friend WithEvents lblRDelay As System.Windows.Forms.Label
    Friend WithEvents txtRDelay As System.Windows.Forms.TextBox
    Friend WithEvents lblRDropped As System.Windows.Forms.Label
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents lblNetMic As System.Windows.Forms.Label
    Friend WithEvents lblNetSpeaker As System.Windows.Forms.Label
    Friend WithEvents lblPaMic As System.Windows.Forms.Label
    Friend WithEvents lblPaSpeaker As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
