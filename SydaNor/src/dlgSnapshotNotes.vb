''' <summary>
''' Asks for the notes sent with a snapshot. Cancel sends no snapshot.
''' </summary>
Public Class dlgSnapshotNotes

    ''' <summary>
    ''' Reason reads the text box directly, so callers read it after ShowDialog returns, before the
    ''' form is disposed.
    ''' </summary>
    Public ReadOnly Property Reason As String
        Get
            Return txtReason.Text
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult makes ShowDialog return OK. Cancel returns Cancel, and then no
        ' snapshot is sent.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSnapshotNotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
