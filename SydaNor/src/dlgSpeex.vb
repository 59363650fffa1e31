''' <summary>
''' Edits the Speex codec settings of the VoIP engine (frmVoIPSetup's Speex button): Setup shows the
''' current ones, and after OK the properties hold the chosen ones.
''' </summary>
Public Class dlgSpeex

    ''' <summary>
    ''' Shows the engine's settings. The flags count as set when not 0; numbers outside the
    ''' boxes' ranges are shown at the nearest end.
    ''' </summary>
    Public Sub Setup(ByVal nDecodeEnhance As Integer, ByVal sQuality As Single, ByVal nVBR As Integer, ByVal nComplexity As Integer)
        chkDecodeEnhance.Checked = (nDecodeEnhance <> 0)
        chkVBR.Checked = (nVBR <> 0)
        nudQuality.Value = Math.Max(nudQuality.Minimum, Math.Min(nudQuality.Maximum, CDec(sQuality)))
        nudComplexity.Value = Math.Max(nudComplexity.Minimum, Math.Min(nudComplexity.Maximum, CDec(nComplexity)))
    End Sub

    Public ReadOnly Property DecodeEnhance As Boolean
        Get
            Return chkDecodeEnhance.Checked
        End Get
    End Property

    Public ReadOnly Property Quality As Single
        Get
            Return CSng(nudQuality.Value)
        End Get
    End Property

    Public ReadOnly Property VBR As Boolean
        Get
            Return chkVBR.Checked
        End Get
    End Property

    Public ReadOnly Property Complexity As Integer
        Get
            Return CInt(nudComplexity.Value)
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSpeex_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
