' Runs a cancellable countdown before an automatic login. The owner pushes the remaining seconds
' through SetTime, and Stop sets Stopped, asks ParentControl to disable its timer, then closes the
' form.
Imports System.Windows.Forms
Imports System.Drawing

Public Class frmAutoLogin
    Public Stopped As Boolean = False
    ''' <summary>
    ''' The caller must assign this before Stop can be pressed, because btnStop_Click uses it
    ''' without a check.
    ''' </summary>
    Public ParentControl As LoginStuff

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Stopped = True
        ParentControl.DisableAutoLoginTimer()
        Me.Close()
    End Sub

    Public Sub SetTime(ByVal nTime As Integer)
        txtTime.Text = Convert.ToString(nTime) + " secs left"
    End Sub

    Private Sub frmAutoLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
