''' <summary>
''' A page widget the program takes no part in (any type CreateWidget does not name): the page
''' does its work, so the client only keeps its properties, for events addressed to its id.
''' </summary>
Public Class widgetex_generic
    Implements IWidgetExtension

    Private oProperties As New clsWidgetExProperties

    ReadOnly Property P As clsWidgetExProperties Implements IWidgetExtension.P
        Get
            Return oProperties
        End Get
    End Property

    ''' <summary>
    ''' No event of this widget needs the client, so every state is ignored.
    ''' </summary>
    Public Overridable Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "") Implements IWidgetExtension.EventHandler
    End Sub

    ''' <summary>
    ''' Nothing runs on the client for this widget.
    ''' </summary>
    Public Overridable Sub Shutdown() Implements IWidgetExtension.Shutdown
    End Sub

End Class

''' <summary>
''' The page's browser widget (S.DefaultWebBrowser); the page renders it.
''' </summary>
Public Class widgetex_webBrowser
    Inherits widgetex_generic
End Class

''' <summary>
''' The page's queue/call list widget; the page renders it.
''' </summary>
Public Class widgetex_QCL
    Inherits widgetex_generic
End Class

''' <summary>
''' The page's test widget.
''' </summary>
Public Class widgetex_test
    Inherits widgetex_generic
End Class
