''' <summary>
''' A statistics window for voice calls. A timer polls mic and speaker buffer delays from
''' S.VoIPPhone and shows them scaled. Callers push local and remote network figures through
''' subSetNetStats and loop debug codes through SetLoopInfo. Both jitter-buffer groups start
''' disabled. Pressing close only hides the window until ClosingDown has been called.
''' </summary>
Public Class frmVoiPStats
    ''' <summary>
    ''' Set only by ClosingDown; while it is False, FormClosing cancels every close, so ClosingDown
    ''' must run before the form can really close.
    ''' </summary>
    Dim blClosingDown As Boolean

    Public Sub ClosingDown()
        blClosingDown = True
    End Sub

    Private Sub timStatsUpdate_Tick(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles timStatsUpdate.Tick
        Try
            ' The timer is started in Load and never stopped here, so ticks keep arriving while
            ' the form is hidden and just return.
            If Not Me.Visible Then Exit Sub
            Dim nMd, nSd As Integer
            nMd = S.VoIPPhone.funMicBufferDelay
            ' Positive values are divided by 16 and rounded by Convert.ToInt32 (banker's
            ' rounding): 800 gives 50, 24 gives 2 and 40 gives 2. Zero or negative values are
            ' shown unchanged.
            If nMd > 0 Then nMd = Convert.ToInt32(nMd / 16)
            nSd = S.VoIPPhone.funSpeakerBufferDelay
            If nSd > 0 Then nSd = Convert.ToInt32(nSd / 16)
            ' Any exception in this block is swallowed, so a failed read just leaves the previous
            ' text in place.
            txtMicDelay.Text = Convert.ToString(nMd) + " (ms)"
            txtSpeakerDelay.Text = Convert.ToString(nSd) + " (ms)"
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Packet count is not in this group, so txtPackets stays enabled whatever fEnable is.
    ''' </summary>
    Public Sub subEnableLocalJBControls(ByVal fEnable As Boolean)
        lblJitter.Enabled = fEnable
        lblLossCount.Enabled = fEnable
        lblOutOfOrder.Enabled = fEnable
        lblDropped.Enabled = fEnable
        lblLossPercent.Enabled = fEnable
        lblDelay.Enabled = fEnable

        txtJitter.Enabled = fEnable
        txtLossCount.Enabled = fEnable
        txtOutOfOrder.Enabled = fEnable
        txtDropped.Enabled = fEnable
        txtLossPct.Enabled = fEnable
        txtDelay.Enabled = fEnable

    End Sub
    ''' <summary>
    ''' txtRPackets and txtRtt are not toggled here and stay enabled.
    ''' </summary>
    Public Sub subEnableRemoteJBControls(ByVal fEnable As Boolean)
        lblRJitter.Enabled = fEnable
        lblRLossCount.Enabled = fEnable
        lblROutOfOrder.Enabled = fEnable
        lblRDropped.Enabled = fEnable
        lblRLossPercent.Enabled = fEnable
        lblRDelay.Enabled = fEnable

        txtRJitter.Enabled = fEnable
        txtRLossCount.Enabled = fEnable
        txtROutOfOrder.Enabled = fEnable
        txtRDropped.Enabled = fEnable
        txtRLossPct.Enabled = fEnable
        txtRDelay.Enabled = fEnable

    End Sub

    Public Sub subSetNetStats(ByVal jitter As Integer, _
                            ByVal losscnt As Integer, _
                            ByVal packet As Integer, _
                            ByVal delay As Integer, _
                            ByVal dropped As Integer, _
                            ByVal ooo As Integer, _
                            ByVal losspct As Integer, _
                            ByVal rtt As Integer, _
                            ByVal rjitter As Integer, _
                            ByVal rlosscnt As Integer, _
                            ByVal rpacket As Integer, _
                            ByVal rdelay As Integer, _
                            ByVal rdropped As Integer, _
                            ByVal rooo As Integer, _
                            ByVal rlosspct As Integer)

        ' The remote group is disabled only when all six remote values match this exact pattern:
        ' delay 40 and the rest 0, with rpacket ignored. For example, rdelay 40 with rjitter 1
        ' enables it. The local group is not toggled by this method.
        If rjitter = 0 And rlosscnt = 0 And rdelay = 40 And rdropped = 0 And rooo = 0 And rlosspct = 0 Then
            subEnableRemoteJBControls(False)
        Else
            subEnableRemoteJBControls(True)
        End If

        ' Text is written even into disabled boxes, so greyed-out fields still show the latest
        ' numbers.
        txtRtt.Text = Convert.ToString(rtt)

        txtJitter.Text = Convert.ToString(jitter)
        txtLossCount.Text = Convert.ToString(losscnt)
        txtPackets.Text = Convert.ToString(packet)
        txtDelay.Text = Convert.ToString(delay)
        txtDropped.Text = Convert.ToString(dropped)
        txtOutOfOrder.Text = Convert.ToString(ooo)
        txtLossPct.Text = Convert.ToString(losspct)

        txtRJitter.Text = Convert.ToString(rjitter)
        txtRLossCount.Text = Convert.ToString(rlosscnt)
        txtRPackets.Text = Convert.ToString(rpacket)
        txtRDelay.Text = Convert.ToString(rdelay)
        txtRDropped.Text = Convert.ToString(rdropped)
        txtROutOfOrder.Text = Convert.ToString(rooo)
        txtRLossPct.Text = Convert.ToString(rlosspct)

    End Sub

    Private Sub frmVoiPStats_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timStatsUpdate.Start()
        ' The icon file must exist in the executable's folder, or the Icon constructor throws
        ' during Load.
        Me.Icon = New Icon(Application.StartupPath() & "\def_program.ico")
        Me.MinimizeBox = False
        Me.MaximizeBox = False
    End Sub

    Private Sub frmVoiPStats_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Instead of closing, the form hides itself and calls S.frmMain.ToggelVoIPStats.
        If Not blClosingDown Then
            e.Cancel = True
            Me.Visible = False
            S.frmMain.ToggelVoIPStats()
        End If
    End Sub

    Public Sub New()

        InitializeComponent()
        ' Both groups stay disabled until a caller enables them, or until subSetNetStats sees
        ' non-default remote values.
        subEnableRemoteJBControls(False)
        subEnableLocalJBControls(False)
    End Sub

    Public Sub SetLoopInfo(ByVal nNetMic As Integer, _
                           ByVal nNetSpeaker As Integer, _
                           ByVal nPaMic As Integer, _
                           ByVal nPaSpeaker As Integer)
        ' Integers are assigned straight to Text, which relies on implicit conversion.
        lblNetMic.Text = nNetMic
        lblNetSpeaker.Text = nNetSpeaker
        lblPaMic.Text = nPaMic
        lblPaSpeaker.Text = nPaSpeaker

        ' Any positive code turns the label red with light text. Zero or below restores the system
        ' colours, so a cleared code resets the highlight. lblInfo lists what the codes mean.
        If nNetMic > 0 Then
            lblNetMic.BackColor = Color.Red
            lblNetMic.ForeColor = Color.AntiqueWhite
        Else
            lblNetMic.BackColor = SystemColors.Control
            lblNetMic.ForeColor = SystemColors.ControlText
        End If
        If nNetSpeaker > 0 Then
            lblNetSpeaker.BackColor = Color.Red
            lblNetSpeaker.ForeColor = Color.AntiqueWhite
        Else
            lblNetSpeaker.BackColor = SystemColors.Control
            lblNetSpeaker.ForeColor = SystemColors.ControlText
        End If
        If nPaMic > 0 Then
            lblPaMic.BackColor = Color.Red
            lblPaMic.ForeColor = Color.AntiqueWhite
        Else
            lblPaMic.BackColor = SystemColors.Control
            lblPaMic.ForeColor = SystemColors.ControlText
        End If
        If nPaSpeaker > 0 Then
            lblPaSpeaker.BackColor = Color.Red
            lblPaSpeaker.ForeColor = Color.AntiqueWhite
        Else
            lblPaSpeaker.BackColor = SystemColors.Control
            lblPaSpeaker.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub lblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfo.Click
        ' This is the legend for the four codes shown by SetLoopInfo. Pm has no listed codes.
        MsgBox("Loop Debug Info:" + vbCrLf + "Nm (net mic)" + vbCrLf + "    1 - silence" + vbCrLf + "    2 - no encoder" + vbCrLf + "    3 - encoder error" + vbCrLf + "    4 - no samples" + vbCrLf + "    5 - failed to send" + vbCrLf + "Ns (net speaker)" + vbCrLf + "    1 - audio for unselected call" + vbCrLf + "    2 - bad or incomplete audio" + vbCrLf + "Pm (pa mic)" + vbCrLf + "Ps (pa speaker)" + vbCrLf + "    1 - underflow (silence added)" + vbCrLf + "    2 - overflow (audio lost)" + vbCrLf + "    3 - buffer not passed", MsgBoxStyle.Information, "Info")
    End Sub
End Class
