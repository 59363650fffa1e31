''' <summary>
''' The console browser. It adds NavigateError, which the plain WebBrowser does not raise: the
''' browser's DWebBrowserEvents2 sink (dlgAbout.vb) is connected when the browser control
''' creates its own sink, and disconnected with it.
''' </summary>
Public Class WebBrowser2
    Inherits WebBrowser

    Private objCookie As AxHost.ConnectionPointCookie
    Private objHelper As WebBrowser2EventHelper

    ''' <summary>
    ''' Raised when a navigation of the page or of one of its frames fails. Setting e.Cancel stops
    ''' the browser from showing its own error page.
    ''' </summary>
    Public Event NavigateError As WebBrowserNavigateErrorEventHandler

    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Protected Overrides Sub CreateSink()
        MyBase.CreateSink()
        ' ActiveXInstance is the browser's COM object. It is Nothing where there is no engine, and
        ' then no sink is connected.
        If Me.ActiveXInstance IsNot Nothing Then
            objHelper = New WebBrowser2EventHelper(Me)
            objCookie = New AxHost.ConnectionPointCookie(Me.ActiveXInstance, objHelper, GetType(DWebBrowserEvents2))
        End If
    End Sub

    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Protected Overrides Sub DetachSink()
        If objCookie IsNot Nothing Then
            objCookie.Disconnect()
            objCookie = Nothing
        End If
        MyBase.DetachSink()
    End Sub

    Protected Overridable Sub OnNavigateError(ByVal e As WebBrowserNavigateErrorEventArgs)
        RaiseEvent NavigateError(Me, e)
    End Sub

    ''' <summary>
    ''' Receives the browser's NavigateError call and hands it on as the event. The ByRef Cancel
    ''' carries the handler's answer back to the browser.
    ''' </summary>
    <ClassInterface(ClassInterfaceType.None)>
    Private Class WebBrowser2EventHelper
        Inherits StandardOleMarshalObject
        Implements DWebBrowserEvents2

        Private objParent As WebBrowser2

        Public Sub New(ByVal objParent As WebBrowser2)
            Me.objParent = objParent
        End Sub

        Public Sub NavigateError(ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, ByRef Cancel As Boolean) Implements DWebBrowserEvents2.NavigateError
            ' The frame name is Nothing for a failure of the page itself.
            Dim e As New WebBrowserNavigateErrorEventArgs(CStr(URL), CStr(Frame), CInt(StatusCode), Cancel)
            objParent.OnNavigateError(e)
            Cancel = e.Cancel
        End Sub
    End Class
End Class

''' <summary>
''' Url is the address that failed and Frame the name of the frame it was loading into ("" or
''' Nothing for the page itself). StatusCode is an HTTP status (e.g. 404) or a negative INET_E code
''' (see INet).
''' </summary>
Public Class WebBrowserNavigateErrorEventArgs
    Inherits EventArgs

    Public Sub New(ByVal stUrl As String, ByVal stFrame As String, ByVal nStatusCode As Integer, ByVal fCancel As Boolean)
        Url = stUrl
        Frame = stFrame
        StatusCode = nStatusCode
        Cancel = fCancel
    End Sub

    Public Property Url As String
    Public Property Frame As String
    Public Property StatusCode As Integer
    Public Property Cancel As Boolean
End Class

''' <summary>
''' The URL moniker (urlmon) error codes a navigation can fail with. As HRESULTs they are
''' negative Integers, e.g. INET_E_CANNOT_CONNECT = &amp;H800C0004 = -2146697212.
''' </summary>
Public NotInheritable Class INet
    Public Const INET_E_INVALID_URL As Integer = &H800C0002
    Public Const INET_E_NO_SESSION As Integer = &H800C0003
    Public Const INET_E_CANNOT_CONNECT As Integer = &H800C0004
    Public Const INET_E_RESOURCE_NOT_FOUND As Integer = &H800C0005
    Public Const INET_E_OBJECT_NOT_FOUND As Integer = &H800C0006
    Public Const INET_E_DATA_NOT_AVAILABLE As Integer = &H800C0007
    Public Const INET_E_DOWNLOAD_FAILURE As Integer = &H800C0008
    Public Const INET_E_AUTHENTICATION_REQUIRED As Integer = &H800C0009
    Public Const INET_E_NO_VALID_MEDIA As Integer = &H800C000A
    Public Const INET_E_CONNECTION_TIMEOUT As Integer = &H800C000B
    Public Const INET_E_INVALID_REQUEST As Integer = &H800C000C
    Public Const INET_E_UNKNOWN_PROTOCOL As Integer = &H800C000D
    Public Const INET_E_SECURITY_PROBLEM As Integer = &H800C000E
    Public Const INET_E_CANNOT_LOAD_DATA As Integer = &H800C000F
    Public Const INET_E_CANNOT_INSTANTIATE_OBJECT As Integer = &H800C0010
    Public Const INET_E_REDIRECT_FAILED As Integer = &H800C0014
    Public Const INET_E_REDIRECT_TO_DIR As Integer = &H800C0015
    Public Const INET_E_CANNOT_LOCK_REQUEST As Integer = &H800C0016
    Public Const INET_E_USE_EXTEND_BINDING As Integer = &H800C0017
    Public Const INET_E_TERMINATED_BIND As Integer = &H800C0018
    Public Const INET_E_INVALID_CERTIFICATE As Integer = &H800C0019
    Public Const INET_E_CODE_DOWNLOAD_DECLINED As Integer = &H800C0100
    Public Const INET_E_RESULT_DISPATCHED As Integer = &H800C0200
    Public Const INET_E_CANNOT_REPLACE_SFP_FILE As Integer = &H800C0300
    Public Const INET_E_CODE_INSTALL_SUPPRESSED As Integer = &H800C0400
    Public Const INET_E_CODE_INSTALL_BLOCKED_BY_HASH_POLICY As Integer = &H800C0500

    Private Sub New()
    End Sub
End Class
