''' <summary>
''' Holds the state of one client session: login details and the URL list used to reach the server,
''' the mode and licence flags, handles to the main form and its browser, and the live widget
''' extensions. Widget finds an extension by its node ID. ShowBaloonMessage shows tray-icon alerts
''' through frmMain's NotifyIcon1 and reads the current call widget to decide whether an alert
''' applies.
''' </summary>
Friend Class clsSessionEx
    Public Running As Boolean
    ''' <summary>
    ''' Widget scans this collection in order. Each item must implement IWidgetExtension, because
    ''' the For Each loop casts every item to that type.
    ''' </summary>
    Public Widgets As New Collection
    Public colX As Collection         'enhanced code

    Public LoginUsername As String
    Public LoginPassword As String
    Public LoginWebSite As String           'varchar(50)   ,
    Public AbsoluteUri As String
    Public LoginFullName As String
    Public AuthorityNodeTable As String
    Public AuthorityNodeID As Integer
    Public ConfigurationName As String
    Public OperatorID As Integer
    Public FeatureListRaw As String
    Public FeatureList As Collection
    Public DemoMode As Boolean = False   'this flag is set if the configration = demo
    Public DesignMode As Boolean = False
    Public AllowedToDesign As Boolean = False   'set True if the licence allows us to design the site
    Public DebugMode As Boolean = False
    Public CellSelectMode As Boolean  'set TRUE on first cellselectmode button
    Public CellSelectingWidget As Integer   '0 if not designing otherswise the nodeid of the data cell widget currently being defined
    Public ExtraLoggingMode As Boolean
    Public ReloadCount As Integer ' May be POINTLESS as it ALWAYS = 0
    Public ConfigID As Integer
    Public LicenceLevelRequired As Integer
    Public SessionWLSID As Long ' unique session key called from server for restricting logins
    Public LicenceID As Long

    Public frmMain As frmMain
    Public WebBroswerArea As WebBrowser
    Public CC4WebExternalObject As clsCC4WebExternalObject
    Public WebBrowserEval As frmMain.WebBrowserEvalInvoker
    Public colSlowDispatchItems As New Collection
    Public LastServerHeartbeat As DateTime

    Public DefaultWebBrowser As widgetex_webBrowser
    Public ConnectionWidget As widgetex_connection
    Public VoipHelper As VoIPHelper
    Public VoIPPhone As widgetex_VoIPphone
    Public InOutWidget As widgetex_opInOut
    Public CurrentCallWidget As widgetex_currentCall
    Public QCL As widgetex_QCL
    Public bAlwaysDisplayBalloonOnRinging As Boolean = False
    Public bNeverDisplayBalloon As Boolean = False
    Public LoginURL As String = ""
    Public LoginBackupURL As String = ""
    ''' <summary>
    ''' Starts as an empty list, so code that reads it before it is filled simply finds no entries.
    ''' </summary>
    Public EmergencyURL As IList(Of frmMain.EMERGENCY_URLS) = New List(Of frmMain.EMERGENCY_URLS)
    Public CurrentLoginURL As String = ""
    Public StartingLoginURL As String = ""
    Public LoginURLPos As Integer = 0
    Public LoginBackupURLPos As Integer = 0
    Public UsingBackupURL As Boolean = False
    Public LoggedIn As Boolean = False
    '-------------------------------------------------------------------------------------------------------------
    Public Function Widget(ByVal ByNodeID As Integer) As IWidgetExtension
        For Each oWE As IWidgetExtension In Widgets
            If oWE.P.WidgetID = ByNodeID Then Return oWE
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' blNeverShowBalloonTip takes precedence: it hides the tray icon and returns before any other
    ''' check. Otherwise a balloon shows for 30000 ms only when the main window is minimized or
    ''' blEvenIfMainWindowIsVisible is True. When neither holds, the icon's visibility is left
    ''' unchanged.
    ''' </summary>
    Public Sub ShowBaloonMessage(ByVal stTitle As String, ByVal stMessage As String, Optional ByVal blEvenIfMainWindowIsVisible As Boolean = False, Optional ByVal blNeverShowBalloonTip As Boolean = False)
        If blNeverShowBalloonTip Then
            frmMain.NotifyIcon1.Visible = False
            Return
        End If
        ' No balloon is shown while the current call widget's fOutboundCall flag is set, whatever
        ' the other arguments are.
        If Not S.CurrentCallWidget.fOutboundCall Then
            If blEvenIfMainWindowIsVisible Or frmMain.WindowState = FormWindowState.Minimized Then
                frmMain.NotifyIcon1.Visible = True
                frmMain.NotifyIcon1.ShowBalloonTip(30000, stTitle, stMessage, ToolTipIcon.Info)
            End If
        End If
    End Sub
End Class
''' <summary>
''' Configuration for a single widget. The Raw strings sit alongside the parsed collections they
''' correspond to.
''' </summary>
Public Class clsWidgetExProperties
    Public WidgetID As Integer
    Public WidgetType As String
    Public WidgetName As String
    Public ActionKey As String
    Public FeatureListRaw As String
    Public FeatureList As Collection
    Public Data1 As Integer
    Public Data2 As Integer
    Public Data3 As Integer
    Public Data4 As Integer
    Public Data5 As Integer
    Public Data6 As Integer
    Public Data7 As Integer
    Public Data8 As Integer
    Public Key1 As String
    Public Key2 As String
    Public Message1 As String
    Public Message2 As String
    Public IDListRaw As String
    Public IDList As Collection
    Public URL1 As String
    Public URL2 As String

    ''' <summary>
    ''' Compares both sides in lower case, so "VoIP" matches a stored "voip". The VB Collection is
    ''' 1-based, so the loop runs from 1 to Count. An empty list returns False. FeatureList must be
    ''' assigned before this is called.
    ''' </summary>
    Public Function IsFeatureSupported(ByVal stFeatureName As String) As Boolean
        For i = 1 To FeatureList.Count
            If FeatureList.Item(i).ToString.ToLower = stFeatureName.ToLower Then Return True
        Next
        Return False
    End Function

End Class
