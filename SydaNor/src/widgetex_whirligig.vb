''' <summary>
''' Passes the whirligig message event on to the shared session S as a balloon message. Every other
''' event state is ignored, and Shutdown does nothing.
''' </summary>
Public Class widgetex_whirligig
    Implements IWidgetExtension

    Private oProperties As New clsWidgetExProperties

    Public Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "") Implements IWidgetExtension.EventHandler

        Select Case stState
            ' Only value1 and value2 are used for this state. The other value arguments are
            ' ignored.
            Case "cc4webWhirligigMessage"
                S.ShowBaloonMessage(value1, value2, False, S.bNeverDisplayBalloon)
        End Select

    End Sub

    ''' <summary>
    ''' Each call returns the same instance that was created with this object, so changes to P
    ''' persist.
    ''' </summary>
    ReadOnly Property P As clsWidgetExProperties Implements IWidgetExtension.P
        Get
            Return oProperties
        End Get
    End Property

    Public Sub Shutdown() Implements IWidgetExtension.Shutdown
    End Sub

End Class
