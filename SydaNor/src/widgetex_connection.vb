Imports System.Web
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports mshtml
Imports System.Drawing.Text
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports IAXCLIENTCOMLib
Imports CoreAudioApi

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class widgetex_connection
    Inherits System.Windows.Forms.UserControl
    Implements IWidgetExtension

    'The control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base Dispose even if disposing the components throws, so the control's
        ' own resources are still released.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pbSignOut As System.Windows.Forms.PictureBox
    Friend WithEvents pbRefresh As System.Windows.Forms.PictureBox
    Friend WithEvents pbAnswer As System.Windows.Forms.PictureBox
    Friend WithEvents pbHangup As System.Windows.Forms.PictureBox
    Friend WithEvents mnuAdvanced As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignEnterToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapshotToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowVoIPDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowVoIPStatsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents JavascriptDebugEnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JSCommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventLoopDebugEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalJitterBufferEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowServerCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MuteOperatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuteCallerCalledPartyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartDataInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartDataOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportAnErrorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefreshStages As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRefresh1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefresh2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefresh3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbEmergencyMode As System.Windows.Forms.PictureBox
    Friend WithEvents timHoverToOpen As System.Windows.Forms.Timer
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

#Region "Member Variables"

    Private oProperties As clsWidgetExProperties
    Private intHeartbeatStep As Integer
    Private dtLastPingTime As Date
    Private dtCurPingTime As Date
    Private blInVoIPDebugMode As Boolean
    Private blInVoIPStatsMode As Boolean
    ''' <summary>
    ''' Starts as Color.Empty until assigned.
    ''' </summary>
    Private backgroundColour As Color

    ''' <summary>
    ''' These mutexes are Shared, so every widget instance in the process contends on the same two
    ''' objects. A Mutex is owned by the thread that acquires it and must be released on that same
    ''' thread.
    ''' </summary>
    Private Shared lockMutex As New Mutex
    Private Shared lockTraceThreadRunningMutex As New Mutex
    ''' <summary>
    ''' Shared by all instances and created once. List(Of Thread) does no locking of its own, so
    ''' concurrent adds or removes need an outside lock.
    ''' </summary>
    Private Shared lstTraceRouteThreads As New List(Of Thread)

    ''' <summary>
    ''' Nothing until assigned, so indexing it before then throws NullReferenceException.
    ''' </summary>
    Private arrGreenIcons() As Icon

#End Region

#Region "widget system"

    ReadOnly Property P As clsWidgetExProperties Implements IWidgetExtension.P
        Get
            Return oProperties
        End Get
    End Property

    ''' <summary>
    ''' Routes the server's commands for the connection widget (states compared in lower case) to
    ''' the methods that carry them out. Flags arrive as "true"/"false" or "1"/"0", numbers as text;
    ''' an error is logged and the command dropped.
    ''' </summary>
    Public Sub EventHandler(ByVal stState As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "") Implements IWidgetExtension.EventHandler
        Try
            Select Case LCase(stState)
                Case "designallowed"
                    ' the answer to setDesignAllowed
                    subDesignModeAllowed(funIsTrue(value1))
                Case "enterdesignmode"
                    subEnterDesignMode()
                Case "exitdesignmode"
                    subExitDesignMode()
                Case "debugmode"
                    ToggleCC4WebDebugMode(True, funIsTrue(value1))
                Case "enterjsdebug"
                    subEnterJSDebug()
                Case "exitjsdebug"
                    subExitJSDebug()
                Case "traceroute"
                    ' value1 host, value2 timeout
                    DoTraceRoute(value1, CInt(Val(value2)))
                Case "initialtraceroute"
                    ' trace the route to each VoIP server as it registers
                    blDoInitialTraceRt = funIsTrue(value1)
                Case "stats"
                    ' value1 on/off, value2 interval in seconds (kept when empty)
                    blUseStatsTimer = funIsTrue(value1)
                    If Val(value2) > 0 Then SetStatsTimerInterval(CInt(Val(value2)))
                    StartStatsTimer()
                Case "hotkeys"
                    subProcessHotKeys(value1, value2, value3, value4, value5, value6)
                Case "presence"
                    subSetPresence(CInt(Val(value1)), CInt(Val(value2)), funIsTrue(value3), funIsTrue(value4))
                Case "idle"
                    subSetIdle(CInt(Val(value1)))
                Case "snapshot"
                    subSnapshot(CType(CInt(Val(value1)), screenshotArea), value2, funIsTrue(value3), funIsTrue(value4))
                Case "forcedstop"
                    subDoForcedStop(funIsTrue(value1), funIsTrue(value2), funIsTrue(value3), value4, funIsTrue(value5))
                Case "reload"
                    Reload(value1)
                Case "status"
                    txtStatus.Text = value1
            End Select
        Catch ex As Exception
            S.frmMain.LogEvent(mod_Constants.MainLogName, "connection widget " & stState & " error: " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub

    Private Function funIsTrue(ByVal stValue As String) As Boolean
        Return LCase(stValue) = "true" Or stValue = "1"
    End Function

    Sub Shutdown() Implements IWidgetExtension.Shutdown
    End Sub

    ''' <summary>
    ''' Loads the 32 green heartbeat frames (green1 .. green32) that HeartBeat shows.
    ''' </summary>
    Private Sub subCreateOverlayGreenIconArray()
        ReDim arrGreenIcons(31)
        For n As Integer = 0 To 31
            arrGreenIcons(n) = CType(My.Resources.ResourceManager.GetObject("green" & (n + 1), My.Resources.Culture), Icon)
        Next
    End Sub

#End Region

End Class
