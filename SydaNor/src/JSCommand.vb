''' <summary>
''' A debug window: Execute runs the typed script in the console page through S.WebBrowserEval
''' and shows what the script returns (empty when the page gives nothing back or has no document).
''' </summary>
Public Class JSCommand

    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        Try
            txtResult.Text = S.WebBrowserEval(txtCommand.Text)
        Catch ex As Exception
            txtResult.Text = ex.Message
            S.frmMain.LogEvent("SydaNor", "JS Execute error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub JSCommand_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
