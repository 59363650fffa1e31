' Shows logout status in a form the user cannot close. FormClosing cancels every close until
' AllowClosing is True, so the owner must set that before closing the form itself.
Imports System.Windows.Forms
Imports System.Drawing

Public Class frmLogoutProgress
    Public AllowClosing As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLogoutProgress_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not AllowClosing
    End Sub

    Private Sub frmLogoutProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub

    Private Sub frmLogoutProgress_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Moves focus off the status text box and clears its selection, so the status text is not
        ' shown highlighted whenever the form is shown.
        ProgressBar1.Focus()
        txtStatus.SelectionLength = 0
    End Sub
End Class
