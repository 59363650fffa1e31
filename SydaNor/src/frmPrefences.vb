''' <summary>
''' Preferences dialog that loads saved settings and the live state of S.VoIPPhone and
''' S.ConnectionWidget into its controls, and writes the editable ones back when Save is clicked.
''' Phone-backed fields are disabled when S.VoIPPhone is Nothing or when the phone reports that
''' local change is locked, and Save skips the same cases. Each hotkey row has a Set handler that
''' loops through dlgKeyCapture until S.frmMain accepts the combination or the user cancels, and a
''' Clear handler that stores 0 and unregisters the key. Hotkey changes go into My.Settings and the
''' system binding as soon as they are made, whether the form is later saved or cancelled, and
''' funKeysToString turns the stored values into display text.
''' </summary>
Public Class frmPrefences
    ''' <summary>
    ''' The caller sets this to False before showing the form to disable every hotkey Set and Clear
    ''' button; the current bindings are still displayed.
    ''' </summary>
    Public fSetLocalHotKeys As Boolean = True
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            My.Settings.AutoConnect = chkAutoLogin.Checked
            ' SetEnableClunck gets the checkbox state even when the box is disabled; Load fills it
            ' from EnableClunck in both branches, so a locked box hands back the phone's current
            ' value unchanged.
            If (Not (S.VoIPPhone Is Nothing)) Then
                S.VoIPPhone.SetEnableClunck(ckbEnableClunck.Checked)
            End If
            ' Empty text leaves the stored latency as it was. The text goes through
            ' S.frmMain.funExtractNumbers before conversion, and any exception here jumps to the
            ' Catch and skips every later step.
            If (txtAudioLatency.Text.Length <> 0) Then
                My.Settings.AudioLatency = Convert.ToInt32(S.frmMain.funExtractNumbers(txtAudioLatency.Text))
                ' The same value goes into the process environment before ResetAudio runs, so it
                ' is already in place when that call reinitialises audio.
                Environment.SetEnvironmentVariable("PA_MIN_LATENCY_MSEC", frmMain.funExtractNumbers(txtAudioLatency.Text))
                If (Not (S.VoIPPhone Is Nothing)) Then
                    S.VoIPPhone.ResetAudio()
                End If
            End If
            ' Each auto-answer timeout is pushed only when its field is non-empty, a phone exists
            ' and the phone has not locked local changes, the same lock that Load uses to disable
            ' the text box.
            If (txtAutoAnswerDelay.Text.Length <> 0) Then
                If (Not (S.VoIPPhone Is Nothing)) Then
                    If Not S.VoIPPhone.CurrentOutdialerAutoAnswerLocalChangeDisable Then
                        S.VoIPPhone.SetAutoAnswerTimeout(frmMain.funExtractNumbers(txtAutoAnswerDelay.Text))
                    End If
                End If
            End If
            If (txtIncomingAutoAnswerDelay.Text.Length <> 0) Then
                If (Not (S.VoIPPhone Is Nothing)) Then
                    If Not S.VoIPPhone.CurrentIncomingAutoAnswerLocalChangeDisable Then
                        S.VoIPPhone.SetIncomingAutoAnswerTimeout(frmMain.funExtractNumbers(txtIncomingAutoAnswerDelay.Text))
                    End If
                End If
            End If

            ' The idle timeout is saved only when idle handling is on and locally controlled, the
            ' one case in which Load makes txtIdleTimeout editable. Val reads the leading number
            ' and ignores trailing text, so "15 min" gives 15 and empty text gives 0; CInt then
            ' rounds any fraction.
            If (S.ConnectionWidget.IdleEnabled = True) And (S.ConnectionWidget.IdleLocalControl = True) Then
                My.Settings.LocalIdleTimeout = CInt(Val(txtIdleTimeout.Text))
                'subSetIdle Will Restart the Idle Timer in VoIPPhone
                S.ConnectionWidget.subSetIdle(My.Settings.LocalIdleTimeout)
            End If

        Catch ex As Exception
            ' An exception from any step above is logged and the remaining steps are skipped; the
            ' form still closes below, and the dialog itself shows no message.
            S.frmMain.LogEvent("SydaNor", "Preference Saving error: " & ex.Message, EventLogEntryType.Error)
        End Try
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmPrefences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtAudioLatency.Text = Convert.ToString(My.Settings.AudioLatency)

        ' Without a phone object every phone-backed control is disabled and keeps its designer
        ' text.
        If (Not (S.VoIPPhone Is Nothing)) Then

            If (S.VoIPPhone.CurrentOutdialerAutoAnswerLocalChangeDisable = True) Then
                txtAutoAnswerDelay.Enabled = False
            Else
                txtAutoAnswerDelay.Enabled = True
            End If
            If (S.VoIPPhone.CurrentIncomingAutoAnswerLocalChangeDisable = True) Then
                txtIncomingAutoAnswerDelay.Enabled = False
            Else
                txtIncomingAutoAnswerDelay.Enabled = True
            End If

            ' Both timeouts are shown even when locked. When auto answer is off only the label is
            ' greyed; the text box keeps the Enabled state set above.
            txtAutoAnswerDelay.Text = S.VoIPPhone.CurrentOutdialerAutoAnswerTimeout
            txtIncomingAutoAnswerDelay.Text = S.VoIPPhone.CurrentIncomingAutoAnswerTimeout
            If (S.VoIPPhone.CurrentIncomingAutoAnswerEnabled = False) Then lblIncomingAutoAnswerDelay.Enabled = False
            If (S.VoIPPhone.CurrentOutdialerAutoAnswerEnabled = False) Then lblAutoAnswerDelay.Enabled = False

            ' The checkbox always shows the phone's current EnableClunck; AllowedEnabledClunk only
            ' decides whether the user may change it.
            If (S.VoIPPhone.AllowedEnabledClunk = True) Then
                ckbEnableClunck.Enabled = True
                ckbEnableClunck.Checked = S.VoIPPhone.EnableClunck
            Else
                ckbEnableClunck.Enabled = False
                ckbEnableClunck.Checked = S.VoIPPhone.EnableClunck
            End If
        Else
            txtAutoAnswerDelay.Enabled = False
            txtIncomingAutoAnswerDelay.Enabled = False
            ckbEnableClunck.Enabled = False
        End If

        ' A stored value of 0 is shown as "not set" through funKeyToString.
        txtKeysDialSelectedNumber.Text = funKeysToString(My.Settings.KeyDialSelected)
        txtKeysCallAnswerEnd.Text = funKeysToString(My.Settings.KeyAnswerEnd)
        txtKeysBringToFrong.Text = funKeysToString(My.Settings.KeyBringToFront)
        txtKeysEnquiryCall.Text = funKeysToString(My.Settings.KeyEnquiryCall)
        txtKeysTransfer.Text = funKeysToString(My.Settings.KeyTransfer)
        If Not fSetLocalHotKeys Then
            btnKeysBringToFront.Enabled = False
            btnKeysBringToFrontClear.Enabled = False
            btnKeysCallAnswerEnd.Enabled = False
            btnKeysCallAnswerEndClear.Enabled = False
            KeysDialSelectedNumber.Enabled = False
            KeysDialSelectedNumberClear.Enabled = False
            btnEnquiryCallClear.Enabled = False
            btnKeysEnquiryCallSet.Enabled = False
            btnKeysTransferClear.Enabled = False
            btnKeysTransferSet.Enabled = False
        End If

        ' With local control the stored LocalIdleTimeout is shown; otherwise the widget's
        ' IdleTimeout is integer-divided by 60000 and the remainder is dropped, so 90000 shows as
        ' 1 and 30000 as 0.
        If (S.ConnectionWidget.IdleLocalControl = True) Then
            txtIdleTimeout.Text = My.Settings.LocalIdleTimeout
        Else
            txtIdleTimeout.Text = S.ConnectionWidget.IdleTimeout \ 60000
        End If
        ' Three states: idle off greys label and box and forces the text to "0"; idle on but not
        ' locally controlled shows the value read-only; idle on and local makes it editable,
        ' matching the condition btnSave_Click checks.
        If (S.ConnectionWidget.IdleEnabled = True) Then
            If (S.ConnectionWidget.IdleLocalControl = True) Then
                lblIdleTimeout.Enabled = True
                txtIdleTimeout.Enabled = True
            Else
                lblIdleTimeout.Enabled = True
                txtIdleTimeout.Enabled = False
            End If

        Else
            lblIdleTimeout.Enabled = False
            txtIdleTimeout.Enabled = False
            txtIdleTimeout.Text = "0"
        End If
        ' The icon file is read from the application's start folder on every load, so a missing
        ' file raises an exception out of Load.
        Me.Icon = New System.Drawing.Icon(System.Windows.Forms.Application.StartupPath & "\def_program.ico")

    End Sub

    ''' <summary>
    ''' The auto-connect checkbox is filled here rather than in Load, and only after
    ''' InitializeComponent has created the controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        chkAutoLogin.Checked = My.Settings.AutoConnect
    End Sub

    ''' <summary>
    ''' Capture loop, repeated in the other Set handlers: the dialog opens with the stored key and
    ''' reopens for as long as the user confirms. Each pass unregisters the current binding first so
    ''' the same or a new combination can be registered; on success the value is stored, shown, and
    ''' the handler exits.
    ''' </summary>
    Private Sub btnKeysBringToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysBringToFront.Click
        Dim dlg As New dlgKeyCapture
        dlg.nKey = My.Settings.KeyBringToFront
        dlg.lblError.Text = ""
        While dlg.ShowDialog() = vbOK
            frmMain.subUnregisterHotKey(frmMain.HOTKEY_BRING_TO_FRONT)
            If S.frmMain.funRegisterHotKey(frmMain.HOTKEY_BRING_TO_FRONT, dlg.nKey) = True Then
                My.Settings.KeyBringToFront = dlg.nKey
                txtKeysBringToFrong.Text = funKeysToString(dlg.nKey)
                Exit Sub
            Else
                txtKeysBringToFrong.Text = "not set"
                ' After a rejected combination nothing is bound for this action; nKey goes back to
                ' 0 so the reopened dialog is not handed the rejected keys again.
                dlg.nKey = 0
                dlg.lblError.Text = "Reqested HotKey is already used in the system"
            End If
        End While
        ' Reached when the user cancels, possibly after failed attempts that left nothing bound,
        ' so the stored key is registered again and the text restored from it.
        S.frmMain.funRegisterHotKey(frmMain.HOTKEY_BRING_TO_FRONT, My.Settings.KeyBringToFront)
        txtKeysBringToFrong.Text = funKeysToString(My.Settings.KeyBringToFront)
    End Sub

    ''' <summary>
    ''' Same capture loop as btnKeysBringToFront_Click, for the answer/end hotkey.
    ''' </summary>
    Private Sub btnKeysCallAnswerEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysCallAnswerEnd.Click
        Dim dlg As New dlgKeyCapture
        dlg.nKey = My.Settings.KeyAnswerEnd
        dlg.lblError.Text = ""
        While dlg.ShowDialog() = vbOK
            S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_CALL_ANSWER_END)
            If S.frmMain.funRegisterHotKey(frmMain.HOTKEY_CALL_ANSWER_END, dlg.nKey) = True Then
                My.Settings.KeyAnswerEnd = dlg.nKey
                txtKeysCallAnswerEnd.Text = funKeysToString(dlg.nKey)
                Exit Sub
            Else
                txtKeysCallAnswerEnd.Text = "not set"
                dlg.nKey = 0
                dlg.lblError.Text = "Reqested HotKey is already used in the system"
            End If
        End While
        ' On cancel the text and the binding both go back to the stored KeyAnswerEnd.
        txtKeysCallAnswerEnd.Text = funKeysToString(My.Settings.KeyAnswerEnd)
        S.frmMain.funRegisterHotKey(frmMain.HOTKEY_CALL_ANSWER_END, My.Settings.KeyAnswerEnd)
    End Sub

    ''' <summary>
    ''' Same capture loop, for the dial-selected-number hotkey.
    ''' </summary>
    Private Sub KeysDialSelectedNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeysDialSelectedNumber.Click

        Dim dlg As New dlgKeyCapture
        dlg.nKey = My.Settings.KeyDialSelected
        dlg.lblError.Text = ""
        While dlg.ShowDialog() = vbOK
            S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
            If S.frmMain.funRegisterHotKey(frmMain.HOTKEY_DIAL_SELECTED_NUMBER, dlg.nKey) = True Then
                My.Settings.KeyDialSelected = dlg.nKey
                txtKeysDialSelectedNumber.Text = funKeysToString(dlg.nKey)
                Exit Sub
            Else
                txtKeysDialSelectedNumber.Text = "not set"
                dlg.nKey = 0
                dlg.lblError.Text = "Reqested HotKey is already used in the system"
            End If
        End While
        txtKeysDialSelectedNumber.Text = funKeysToString(My.Settings.KeyDialSelected)
        S.frmMain.funRegisterHotKey(frmMain.HOTKEY_DIAL_SELECTED_NUMBER, My.Settings.KeyDialSelected)
    End Sub

    ''' <summary>
    ''' Builds a label from a Keys value: each modifier bit is tested and prefixed in the fixed
    ''' order CTRL, SHFT, ALT, and the KeyCode mask then strips the modifiers so only the base key
    ''' reaches funKeyToString. Example: Keys.Control Or Keys.Shift Or Keys.F5 gives "CTRL-SHFT-F5",
    ''' and 0 gives "not set".
    ''' </summary>
    Private Function funKeysToString(ByVal nKey As Long) As String
        Dim vbconv As New System.Windows.Forms.KeysConverter
        Dim szKey As String
        szKey = ""
        If (nKey And Keys.Control) = Keys.Control Then
            szKey = szKey & "CTRL-"
        End If
        If (nKey And Keys.Shift) = Keys.Shift Then
            szKey = szKey & "SHFT-"
        End If
        If (nKey And Keys.Alt) = Keys.Alt Then
            szKey = szKey & "ALT-"
        End If
        szKey = szKey & funKeyToString(nKey And Keys.KeyCode)
        funKeysToString = szKey
    End Function

    ''' <summary>
    ''' Clearing stores 0, which funKeysToString shows as "not set" on the next load, and drops the
    ''' system binding at once rather than waiting for Save.
    ''' </summary>
    Private Sub KeysDialSelectedNumberClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeysDialSelectedNumberClear.Click
        My.Settings.KeyDialSelected = 0
        txtKeysDialSelectedNumber.Text = "not set"
        S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_DIAL_SELECTED_NUMBER)
    End Sub

    ''' <summary>
    ''' Same clear pattern, for the bring-to-front hotkey.
    ''' </summary>
    Private Sub btnKeysBringToFrontClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysBringToFrontClear.Click
        My.Settings.KeyBringToFront = 0
        txtKeysBringToFrong.Text = "not set"
        S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_BRING_TO_FRONT)
    End Sub

    ''' <summary>
    ''' Same clear pattern, for the answer/end hotkey.
    ''' </summary>
    Private Sub btnKeysCallAnswerEndClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysCallAnswerEndClear.Click
        My.Settings.KeyAnswerEnd = 0
        txtKeysCallAnswerEnd.Text = "not set"
        S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_CALL_ANSWER_END)
    End Sub

    ''' <summary>
    ''' Maps a bare key code with no modifier bits to a short label, with 0 meaning no key. Both
    ''' OemMinus and Subtract show "-", and both Oemplus and Add show "+", so a label alone cannot
    ''' tell main-row keys from numpad keys.
    ''' </summary>
    Private Function funKeyToString(ByVal nKey As Long) As String
        Dim sTmp As String = ""
        Select Case nKey
            Case 0
                sTmp = "not set"
            Case Keys.F1
                sTmp = "F1"
            Case Keys.F2
                sTmp = "F2"
            Case Keys.F3
                sTmp = "F3"
            Case Keys.F4
                sTmp = "F4"
            Case Keys.F5
                sTmp = "F5"
            Case Keys.F6
                sTmp = "F6"
            Case Keys.F7
                sTmp = "F7"
            Case Keys.F8
                sTmp = "F8"
            Case Keys.F9
                sTmp = "F9"
            Case Keys.F10
                sTmp = "F10"
            Case Keys.F11
                sTmp = "F11"
            Case Keys.F12
                sTmp = "F12"
            Case Keys.F13
                sTmp = "F13"
            Case Keys.F14
                sTmp = "F14"
            Case Keys.F15
                sTmp = "F15"
            Case Keys.F16
                sTmp = "F16"
            Case Keys.F17
                sTmp = "F17"
            Case Keys.F18
                sTmp = "F18"
            Case Keys.F19
                sTmp = "F19"
            Case Keys.F20
                sTmp = "F20"
            Case Keys.F21
                sTmp = "F21"
            Case Keys.F22
                sTmp = "F22"
            Case Keys.F23
                sTmp = "F23"
            Case Keys.F24
                sTmp = "F24"
            Case Keys.Tab
                sTmp = "TAB"
            Case Keys.D0
                sTmp = "0"
            Case Keys.D1
                sTmp = "1"
            Case Keys.D2
                sTmp = "2"
            Case Keys.D3
                sTmp = "3"
            Case Keys.D4
                sTmp = "4"
            Case Keys.D5
                sTmp = "5"
            Case Keys.D6
                sTmp = "6"
            Case Keys.D7
                sTmp = "7"
            Case Keys.D8
                sTmp = "8"
            Case Keys.D9
                sTmp = "9"
            Case Keys.A
                sTmp = "A"
            Case Keys.B
                sTmp = "B"
            Case Keys.C
                sTmp = "C"
            Case Keys.D
                sTmp = "D"
            Case Keys.E
                sTmp = "E"
            Case Keys.F
                sTmp = "F"
            Case Keys.G
                sTmp = "G"
            Case Keys.H
                sTmp = "H"
            Case Keys.I
                sTmp = "I"
            Case Keys.J
                sTmp = "J"
            Case Keys.K
                sTmp = "K"
            Case Keys.L
                sTmp = "L"
            Case Keys.M
                sTmp = "M"
            Case Keys.N
                sTmp = "N"
            Case Keys.O
                sTmp = "O"
            Case Keys.P
                sTmp = "P"
            Case Keys.Q
                sTmp = "Q"
            Case Keys.R
                sTmp = "R"
            Case Keys.S
                sTmp = "S"
            Case Keys.T
                sTmp = "T"
            Case Keys.U
                sTmp = "U"
            Case Keys.V
                sTmp = "V"
            Case Keys.W
                sTmp = "W"
            Case Keys.X
                sTmp = "X"
            Case Keys.Y
                sTmp = "Y"
            Case Keys.Z
                sTmp = "Z"
            Case Keys.NumPad0
                sTmp = "NumPad 0"
            Case Keys.NumPad1
                sTmp = "NumPad 1"
            Case Keys.NumPad2
                sTmp = "NumPad 2"
            Case Keys.NumPad3
                sTmp = "NumPad 3"
            Case Keys.NumPad4
                sTmp = "NumPad 4"
            Case Keys.NumPad5
                sTmp = "NumPad 5"
            Case Keys.NumPad6
                sTmp = "NumPad 6"
            Case Keys.NumPad7
                sTmp = "NumPad 7"
            Case Keys.NumPad8
                sTmp = "NumPad 8"
            Case Keys.NumPad9
                sTmp = "NumPad 9"
            Case Keys.Up
                sTmp = "UP"
            Case Keys.Down
                sTmp = "DOWN"
            Case Keys.Left
                sTmp = "LEFT"
            Case Keys.Right
                sTmp = "RIGHT"
            Case Keys.Insert
                sTmp = "INS"
            Case Keys.Delete
                sTmp = "DEL"
            Case Keys.Home
                sTmp = "HOME"
            Case Keys.End
                sTmp = "END"
            Case Keys.PageUp
                sTmp = "PGUP"
            Case Keys.PageDown
                sTmp = "PGDN"
            Case Keys.Print
                sTmp = "PRINT"
            Case Keys.PrintScreen
                sTmp = "PrintScreen"
            Case Keys.Pause
                sTmp = "PAUSE"
            ' The OEM punctuation keys are labelled by their Oem1 to Oem8 positions rather than by
            ' the character they produce.
            Case Keys.OemSemicolon
                sTmp = "OEM 1"
            Case Keys.OemQuestion
                sTmp = "OEM 2"
            Case Keys.Oemtilde
                sTmp = "OEM 3"
            Case Keys.OemOpenBrackets
                sTmp = "OEM 4"
            Case Keys.OemPipe
                sTmp = "OEM 5"
            Case Keys.OemCloseBrackets
                sTmp = "OEM 6"
            Case Keys.OemQuotes
                sTmp = "OEM 7"
            Case Keys.Oem8
                sTmp = "OEM 8"
            Case Keys.OemBackslash
                sTmp = "\"
            Case Keys.OemClear
                sTmp = "CLR"
            Case Keys.Oemcomma
                sTmp = ","
            Case Keys.OemMinus
                sTmp = "-"
            Case Keys.OemPeriod
                sTmp = "."
            Case Keys.Oemplus
                sTmp = "+"
            Case Keys.Subtract
                sTmp = "-"
            Case Keys.Multiply
                sTmp = "*"
            Case Keys.Add
                sTmp = "+"
            Case Keys.Divide
                sTmp = "/"
            ' Any code not listed falls back to its numeric value, so Keys.Escape shows as "27".
            Case Else
                sTmp = Convert.ToString(nKey)
        End Select
        Return sTmp
    End Function

    ''' <summary>
    ''' Same capture loop, for the transfer hotkey; on cancel the stored KeyTransfer is shown and
    ''' registered again.
    ''' </summary>
    Private Sub btnKeysTransferSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysTransferSet.Click
        Dim dlg As New dlgKeyCapture
        dlg.nKey = My.Settings.KeyTransfer
        dlg.lblError.Text = ""
        While dlg.ShowDialog() = vbOK
            S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_TRANSFER)
            If S.frmMain.funRegisterHotKey(frmMain.HOTKEY_TRANSFER, dlg.nKey) = True Then
                My.Settings.KeyTransfer = dlg.nKey
                txtKeysTransfer.Text = funKeysToString(dlg.nKey)
                Exit Sub
            Else
                txtKeysTransfer.Text = "not set"
                dlg.nKey = 0
                dlg.lblError.Text = "Reqested HotKey is already used in the system"
            End If
        End While
        txtKeysTransfer.Text = funKeysToString(My.Settings.KeyTransfer)
        S.frmMain.funRegisterHotKey(frmMain.HOTKEY_TRANSFER, My.Settings.KeyTransfer)
    End Sub

    ''' <summary>
    ''' Same clear pattern, for the transfer hotkey.
    ''' </summary>
    Private Sub btnKeysTransferClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysTransferClear.Click
        My.Settings.KeyTransfer = 0
        txtKeysTransfer.Text = "not set"
        S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_TRANSFER)
    End Sub

    ''' <summary>
    ''' Same capture loop, for the enquiry-call hotkey; on cancel the stored KeyEnquiryCall is shown
    ''' and registered again.
    ''' </summary>
    Private Sub btnKeysEnquiryCallSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeysEnquiryCallSet.Click
        Dim dlg As New dlgKeyCapture
        dlg.nKey = My.Settings.KeyEnquiryCall
        dlg.lblError.Text = ""
        While dlg.ShowDialog() = vbOK
            S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_ENQUIRY_CALL)
            If S.frmMain.funRegisterHotKey(frmMain.HOTKEY_ENQUIRY_CALL, dlg.nKey) = True Then
                My.Settings.KeyEnquiryCall = dlg.nKey
                txtKeysEnquiryCall.Text = funKeysToString(dlg.nKey)
                Exit Sub
            Else
                txtKeysEnquiryCall.Text = "not set"
                dlg.nKey = 0
                dlg.lblError.Text = "Reqested HotKey is already used in the system"
            End If
        End While
        txtKeysEnquiryCall.Text = funKeysToString(My.Settings.KeyEnquiryCall)
        S.frmMain.funRegisterHotKey(frmMain.HOTKEY_ENQUIRY_CALL, My.Settings.KeyEnquiryCall)
    End Sub

    ''' <summary>
    ''' Same clear pattern, for the enquiry-call hotkey.
    ''' </summary>
    Private Sub btnEnquiryCallClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnquiryCallClear.Click
        My.Settings.KeyEnquiryCall = 0
        txtKeysEnquiryCall.Text = "not set"
        S.frmMain.subUnregisterHotKey(frmMain.HOTKEY_ENQUIRY_CALL)
    End Sub
End Class
