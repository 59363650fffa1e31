''' <summary>
''' Shows the download of a new version. frmMain fills txtDownloadStatus and ctlProgressBar (in
''' bytes) from the update events and closes the dialog before it restarts.
''' </summary>
Public Class dlgUpdate

    Private Sub dlgUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
