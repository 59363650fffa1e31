' Holds the public state of a Windows Forms user control (expansion heights, idle and mute flags,
' health values, display options), sets it up in the constructor, and reports client version and
' host details to the server. SendCC4winInfo gathers the application version and a VoIP version
' from S.frmMain and sends them through CommunicationWithServer under this widget's ID.
Imports VB = Microsoft.VisualBasic
Imports System.Web.HttpUtility


'replaces Connection_Event - sort of

Partial Public Class widgetex_connection
    Inherits System.Windows.Forms.UserControl
    Implements IWidgetExtension

    Public fShowSpeexConfigButton As Boolean = False

    ' For knowing how much to expand by
    Public nMaxHeight As Integer = 28

    Public blExpanded As Boolean = False
    Public UnExpandedHeight As Integer = 3

    Public CC4WebHealth As Integer = 0
    Public CC4WebHealthPing As Long = 0

    Public blUseStatsTimer As Boolean = False
    Public blDoInitialTraceRt As Boolean = False
    Public blShowServerConnectionInfo As Boolean = False

    Public IdleTimeout As Long = 0
    Public IdleStateToUse As Integer = 0
    Public IdleEnabled As Boolean = False
    Public IdleLocalControl As Boolean = False
    Public RemoteQuelched As Boolean = False
    Public LocalMuted As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so the designer-made controls exist before the overlay
    ''' icon array and properties object are built; VoIP debug and stats modes start off.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        subCreateOverlayGreenIconArray()
        oProperties = New clsWidgetExProperties
        blInVoIPDebugMode = False
        blInVoIPStatsMode = False
    End Sub


    Sub SendCC4winInfo()
        Dim sCurrentVersionString As String
        sCurrentVersionString = "SydaNor version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision

        Dim s3CXVoice As String
        Dim n3CXVoice As Long
        s3CXVoice = S.frmMain.GetVoipVersion(n3CXVoice)

        ' The numeric version skips Build, for example 2.3.x.15 gives 2*10000 + 3*100 + 15 =
        ' 20315.
        CommunicationWithServer.subDispatch(P.WidgetID, "cc4winInfo", sCurrentVersionString & ".  IAX DLL version: " & s3CXVoice & " Host:" & My.Computer.Name & " OS:" & My.Computer.Info.OSFullName, n3CXVoice.ToString, (My.Application.Info.Version.Major * 10000 + My.Application.Info.Version.Minor * 100 + My.Application.Info.Version.Revision).ToString, "", "", True)
    End Sub

End Class
