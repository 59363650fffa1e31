''' <summary>
''' A widget of the console page on the client side. clsCC4WebExternalObject creates one per
''' "create" event, keeps it in S.Widgets and passes it every later event addressed to its
''' WidgetID.
''' </summary>
Public Interface IWidgetExtension
    ''' <summary>
    ''' The widget's id, type, name and the other values of its "create" event.
    ''' </summary>
    ReadOnly Property P As clsWidgetExProperties
    ''' <summary>
    ''' Handles one page event (state, values already unescaped); unknown states do nothing.
    ''' </summary>
    Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "")
    ''' <summary>
    ''' Stops what the widget runs (engine, timers, threads).
    ''' </summary>
    Sub Shutdown()
End Interface
