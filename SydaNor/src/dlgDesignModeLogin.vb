''' <summary>
''' Asks for the user name and password that allow design mode. The caller checks them with the
''' server and shows the dialog again, fields kept, while they are empty.
''' </summary>
Public Class dlgDesignModeLogin

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDesignModeLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
