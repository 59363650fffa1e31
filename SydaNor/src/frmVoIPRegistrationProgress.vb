''' <summary>
''' Shown while the phone registers with the VoIP servers (widgetex_VoIPphone.RegisterSite). The
''' phone closes it when the round ends; OK_Button stays hidden until the phone offers it as
''' "Retry", which closes the dialog and starts a new round.
''' </summary>
Public Class frmVoIPRegistrationProgress

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
        If S.VoIPPhone IsNot Nothing Then S.VoIPPhone.RegisterSiteRetry()
    End Sub

    Private Sub frmVoIPRegistrationProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
