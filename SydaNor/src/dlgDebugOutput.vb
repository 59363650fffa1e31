''' <summary>
''' Shows text the caller puts in txtOutput (e.g. the audio device list), read-only so it can
''' be copied.
''' </summary>
Public Class dlgDebugOutput

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgDebugOutput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
