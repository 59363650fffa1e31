''' <summary>
''' Captures one hot key. nKey is a Keys value: the key code in the low 16 bits plus the Shift
''' (&amp;H10000), Control (&amp;H20000) and Alt (&amp;H40000) bits, the form that
''' frmMain.funRegisterHotKey splits. Example: Ctrl+Shift+F5 is &amp;H30074. 0 is "not set".
''' </summary>
Public Class dlgKeyCapture
    Private nKeyValue As Long = 0

    ''' <summary>
    ''' Setting it shows the key, so a caller that resets it to 0 reopens the dialog on "not set".
    ''' </summary>
    Public Property nKey As Long
        Get
            Return nKeyValue
        End Get
        Set(ByVal nVal As Long)
            nKeyValue = nVal
            If nVal = 0 Then
                txtKey.Text = "not set"
            Else
                txtKey.Text = New KeysConverter().ConvertToString(CType(nVal, Keys))
            End If
        End Set
    End Property

    Private Sub txtKey_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txtKey.PreviewKeyDown
        ' Tab, Enter and Escape come to KeyDown as keys to capture instead of moving focus or
        ' closing the dialog.
        e.IsInputKey = True
    End Sub

    Private Sub txtKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKey.KeyDown
        e.SuppressKeyPress = True
        e.Handled = True
        ' A modifier alone is no hot key: wait for the key that comes with it.
        Select Case e.KeyCode
            Case Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.LWin, Keys.RWin
                Exit Sub
        End Select
        nKey = CLng(e.KeyData)
        lblError.Text = ""
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKeyCapture_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub

    Private Sub dlgKeyCapture_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The dialog is shown again after a refused key, so each showing starts in the key box.
        If Me.Visible Then
            txtKey.Select()
            txtKey.SelectionLength = 0
        End If
    End Sub
End Class
