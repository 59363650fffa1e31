' Offers the user a choice between retrying and an emergency alternative. Retry reports the choice
' after the form closes and stays True if the form is closed any other way.
Imports System.Windows.Forms
Imports System.Drawing
Public Class frmEmergencyURLOrRetry
    Public Retry As Boolean = True

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        ' Closed rather than hidden: under Mono a hidden dialog leaves its owner disabled.
        Me.Close()
        Retry = True
    End Sub

    Private Sub btnEmergency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmergency.Click
        Me.Close()
        ' The field is assigned after Close, and the caller still reads it from the closed form
        ' object.
        Retry = False
    End Sub

    Private Sub frmEmergencyURLOrRetry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
