' Holds the fields, constants and Win32 declarations shared by the main form's partial class. Font
' smoothing is read and written through two SystemParametersInfo aliases. Global hotkeys go
' through RegisterHotKey and UnregisterHotKey and arrive as WM_HOTKEY messages. Device and power
' changes arrive as WM_DEVICECHANGE and WM_POWERBROADCAST, and the DBT and PBT codes tell those
' events apart. Worker threads, a Mutex, a ClickOnce deployment object, WithEvents MSHTML objects
' and the tray and menu controls are held as fields so every part of the partial class can reach
' them.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Deployment.Application
Imports System.Windows.Forms.HtmlDocument
Imports System.Threading
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "     Variable declarations"
    ''' <summary>
    ''' Keeping the counter in a field lets repeated reads use the same instance.
    ''' </summary>
    Private perfCPUCounter As System.Diagnostics.PerformanceCounter
    Public AppProcessID As Integer
    Dim backgroundVolumeColour As System.Drawing.Color
    ''' <summary>
    ''' A volume element is kept between 24 and 284 wide and between 24 and 90 high, so its width
    ''' can vary by 260 and its height by 66.
    ''' </summary>
    Private Const nMinVolumeWidth As Integer = 24
    Private Const nMaxVolumeWidth As Integer = 284
    Private Const nMinVolumeHeight As Integer = 24
    Private Const nMaxVolumeHeight As Integer = 90

    Dim keyLastBrowserKeyTimeStamp As DateTime

    Dim thEmergencyInOutThread As System.Threading.Thread
    Dim thSetEmergencyWebStatusThread As System.Threading.Thread
    ''' <summary>
    ''' Declared as IntPtr, the native handle type that UnregisterDeviceNotification takes.
    ''' </summary>
    Dim phDevNotify As IntPtr

    ''font smoothing related
    ''' <summary>
    ''' SystemParametersInfo is declared twice under different names. The getter passes its third
    ''' argument ByRef, so the OS writes the result back into the Integer. The setter passes the
    ''' value itself ByVal.
    ''' </summary>
    Public Declare Auto Function SystemParametersInfoGet Lib "user32" Alias "SystemParametersInfo" (ByVal intAction As Integer, ByVal intParam As Integer, ByRef pvParam As Integer, ByVal intWinIniFlag As Integer) As Boolean
    Public Declare Auto Function SystemParametersInfoSet Lib "user32" Alias "SystemParametersInfo" (ByVal intAction As Integer, ByVal intParam As Integer, ByVal pvParam As Integer, ByVal intWinIniFlag As Integer) As Boolean

    ' SystemParametersInfo Api constants / Enumerations
    Private Const SPI_GETFONTSMOOTHING As Int32 = 74
    Private Const SPI_SETFONTSMOOTHING As Int32 = 75
    ''' <summary>
    ''' These flags are combined with Or: SPIF_UPDATEINIFILE Or SPIF_SENDCHANGE gives &amp;H3, which
    ''' writes the user profile and broadcasts the change.
    ''' </summary>
    Private Const SPIF_UPDATEINIFILE As Int32 = &H1
    Private Const SPIF_SENDCHANGE As Int32 = &H2
    ''' <summary>
    ''' &amp;H1A is the WM_SETTINGCHANGE message number, the message that is broadcast when a system
    ''' parameter changes.
    ''' </summary>
    Private Const SPIF_SETTINGCHANGE As Int32 = &H1A

    ''' <summary>
    ''' The smoothing type is a separate setting from smoothing on or off, and it takes one of the
    ''' FE_ values below.
    ''' </summary>
    Private Const SPI_GETFONTSMOOTHINGTYPE As Int32 = &H200A
    Private Const SPI_SETFONTSMOOTHINGTYPE As Int32 = &H200B

    ''' <summary>
    ''' The ByVal setter passes one of these values directly as pvParam: 2 selects ClearType and 1
    ''' selects standard smoothing.
    ''' </summary>
    Private Const FE_FONTSMOOTHINGCLEARTYPE = 2
    Private Const FE_FONTSMOOTHINGSTANDARD = 1
    Private Const FE_FONTSMOOTHINGNOTYPE = 0

#End Region

    ''' <summary>
    ''' Modifiers are combined with Or before they go to RegisterHotKey, so Ctrl+Alt is MOD_CONTROL
    ''' Or MOD_ALT, giving &amp;H3.
    ''' </summary>
    Public Const MOD_ALT As Integer = &H1
    Public Const MOD_CONTROL As Integer = &H2
    Public Const MOD_SHIFT As Integer = &H4

    ''' <summary>
    ''' When this message arrives, its WParam holds the id that was given to RegisterHotKey.
    ''' </summary>
    Public Const WM_HOTKEY As Integer = &H312
    ''' <summary>
    ''' &amp;H10 is the number of the WM_CLOSE message.
    ''' </summary>
    Public Const WM_CLOSEBTN As Integer = &H10

    ''' <summary>
    ''' These values are flags for RegisterDeviceNotification: &amp;H4 Or 0 gives 4, which requests
    ''' every interface class and names a window as the recipient.
    ''' </summary>
    Public Const DEVICE_NOTIFY_ALL_INTERFACE_CLASSES As Integer = &H4
    Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Short = 0
    Private Const WM_POWERBROADCAST As Integer = &H218
    ''' <summary>
    ''' This value arrives in the WParam of WM_POWERBROADCAST and signals that the system is about
    ''' to suspend.
    ''' </summary>
    Private Const PBT_APMSUSPEND As Integer = &H4
    Private Const WM_DEVICECHANGE As Integer = &H219 ' After Vista http://msdn.microsoft.com/en-us/library/aa363480%28v=VS.85%29.aspx
    ''' <summary>
    ''' Arrival and removal codes come in the WParam of WM_DEVICECHANGE.
    ''' </summary>
    Private Const DBT_DEVICEARRIVAL As Integer = &H8000
    Private Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Private Const DBT_DEVNODES_CHANGED As Integer = &H7
    ''' <summary>
    ''' These are the dbch_devicetype values of the DEV_BROADCAST_HDR that LParam points to on
    ''' arrival and removal.
    ''' </summary>
    Private Const DBT_DEVTYP_OEM As Integer = &H0
    Private Const DBT_DEVTYP_VOLUME As Integer = &H2 ' Logical volume
    Private Const DBT_DEVTYP_PORT As Integer = &H3
    Private Const DBT_DEVTYP_DEVICEINTERFACE As Integer = &H5
    Private Const DBT_DEVTYP_HANDLE As Integer = &H6

    Public intOldWindowState As FormWindowState


    ''' <summary>
    ''' The cbSize field of the structure must be set before the call. Idle time is
    ''' Environment.TickCount minus dwTime, so 90000 minus 60000 gives 30 seconds idle.
    ''' </summary>
    Public Declare Auto Function GetLastInputInfo Lib "user32.dll" (ByRef plii As LASTINPUTINFO) As Boolean
    Private Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Private Declare Auto Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nCmdShow As ShowWindowCommands) As Boolean

    ''' <summary>
    ''' SetLastError makes a False result readable through Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function UnregisterDeviceNotification(ByVal Handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The high bit of the result, tested with And &amp;H8000, shows whether the key is down at the
    ''' moment of the call.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vkey As Integer) As Integer
    'WM_HOTKEY for hotkey
    ''' <summary>
    ''' This returns False when the key combination is already registered elsewhere. The id must be
    ''' unique for this window, and the same hwnd and id must be passed to UnregisterHotKey.
    ''' </summary>
    Public Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Public Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Boolean


    ''' <summary>
    ''' Name this window logs under (clsCC4WebExternalObject's SendEvent errors).
    ''' </summary>
    Public Const msOcx As String = "SydaNor"

#Region "    Menu Object Globals"

    ''' <summary>
    ''' As a field, the Mutex object stays referenced for as long as the form exists.
    ''' </summary>
    Private mutexRunning As System.Threading.Mutex

    Dim blCheckingUpdate As Boolean
    Public MsiInstalled As Boolean

    Dim dlgSoftwareUpdate As dlgUpdate

    Dim blRefreshClicked As Boolean


    ' This boolean has to represent what the users thinks is his/her desire. Not what Opserver thinks.


    Dim tProcessPolling As System.Threading.Thread

    ''' <summary>
    ''' WithEvents lets ClickOnce update events be handled with Handles clauses.
    ''' </summary>
    Public WithEvents ADUpdateAsync As ApplicationDeployment

    Dim procExternalBrowser As Process
    ''' <summary>
    ''' WithEvents lets the form handle events from the MSHTML document and window directly.
    ''' </summary>
    Dim WithEvents objDoc As mshtml.HTMLDocument
    Dim WithEvents objWind As mshtml.HTMLWindow2


#End Region


#Region "    Designer generated code"
    ''' <summary>
    ''' Components placed in this container are disposed along with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Public WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Public WithEvents timPresence As System.Windows.Forms.Timer
    Friend WithEvents VoipSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSoftRefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDesignModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddWidgetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveSizePositionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseContingencyNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEndSessionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSnapshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AudioLoopbackOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AudioLoopbackNetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AudioLoopbackPortaudioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnumerateAudioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVoipDebugOnOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVoipStatsOnOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerCommunicationDisabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each of these menu items names a browser.
    ''' </summary>
    Friend WithEvents FirefoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirefoxToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExploreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EdigeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SafariToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChromeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region

End Class
