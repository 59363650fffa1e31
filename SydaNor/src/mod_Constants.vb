Option Explicit On

''' <summary>
''' Constants shared by the widget system.
''' </summary>
Module mod_Constants

    ''' <summary>
    ''' Source name of the program's event log entries.
    ''' </summary>
    Public Const MainLogName As String = "SydaNor"

    ' Negative widget ids the page (and the program itself, as -3, -11, -12) uses to address a
    ' widget by role rather than by its id: SendEvent maps -id to the widget of that role.
    Public Const redirect_to_connection_widget As Integer = 3
    Public Const redirect_to_opinout_widget As Integer = 11
    Public Const redirect_to_default_phone_widget As Integer = 12
    Public Const redirect_to_current_call_widget As Integer = 13
    Public Const redirect_to_default_browser_widget As Integer = 14

End Module
