''' <summary>
''' A plain information box for notices to the user. frmMain creates one with itself and shows
''' nothing in it yet.
''' </summary>
Public Class dlgGeneralInformation

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgGeneralInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
