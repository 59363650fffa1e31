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
    ''' <summary>
    ''' Date fields start at Date.MinValue until first assigned, so a time difference taken before
    ''' then is very large.
    ''' </summary>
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

End Class
