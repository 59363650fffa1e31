''' <summary>
''' The page's operator in/out widget. It keeps the operator's state as the server reports it,
''' logs the operator in once the phone is ready (DoAutoLogin) and holds the logged-out
''' acknowledgement frmMain.subProcessPolling waits for after cmdLogOut.
''' </summary>
Public Class widgetex_opInOut
    Inherits widgetex_generic

    ''' <summary>
    ''' The operator's state as last reported: 0 logged out, 1 in and ready for calls, any other
    ''' value a break state (the idle timer only sends a break from state 1).
    ''' </summary>
    Public OperatorState As Integer = 0
    ''' <summary>
    ''' True once the server reports the operator logged out.
    ''' </summary>
    Public fLoggedOutAck As Boolean = False
    ''' <summary>
    ''' The phone sets this False when it has no usable audio device (and no contingency number),
    ''' so DoAutoLogin does not log such an operator in.
    ''' </summary>
    Public OpLoginEnabled As Boolean = True

    ''' <summary>
    ''' "operatorstate": value1 is the operator's new state (see OperatorState). Other states are
    ''' ignored.
    ''' </summary>
    Public Overrides Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "")
        Select Case LCase(stState)
            Case "operatorstate"
                OperatorState = CInt(Val(value1))
                fLoggedOutAck = (OperatorState = 0)
                S.LoggedIn = Not fLoggedOutAck
        End Select
    End Sub

    ''' <summary>
    ''' Asks the server to log the operator in, unless login is disabled or the operator is
    ''' already in.
    ''' </summary>
    Public Sub DoAutoLogin()
        If OpLoginEnabled And OperatorState = 0 Then
            CommunicationWithServer.subDispatch(P.WidgetID, "cmdLogIn", "IN", "", "", "", "", True)
        End If
    End Sub

End Class
