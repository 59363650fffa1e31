''' <summary>
''' The VoIP debug window: registration, call and network messages of the phone, newest on top.
''' Closing it only hides it, until ClosingDown has been called.
''' </summary>
Public Class FrmVoIPHelper
    Dim blClosingDown As Boolean

    ''' <summary>
    ''' Must be called before a real close, or FormClosing cancels it.
    ''' </summary>
    Public Sub ClosingDown()
        blClosingDown = True
    End Sub

    ''' <summary>
    ''' Puts stText on top of the window's text. Call this on the UI thread.
    ''' </summary>
    Public Sub subUpdateText(ByVal stText As String)
        txtInfo.Text = stText & txtInfo.Text
    End Sub

    Private Sub FrmVoIPHelper_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath() & "\def_program.ico")
    End Sub

    Private Sub FrmVoIPHelper_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Unless ClosingDown was called first, closing is cancelled and the window is only hidden.
        ' The main form's toggle is then called, so the menus read "Show" again.
        If Not blClosingDown Then
            e.Cancel = True
            Me.Visible = False
            S.frmMain.ToggelVoIPDebug()
        End If
    End Sub
End Class
