' Declares the types nested in frmMain: Win32 interop structures for idle-time queries and
' device-change notifications, Cdecl delegate signatures, window show commands, emergency-server
' bit flags, command-line argument kinds and an emergency URL record. There are only declarations
' and no methods, so nothing here is called in any order.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Web


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents DaldaviaDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaldaviaTest1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaldaviaTest2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaldaviaDtmf1SecToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaldaviaDtmf2SecToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaldaviaDtmf3SecToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "VOIP"

    ''' <summary>
    ''' Matches the Win32 LASTINPUTINFO layout: cbSize must be set to the marshalled size, 8 bytes,
    ''' before GetLastInputInfo is called, and dwTime comes back as the tick count of the last
    ''' input.
    ''' </summary>
    Public Structure LASTINPUTINFO
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> Public cbSize As Int32

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)> Public dwTime As Int32
    End Structure

#End Region
#Region "Delegates"

    ''' <summary>
    ''' The Cdecl attribute only affects these delegates when one is marshalled to a native function
    ''' pointer.
    ''' </summary>
    <Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Delegate Sub LoginEnableInvoker(ByVal fEnable As Boolean, ByVal blResize As Boolean)
    <Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Delegate Function WebBrowserEvalInvoker(ByVal obj As Object) As String
    <Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Delegate Sub SetProcessPollingDlgTextInvoker(ByVal stText As String)
    <Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Delegate Sub CloseProcessPollingDlgInvoker()

#End Region


    ''' <summary>
    ''' Common header of a WM_DEVICECHANGE broadcast; dbch_devicetype tells which larger structure
    ''' the same pointer can be read as.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure DEV_BROADCAST_HDR
        Dim dbch_size As Int32
        Dim dbch_devicetype As Int32
        Dim dbch_reserved As Int32
    End Structure

    ' The CharSet must match the character set of the VB application
    ' Use Unicode (2 bytes per character) on NT or XP and Ansi (1 byte per character) on Win98 and WinMe
    <Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential,
          CharSet:=System.Runtime.InteropServices.CharSet.Unicode)>
    Public Structure DEV_BROADCAST_DEVICEINTERFACE
        ''' <summary>
        ''' Must hold the marshalled size: 12 header bytes plus 16 GUID bytes plus 128 Unicode chars
        ''' at 2 bytes each gives 284.
        ''' </summary>
        Dim dbcc_size As Int32
        Dim dbcc_devicetype As Int32
        Dim dbcc_reserved As Int32

        ''' <summary>
        ''' Sixteen raw bytes, which New Guid(dbcc_classguid) turns into the interface class GUID.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, ArraySubType:=Runtime.InteropServices.UnmanagedType.U1,
                     SizeConst:=16)>
        Public dbcc_classguid() As Byte

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)>
        Public dbcc_name() As Char
    End Structure

    ' Show Window
    Public Enum ShowWindowCommands As Integer
        SW_HIDE = 0
        SW_SHOWNORMAL = 1
        SW_SHOWMINIMIZED = 2
        ''' <summary>
        ''' SW_MAXIMIZE and SW_SHOWMAXIMIZED share 3, so turning that value back into a name cannot
        ''' tell them apart.
        ''' </summary>
        SW_MAXIMIZE = 3
        SW_SHOWMAXIMIZED = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
        SW_MINIMIZE = 6
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_RESTORE = 9
        SW_SHOWDEFAULT = 10
        SW_FORCEMINIMIZE = 11
    End Enum

    ''' <summary>
    ''' Flags are combined with Or and tested with And: EM_URL1 Or EM_URL3 gives 5, and 5 And
    ''' EM_URL3 is nonzero.
    ''' </summary>
    Public Enum enumEmergencyServersBitFlags
        EM_URL1 = &H1
        EM_URL2 = &H2
        EM_URL3 = &H4
        EM_URL4 = &H8
        EM_URL5 = &H20
        EM_URL6 = &H40
        EM_URL7 = &H80
        EM_URL8 = &H100
        EM_URL9 = &H200
        EM_URL10 = &H400
        EM_URL11 = &H800
        EM_URL12 = &H1000
        EM_URL13 = &H2000
        EM_URL14 = &H4000
        EM_URL15 = &H8000
        EM_URL16 = &H10000
    End Enum

    Public Enum CMD_LINE_ARGS
        ''' <summary>
        ''' UNKNOWN is 0, the value an unassigned variable of this type holds.
        ''' </summary>
        UNKNOWN = 0
        USER = 1
        PASSWORD = 2
        SITE = 3
        AUTOLOGIN = 4
        SSL = 5
    End Enum

    ''' <summary>
    ''' As a structure it is copied on assignment, so changing a field of a copy taken from a list
    ''' leaves the stored element unchanged.
    ''' </summary>
    Public Structure EMERGENCY_URLS
        Public Abbreviation As String
        Public URL As String
        Public Position As Integer
    End Structure
End Class
