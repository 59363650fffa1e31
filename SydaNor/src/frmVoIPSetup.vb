' A modal dialog where the caller picks microphone, speaker and ring devices, voice-processing
' checkboxes and volume levels for the VoIP phone. The caller fills each combo through the
' Set*AudioDevices methods, preselects entries with the SetDefault* methods, seeds checkboxes and
' sliders, and shows the form. Afterwards it reads blSave, blTurnOffVoip and the Get* methods.
' Combo entries are stored as "HostAPI:device" text, which the getters split apart again. Volume
' sliders push each change to S.VoIPPhone while they scroll, so levels change before OK is
' pressed. The ringer slider locks to the speaker slider whenever both combos resolve to the same
' output.
Option Strict Off
Option Explicit On

Friend Class frmVoIPSetup
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Loop counter shared by the three SetDefault* searches; being a Short, it limits how many
    ''' combo items those loops can walk.
    ''' </summary>
    Dim nPos As Short
    Public blSave As Boolean 'USED TO INDICATE WHETHER SAVE (TRUE) OR CANCEL (FALSE) WAS PRESSED
    ''' <summary>
    ''' Set by the caller before showing the form; when true, Cancel asks for confirmation and can
    ''' raise blTurnOffVoip.
    ''' </summary>
    Public blAudioDeviceError As Boolean
    ''' <summary>
    ''' Read by the caller after the dialog closes; only cmdCancel_Click sets it, and only after the
    ''' user confirms cancelling with a device error pending.
    ''' </summary>
    Public blTurnOffVoip As Boolean
    ''' <summary>
    ''' These three flags are set true on a slider's MouseDown and cleared on its MouseUp.
    ''' </summary>
    Dim bMicVolumeClicked As Boolean = False
    Dim bSpeakerVolumeClicked As Boolean = False
    Dim bRingerVolumeClicked As Boolean = False

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Reset first so a plain Cancel, or one the user backs out of, never leaves a shutdown
        ' signal from an earlier press.
        blTurnOffVoip = False
        If blAudioDeviceError Then
            ' Answering No exits before DialogResult is set, so the dialog stays open with blSave
            ' unchanged.
            If MsgBox("If you continue by clicking Cancel," & vbCrLf & "until you select a valid audio device," & vbCrLf & "your VoIP phone will be unregistered from the network." & vbCrLf & "Do you wish to Cancel?", MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground) = MsgBoxResult.No Then
                Exit Sub
            End If
            blTurnOffVoip = True 'THIS VARIABLE IS USED TO SIGNAL MAIN PROGRAM TO SHUT OFF VOIP
        End If
        blSave = False
        ' Ends ShowDialog without disposing the form, so the caller can still read blSave and
        ' blTurnOffVoip from it.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        blSave = True
        ' Setting DialogResult closes the modal dialog and lets the caller read the Get* values.
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub SetInAudioDevices(ByVal inDevice As String, ByVal HostAPI As Integer)
        If inDevice <> "" Then
            ' Entries are built as HostAPI, a colon, then the name, e.g. HostAPI 2 and "Headset"
            ' give "2:Headset"; empty names are skipped.
            cmbMic.Items.Add(HostAPI & ":" & inDevice)
        End If
    End Sub

    Public Function GetInAudioDevice(ByRef HostAPI As String) As String
        Dim arrstrSplitComboText() As String
        ' Split cuts at every colon: "2:Headset" yields "Headset" with HostAPI "2". Text with no
        ' colon makes index 1 throw, which is caught, so the result stays "" and HostAPI is left
        ' as passed in.
        arrstrSplitComboText = Split(cmbMic.Text, ":")
        GetInAudioDevice = ""
        Try

            GetInAudioDevice = arrstrSplitComboText(1)
            HostAPI = arrstrSplitComboText(0)
        Catch ex As Exception
        End Try
     End Function

    Public Function SetDefaultInAudioDevice(ByRef inDevice As String, ByVal HostAPI As String) As Boolean
        SetDefaultInAudioDevice = False 'SET TO FALSE TO INDICATE NOT ABLE TO FIND DEFAULT DEVICE
        For nPos = 0 To cmbMic.Items.Count - 1
            ' Compares trimmed item text with HostAPI, a colon and the trimmed name. The first
            ' match is selected and returns True. With no match the current selection is kept and
            ' False is returned.
            If (Trim(cmbMic.Items.Item(nPos).ToString) = (HostAPI & ":" & Trim(inDevice))) Then
                cmbMic.SelectedIndex = nPos
                SetDefaultInAudioDevice = True
                Exit For
            End If
        Next
    End Function

    Public Sub SetOutAudioDevices(ByVal outDevices As String, ByVal HostAPI As Integer)
        If outDevices <> "" Then
            cmbSpeaker.Items.Add(HostAPI & ":" & outDevices)
        End If
    End Sub

    Public Function GetOutAudioDevice(ByRef HostAPI As String) As String
        Dim arrstrSplitComboText() As String
        arrstrSplitComboText = Split(cmbSpeaker.Text, ":")
        GetOutAudioDevice = ""
        Try
            GetOutAudioDevice = arrstrSplitComboText(1)
            HostAPI = arrstrSplitComboText(0)
        Catch ex As Exception
        End Try
    End Function

    Public Function SetDefaultOutAudioDevice(ByRef inDevice As String, ByVal HostAPI As String) As Boolean
        SetDefaultOutAudioDevice = False 'SET TO FALSE TO INDICATE NOT ABLE TO FIND DEFAULT DEVICE
        For nPos = 0 To cmbSpeaker.Items.Count - 1
            ' Same search as the microphone version; a match sets SelectedIndex, which raises
            ' cmbSpeaker_SelectedIndexChanged and re-evaluates the ringer lock.
            If (Trim(CStr(cmbSpeaker.Items.Item(nPos))) = (HostAPI & ":" & Trim(inDevice))) Then
                cmbSpeaker.SelectedIndex = nPos
                SetDefaultOutAudioDevice = True
                Exit For
            End If
        Next
    End Function

    Public Sub SetRingAudioDevices(ByVal ringDevices As String, ByVal HostAPI As Integer)
        If ringDevices <> "" Then
            cmbRing.Items.Add(HostAPI & ":" & ringDevices)
        End If
    End Sub

    Public Function GetRingAudioDevice(ByRef HostAPI As String) As String
        Dim arrstrSplitComboText() As String
        arrstrSplitComboText = Split(cmbRing.Text, ":")
        GetRingAudioDevice = ""
        Try

            GetRingAudioDevice = arrstrSplitComboText(1)
            HostAPI = arrstrSplitComboText(0)
        Catch ex As Exception
        End Try
    End Function

    Public Function SetDefaultRingAudioDevice(ByRef inDevice As String, ByVal HostAPI As String) As Boolean
        SetDefaultRingAudioDevice = False 'SET TO FALSE TO INDICATE NOT ABLE TO FIND DEFAULT DEVICE
        For nPos = 0 To cmbRing.Items.Count - 1
            ' Selecting a match here also fires cmbRing_SelectedIndexChanged, so the ringer
            ' slider's enabled state follows immediately.
            If (Trim(CStr(cmbRing.Items.Item(nPos))) = (HostAPI & ":" & Trim(inDevice))) Then
                cmbRing.SelectedIndex = nPos
                SetDefaultRingAudioDevice = True
                Exit For
            End If
        Next
    End Function

    Public Sub SetAGC(ByRef AGC As Short)
        ' With Option Strict Off the Short converts to CheckState implicitly: 0 unchecked, 1
        ' checked, 2 indeterminate. GetAGC returns the same numbers.
        chkAGC.CheckState = AGC
    End Sub

    Public Function GetAGC() As Short
        GetAGC = chkAGC.CheckState
    End Function

    Public Sub SetNC(ByRef NC As Short)
        chkNC.CheckState = NC
    End Sub

    Public Function GetNC() As Short
        GetNC = chkNC.CheckState
    End Function

    Public Sub SetEC(ByRef EC As Short)
        chkEC.CheckState = EC
    End Sub

    Public Function GetEC() As Short
        GetEC = chkEC.CheckState
    End Function

    Public Sub SetMicVolume(ByVal vol As Integer)

        ' Clamps into 0 to 100: 57 shows "57", 130 becomes 100, and any negative value shows "00"
        ' at 0 and disables the slider.
        If vol > -1 And vol <= 100 Then
            lblMicValue.Text = vol
            tbMicVolume.Value = vol
        ElseIf vol > 100 Then
            lblMicValue.Text = "100"
            tbMicVolume.Value = 100
        Else
            lblMicValue.Text = "00"
            tbMicVolume.Value = 0
            ' Nothing in this form re-enables the microphone slider, so it stays disabled for the
            ' life of this form instance.
            tbMicVolume.Enabled = False
        End If
    End Sub

    Public Function GetMicVolume() As Integer
        GetMicVolume = tbMicVolume.Value

    End Function

    Public Sub SetSpeakerVolume(ByVal vol As Integer)


        If vol > -1 And vol <= 100 Then
            lblSpeakerValue.Text = vol
            tbSpeakerVolume.Value = vol
        ElseIf vol > 100 Then
            lblSpeakerValue.Text = "100"
            tbSpeakerVolume.Value = 100
        Else
            ' A negative speaker level disables its slider the same way; the ringer can still
            ' follow it through tbSpeakerVolume_Scroll only while the speaker slider is usable.
            lblSpeakerValue.Text = "00"
            tbSpeakerVolume.Value = 0
            tbSpeakerVolume.Enabled = False
        End If
    End Sub

    Public Function GetSpeakerVolume() As Integer
        GetSpeakerVolume = tbSpeakerVolume.Value
    End Function

    Public Sub SetRingerVolume(ByVal vol As Integer)
        If vol > -1 And vol <= 100 Then
            lblRingerValue.Text = vol
            tbRingerVolume.Value = vol
        ElseIf vol > 100 Then
            lblRingerValue.Text = "100"
            tbRingerVolume.Value = 100
        Else
            lblRingerValue.Text = "00"
            tbRingerVolume.Value = 0
            ' Unlike the other two sliders, this disabled state can be undone by
            ' subSetRingerVolumeEnable when the speaker and ring devices differ.
            tbRingerVolume.Enabled = False
        End If
    End Sub

    Public Function GetMasterVolume() As Integer
        Return tbMasterVolume.Value
    End Function
    Public Sub setMasterVolume(ByVal vol As Integer)
        ' No clamping or label update here, unlike the other volume setters.
        tbMasterVolume.Value = vol
    End Sub
    Public Function GetRingerVolume() As Integer
        GetRingerVolume = tbRingerVolume.Value

    End Function

    Public Sub SetAAGC(ByRef AAGC As Short)
        chkAAGC.CheckState = AAGC
    End Sub

    Public Function GetAAGC() As Short
        GetAAGC = chkAAGC.CheckState
    End Function

    Public Sub SetCN(ByRef CN As Short)
        chkCN.CheckState = CN
    End Sub

    Public Function GetCN() As Short
        GetCN = chkCN.CheckState
    End Function

    Public Sub SetDereverb(ByRef Dereverb As Short)
        chkDereverb.CheckState = Dereverb
    End Sub

    Public Function GetDereverb() As Short
        GetDereverb = chkDereverb.CheckState
    End Function

    Private Sub chkEC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEC.CheckedChanged

    End Sub

    Private Sub chkAAGC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAAGC.CheckedChanged

    End Sub

    Private Sub chkCN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCN.CheckedChanged

    End Sub

    Private Sub chkDereverb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDereverb.CheckedChanged

    End Sub

    Private Sub chkAGC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAGC.CheckedChanged

    End Sub
    Private Sub btnDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebug.Click
        ' Shows S.VoipHelper at a fixed 400 by 200 size.
        S.VoipHelper.Visible = True
        S.VoipHelper.Width = 400
        S.VoipHelper.Height = 200
    End Sub

    Private Sub btnSpeex_Click(sender As Object, e As EventArgs) Handles btnSpeex.Click
        Dim dlgSpeex As New dlgSpeex


        Dim decodeEnhand, vbr, complexity As Integer
        Dim quality As Single


        ' Skipped entirely when S.VoIPPhone is Nothing. Otherwise the four locals start at zero
        ' and are passed to subGetSpeexSettings before they seed the Speex dialog.
        If S.VoIPPhone IsNot Nothing Then
            S.VoIPPhone.subGetSpeexSettings(decodeEnhand, quality, vbr, complexity)


            dlgSpeex.Setup(decodeEnhand, quality, vbr, complexity)

            If dlgSpeex.ShowDialog = DialogResult.OK Then
                ' Boolean choices are turned back into 1 or 0 through IIf; any result other than
                ' OK leaves the phone's settings alone.
                S.VoIPPhone.subSetSpeexSettings(IIf(dlgSpeex.DecodeEnhance, 1, 0), dlgSpeex.Quality, IIf(dlgSpeex.VBR, 1, 0), dlgSpeex.Complexity)

            End If
        End If
    End Sub

    Private Sub tbMicVolume_Scroll(sender As Object, e As EventArgs) Handles tbMicVolume.Scroll
        ' Option Strict Off lets the Integer become label text. Substring(2) drops the first two
        ' characters of the combo text, e.g. "2:Headset" gives "Headset", and an empty combo sends
        ' "".
        lblMicValue.Text = tbMicVolume.Value
        If cmbMic.Text.Length > 0 Then
            S.VoIPPhone.SetMicVolume(tbMicVolume.Value, cmbMic.Text.Substring(2))
        Else
            S.VoIPPhone.SetMicVolume(tbMicVolume.Value, "")
        End If
    End Sub

    Private Sub tbMicVolume_MouseUp(sender As Object, e As MouseEventArgs) Handles tbMicVolume.MouseUp
        bMicVolumeClicked = False
    End Sub

    Private Sub tbMicVolume_MouseDown(sender As Object, e As MouseEventArgs) Handles tbMicVolume.MouseDown
        bMicVolumeClicked = True
    End Sub

    Private Sub tbSpeakerVolume_Scroll(sender As Object, e As EventArgs) Handles tbSpeakerVolume.Scroll
        lblSpeakerValue.Text = tbSpeakerVolume.Value
        If cmbSpeaker.Text.Length > 0 Then
            S.VoIPPhone.SetSpeakerVolume(tbSpeakerVolume.Value, cmbSpeaker.Text.Substring(2))
        Else
            S.VoIPPhone.SetSpeakerVolume(tbSpeakerVolume.Value, "")
        End If
        ' While the ringer is locked to the speaker, its slider and label copy the speaker value,
        ' so GetRingerVolume reports the speaker level.
        If tbRingerVolume.Enabled = False Then
            tbRingerVolume.Value = tbSpeakerVolume.Value
            lblRingerValue.Text = tbRingerVolume.Value
        End If
    End Sub

    Private Sub tbSpeakerVolume_MouseUp(sender As Object, e As MouseEventArgs) Handles tbSpeakerVolume.MouseUp
        bSpeakerVolumeClicked = False
    End Sub

    Private Sub tbSpeakerVolume_MouseDown(sender As Object, e As MouseEventArgs) Handles tbSpeakerVolume.MouseDown
        bSpeakerVolumeClicked = True
    End Sub

    Private Sub tbRingerVolume_Scroll(sender As Object, e As EventArgs) Handles tbRingerVolume.Scroll
        lblRingerValue.Text = tbRingerVolume.Value
        If cmbRing.Text.Length > 0 Then
            ' Pushes the ringer level for the selected ring device, stripped the same way as the
            ' microphone name.
            S.VoIPPhone.SetRingerVolume(tbRingerVolume.Value, cmbRing.Text.Substring(2))
        Else
            S.VoIPPhone.SetRingerVolume(tbRingerVolume.Value, "")
        End If
    End Sub

    Private Sub tbRingerVolume_MouseUp(sender As Object, e As MouseEventArgs) Handles tbRingerVolume.MouseUp
        bRingerVolumeClicked = False
    End Sub

    Private Sub tbRingerVolume_MouseDown(sender As Object, e As MouseEventArgs) Handles tbRingerVolume.MouseDown
        bRingerVolumeClicked = True
    End Sub

    Private Sub tbMasterVolume_Scroll(sender As Object, e As EventArgs) Handles tbMasterVolume.Scroll
        ' The master level is sent with an empty device name and has no label to update.
        S.VoIPPhone.SetMasterVolume(tbMasterVolume.Value, "")
    End Sub

    
    Private Sub cmbSpeaker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSpeaker.SelectedIndexChanged
        ' Both combos share one handler so either change re-evaluates whether the ringer slider
        ' should be locked.
        subSetRingerVolumeEnable()
    End Sub

    Private Sub cmbRing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRing.SelectedIndexChanged
        subSetRingerVolumeEnable()
    End Sub

    ''' <summary>
    ''' Decides whether ring and speaker resolve to the same output and enables or locks the ringer
    ''' controls to match.
    ''' </summary>
    Private Sub subSetRingerVolumeEnable()
        Dim bSpeakerSameAsDefault As Boolean = False
        Dim bRingerSameAsDefault As Boolean = False
        If cmbSpeaker.SelectedItem IsNot Nothing Then
            ' A selection counts as the default output if its name matches stDefaultSpeakerDevice
            ' or is "Primary Sound Driver". For example, ring "1:Primary Sound Driver" and speaker
            ' set to the default device name are treated as the same output.
            If S.VoIPPhone.stDefaultSpeakerDevice = cmbSpeaker.SelectedItem.ToString.Substring(2) Then
                bSpeakerSameAsDefault = True
            ElseIf cmbSpeaker.SelectedItem.ToString.Substring(2) = "Primary Sound Driver" Then
                bSpeakerSameAsDefault = True
            End If
        End If
        If cmbRing.SelectedItem IsNot Nothing Then
            If S.VoIPPhone.stDefaultSpeakerDevice = cmbRing.SelectedItem.ToString.Substring(2) Then
                bRingerSameAsDefault = True
            ElseIf cmbRing.SelectedItem.ToString.Substring(2) = "Primary Sound Driver" Then
                bRingerSameAsDefault = True
            End If
        End If
        ' The items are compared by their text, so identical "HostAPI:device" entries in both
        ' combos lock the ringer even without the default-device checks.
        If cmbRing.SelectedItem = cmbSpeaker.SelectedItem Then
            ' Locked state: the ringer slider and labels are greyed out and the "same as speaker"
            ' label is shown, so tbSpeakerVolume_Scroll drives the ringer value.
            tbRingerVolume.Enabled = False
            lblRingerVolume.Enabled = False
            lblRingerValue.Enabled = False
            lblSameAsSpeaker.Visible = True
        ElseIf bSpeakerSameAsDefault And bRingerSameAsDefault Then
            tbRingerVolume.Enabled = False
            lblRingerVolume.Enabled = False
            lblRingerValue.Enabled = False
            lblSameAsSpeaker.Visible = True
        Else
            ' Different outputs: the ringer becomes independently adjustable; its value is not
            ' re-synced at this point.
            tbRingerVolume.Enabled = True
            lblRingerVolume.Enabled = True
            lblRingerValue.Enabled = True
            lblSameAsSpeaker.Visible = False
        End If
    End Sub

    Private Sub frmVoIPSetup_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The Speex button is both shown and usable only when
        ' S.ConnectionWidget.fShowSpeexConfigButton is true.
        btnSpeex.Visible = S.ConnectionWidget.fShowSpeexConfigButton
        btnSpeex.Enabled = S.ConnectionWidget.fShowSpeexConfigButton
        ' The Icon constructor reads def_program.ico from the executable's folder during Load, so
        ' that file has to be present there.
        Me.Icon = New System.Drawing.Icon(Application.StartupPath & "\def_program.ico")
    End Sub
End Class
