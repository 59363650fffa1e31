''' <summary>
''' The page's current-call widget. The program addresses its call commands to this widget's id
''' (cmdAnswer, cmdEndCall, cmdEnquiry, cmdDirectTransfer, cmdIACall, iax_stateEvent, ...).
''' </summary>
Public Class widgetex_currentCall
    Inherits widgetex_generic

    ''' <summary>
    ''' True while the current call is one the operator placed (the page creates the phone again
    ''' during a call); the phone clears it when the call ends.
    ''' </summary>
    Public fOutboundCall As Boolean = False

    ''' <summary>
    ''' "callstate": value1 is the id of the current call, sent with the statistics
    ''' (frmMain.funGetStats). Other states are ignored.
    ''' </summary>
    Public Overrides Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "")
        Select Case LCase(stState)
            Case "callstate"
                S.frmMain.stCurCallID = value1
        End Select
    End Sub

    ''' <summary>
    ''' Called when the widgets are deleted. This program holds no screen recorder (the
    ''' ScreenCaptureStream that frmMain imports is not part of it), so no recording is ever
    ''' running and there is nothing to stop.
    ''' </summary>
    Public Sub subStopScreenRecording(ByVal nReason As Integer)
    End Sub

End Class
