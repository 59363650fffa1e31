''' <summary>
''' The GUID and IDispatch type must match the browser's COM event interface exactly, or this sink
''' receives no calls.
''' </summary>
<Global.System.Runtime.InteropServices.ComImportAttribute()> _
<Global.System.Runtime.InteropServices.InterfaceTypeAttribute(Global.System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
<Global.System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
<Global.System.Runtime.InteropServices.Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D")> _
Public Interface DWebBrowserEvents2
    ''' <summary>
    ''' COM binds by dispatch ID 271, not by the method name, so the ID must not change.
    ''' </summary>
    <Global.System.Runtime.InteropServices.DispIdAttribute(271)> _
    Sub NavigateError(<Global.System.Runtime.InteropServices.MarshalAsAttribute(Global.System.Runtime.InteropServices.UnmanagedType.IDispatch)> ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, <Global.System.Runtime.InteropServices.Out(), Global.System.Runtime.InteropServices.MarshalAsAttribute(Global.System.Runtime.InteropServices.UnmanagedType.VariantBool)> ByRef Cancel As Boolean)
End Interface

Public Delegate Sub WebBrowserNavigateErrorEventHandler(ByVal sender As Object, ByVal e As WebBrowserNavigateErrorEventArgs)

''' <summary>
''' The About box. The help link is filled from My.Settings.HelpUrl when the dialog is created, so
''' callers also create it only to read lnkURL.Text and never show it.
''' </summary>
Public Class dlgAbout

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' An empty setting leaves the link empty, which callers read as "no help available".
        lnkURL.Text = My.Settings.HelpUrl
    End Sub

    Public Property Version As String
        Get
            Return lblVersion.Text
        End Get
        Set(ByVal stVal As String)
            lblVersion.Text = stVal
        End Set
    End Property

    Public Property VoIPVersion As String
        Get
            Return lblVoIPVersion.Text
        End Get
        Set(ByVal stVal As String)
            lblVoIPVersion.Text = stVal
        End Set
    End Property

    ''' <summary>
    ''' The site may take two lines: the current URL, then the starting URL in brackets.
    ''' </summary>
    Public Property LabelLoginSite As String
        Get
            Return lblLoginSite.Text
        End Get
        Set(ByVal stVal As String)
            lblLoginSite.Text = stVal
        End Set
    End Property

    Private Sub lnkURL_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked
        Try
            If lnkURL.Text.Length > 0 Then
                System.Diagnostics.Process.Start(lnkURL.Text)
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "About: cannot open help " & lnkURL.Text & " with error:" & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")
    End Sub
End Class
