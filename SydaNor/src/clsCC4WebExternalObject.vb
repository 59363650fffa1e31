Imports Microsoft.VisualBasic.Devices
Imports System.Runtime.InteropServices

''' <summary>
''' ComClass publishes the class's public members to COM callers; the Friend and Private methods
''' below stay reachable only from inside this assembly.
''' </summary>
<ComClass(clsCC4WebExternalObject.ClassId, clsCC4WebExternalObject.InterfaceId, clsCC4WebExternalObject.EventsId)> _
Public Class clsCC4WebExternalObject

#Region "COM GUIDs"
    'These  GUIDs provide the COM identity for this class 
    'and its COM interfaces. If you change them, existing 
    'clients will no longer be able to access the class.
    Public Const ClassId As String = "e6f8cbb5-b35b-4322-86f2-79c1f13bdb61"
    Public Const InterfaceId As String = "e71da548-58a4-4e54-8239-4809d9e99ab5"
    Public Const EventsId As String = "4c4d7d00-f5de-4aa7-8ee6-322db76569ca"
#End Region

    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each event is handled in a fixed order. All thirteen values are unescaped and cleaned first.
    ''' Application and window actions are handled directly. Actions that do not exit in the Select
    ''' ("sessiondata", "voip_speex_enable" and any action not listed) are then routed to a widget
    ''' by WidgetID. Every exception is logged in the Catch and never reaches the COM caller.
    ''' </summary>
    Sub SendEvent(ByVal WidgetID As Integer, ByVal Action As String, Optional ByVal value1 As String = "", Optional ByVal value2 As String = "", Optional ByVal value3 As String = "", Optional ByVal value4 As String = "", Optional ByVal value5 As String = "", Optional ByVal value6 As String = "", Optional ByVal value7 As String = "", Optional ByVal value8 As String = "", Optional ByVal value9 As String = "", Optional ByVal value10 As String = "", Optional ByVal value11 As String = "", Optional ByVal value12 As String = "", Optional ByVal value13 As String = "")
        Try
            'Return back to normal
            value1 = CommunicationWithServer.UnescapeHex(value1)
            value2 = CommunicationWithServer.UnescapeHex(value2)
            value3 = CommunicationWithServer.UnescapeHex(value3)
            value4 = CommunicationWithServer.UnescapeHex(value4)
            value5 = CommunicationWithServer.UnescapeHex(value5)
            value6 = CommunicationWithServer.UnescapeHex(value6)
            value7 = CommunicationWithServer.UnescapeHex(value7)
            value8 = CommunicationWithServer.UnescapeHex(value8)
            value9 = CommunicationWithServer.UnescapeHex(value9)
            value10 = CommunicationWithServer.UnescapeHex(value10)
            value11 = CommunicationWithServer.UnescapeHex(value11)
            value12 = CommunicationWithServer.UnescapeHex(value12)
            value13 = CommunicationWithServer.UnescapeHex(value13)

            'ie vba sends "error 448" instead of blank, I do not know why.
            value1 = IIf(value1 = "Error 448", "", value1).ToString
            value2 = IIf(value2 = "Error 448", "", value2).ToString
            value3 = IIf(value3 = "Error 448", "", value3).ToString
            value4 = IIf(value4 = "Error 448", "", value4).ToString
            value5 = IIf(value5 = "Error 448", "", value5).ToString
            value6 = IIf(value6 = "Error 448", "", value6).ToString
            value7 = IIf(value7 = "Error 448", "", value7).ToString
            value8 = IIf(value8 = "Error 448", "", value8).ToString
            value9 = IIf(value9 = "Error 448", "", value9).ToString
            value10 = IIf(value10 = "Error 448", "", value10).ToString
            value11 = IIf(value11 = "Error 448", "", value11).ToString
            value12 = IIf(value12 = "Error 448", "", value12).ToString
            value13 = IIf(value13 = "Error 448", "", value13).ToString

            ' This check comes after decoding but before logging and dispatch, so while it is set
            ' no action takes effect, not even a ping.
            If S.frmMain.DoNotContinue Then Exit Sub
            ' In debug mode every action except ping is logged with all thirteen values.
            If frmMain.EventDebug = True Then
                If Action.ToLower <> "ping" Then
                    Call S.frmMain.LogEvent(mod_Constants.MainLogName, "EventHandler: widgetid:" & WidgetID & " state:" & Action & " v1:" & value1 & " v2:" & value2 & " v3:" & value3 & " v4:" & value4 & " v5:" & value5 & " v6:" & value6 & " v7:" & value7 & " v8:" & value8 & " v9:" & value9 & " v10:" & value10 & " v11:" & value11 & " v12:" & value12 & " v13:" & value13, EventLogEntryType.Information)
                End If
            End If
            Dim CurrentWidget As IWidgetExtension

            ' ToLower makes matching case-insensitive. A Nothing Action throws here and is only
            ' logged by the Catch.
            Select Case Action.ToLower
                'S.frmMain Functions
                Case "display_msg"
                    Call frmMain.DisplayMsg(value1)
                    Exit Sub
                Case "external_browser"
                    Call frmMain.LaunchExternalBrowser(value1, value2)
                    Exit Sub
                Case "placement"
                    ' The values are strings passed to Integer parameters, so they convert
                    ' implicitly. An empty or non-numeric value throws, and the outer Catch logs
                    ' it.
                    Call MoveWindow(value1, value2, value3, value4)
                    Exit Sub
                ' These actions are accepted and ignored.
                Case "disablesizing", "disableminmax"
                    Exit Sub
                Case "sessiondata"
                    ' There is no Exit Sub here, so after the session is set up the same event
                    ' also goes on to widget routing below.
                    Call SetUpSession(WidgetID, Action, value1, value2, value3, value4, value5, value6, value7, value8, value9, value10, value11, value12, value13)
                Case "create"
                    ' The returned widget is not used here, because CreateWidget already adds it
                    ' to S.Widgets.
                    Call CreateWidget(WidgetID, Action, value1, value2, value3, value4, value5, value6, value7, value8, value9, value10, value11, value12, value13)
                    Exit Sub
                Case "update"
                    Exit Sub
                Case "ping"
                    ' The two times shift along, so their difference is the gap between the last
                    ' two pings. For example, pings at 10:00:00 and 10:00:05 leave Last at
                    ' 10:00:00 and Current at 10:00:05.
                    S.ConnectionWidget.LastPingTime = S.ConnectionWidget.CurrentPingTime
                    S.ConnectionWidget.CurrentPingTime = Date.UtcNow
                    'this timestamp is from previous value... if lastping time = currentpingtime
                    'else lastping time is older than currentpingtime
                    Exit Sub
                Case "trusted_domains"
                    '** Used to notify the agent which domains it's allowed to open for hyperlinked callers, etc
                    'value1 will contain a CSV list of the URL or IP than you can open
                    'note: this can be dynamically changed by Development so they can test in the RDS enviro
                    '      as they decide to move between multiple versions in our server farm during development/testing
                    If value1.Length > 0 Then
                        S.frmMain.LogEventStart("Trusted Domains", "Trusted Domains: " & value1 & vbNewLine, EventLogEntryType.Information)
                    End If
                    ' A non-empty AllowedUrls setting always wins over the list sent in value1.
                    If My.Settings.AllowedUrls.Length > 0 Then
                        frmMain.subParseTrustedSites(My.Settings.AllowedUrls)
                    Else
                        frmMain.subParseTrustedSites(value1)
                    End If

                    Exit Sub
                Case "event_debug_enable"
                    S.frmMain.ToggleEventDebuggging(value1, True)
                    Exit Sub
                Case "server_conn_info_enable"
                    S.ConnectionWidget.subSetShowServerConnectionInfo(value1, True)
                    Exit Sub
                Case "voip_speex_enable"
                    ' This case also has no Exit Sub, so the event reaches widget routing as well.
                    S.ConnectionWidget.subAllowSpeexConf(value1)
                Case "cmdlogin"
                    S.frmMain.DoEmergencyLogInOut(True)
                    Exit Sub
                Case "cmdlogout"
                    S.frmMain.DoEmergencyLogInOut(False)
                    Exit Sub
            End Select

            ' Negative IDs match the negated redirect_to_* constants and are replaced by the ID of
            ' the matching shared widget. The op-in/out redirect works only in emergency mode. The
            ' browser redirect and unknown codes drop the event. With no VoIP phone, the negative
            ' ID is kept and looked up as it is.
            If WidgetID < 0 Then
                Select Case WidgetID
                    Case -redirect_to_connection_widget
                        WidgetID = S.ConnectionWidget.P.WidgetID
                    Case -redirect_to_current_call_widget
                        WidgetID = S.CurrentCallWidget.P.WidgetID
                    Case -redirect_to_opinout_widget
                        If S.frmMain.fEmergencyMode = True Then
                            WidgetID = S.InOutWidget.P.WidgetID
                        Else
                            Exit Sub
                        End If
                    Case -redirect_to_default_phone_widget
                        If S.VoIPPhone IsNot Nothing Then
                            WidgetID = S.VoIPPhone.P.WidgetID
                        End If
                    Case -redirect_to_default_browser_widget
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
            End If

            ' When the lookup gives Nothing, the event is dropped without any log entry.
            CurrentWidget = S.Widget(WidgetID)

            If CurrentWidget IsNot Nothing Then
                CurrentWidget.EventHandler(Action, value1, value2, value3, value4, value5, value6, value7, value8, value9, value10, value11, value12, value13)
            End If
        Catch Ex As Exception
            ' WidgetID here may already be the redirected ID rather than the one the caller sent.
            S.frmMain.LogEvent(mod_Constants.MainLogName, frmMain.msOcx & ":SendEvent for " & WidgetID & " with error " & Ex.Message & vbNewLine, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The type in WidgetTypeValue1 picks the widget. Some types reuse or replace a shared widget
    ''' held in S, and the rest get a new object. The positional values are then copied into Temp.P,
    ''' and the widget is added to S.Widgets and returned. Any action other than "create" returns
    ''' Nothing.
    ''' </summary>
    Friend Function CreateWidget(ByVal WidgetID As Integer, ByVal Action As String, ByVal WidgetTypeValue1 As String, ByVal value2 As String, ByVal value3 As String, ByVal value4 As String, ByVal value5 As String, ByVal value6 As String, ByVal value7 As String, ByVal value8 As String, ByVal value9 As String, ByVal value10 As String, ByVal value11 As String, ByVal value12 As String, ByVal value13 As String) As IWidgetExtension
        'allow flash to create the widgets because it knows them best

        If Action.ToLower <> "create" Then Exit Function
        Dim Temp As IWidgetExtension
        Dim ArrayTemp() As String
        Dim Index As Integer

        ' LCase makes the type match case-insensitive. Unknown types become a generic widget.
        Select Case LCase(WidgetTypeValue1)
            Case "voipphone"
                ' Only the first voipphone create builds the phone. If setup fails, the shared
                ' phone is cleared, the application is stopped, and nothing is added or returned.
                ' A later create reuses the phone and marks a live current call as outbound.
                If S.VoIPPhone Is Nothing Then
                    S.VoIPPhone = New widgetex_VoIPphone
                    If S.VoIPPhone.SetupFailed = True Then
                        S.VoIPPhone = Nothing
                        CreateWidget = Nothing
                        S.frmMain.StopForever()
                        Exit Function
                    End If
                    If S.frmMain.EventDebug = True Then
                        S.VoIPPhone.subSetVoIPDebug(True)
                        S.VoIPPhone.ToggleLoopStats(True)
                    End If
                Else
                    If S.CurrentCallWidget IsNot Nothing AndAlso S.VoipHelper.InCall = True Then
                        S.CurrentCallWidget.fOutboundCall = True
                    End If
                End If
                Temp = S.VoIPPhone
            Case "currentcall"
                ' fIERefresh records whether a current-call widget already existed before this
                ' create replaces it.
                If S.CurrentCallWidget IsNot Nothing Then
                    'we already have an active call, so our current call must have called another system user and entered digits
                    S.frmMain.fIERefresh = True
                Else
                    S.frmMain.fIERefresh = False
                End If
                S.CurrentCallWidget = New widgetex_currentCall
                Temp = S.CurrentCallWidget
            Case "opinout"
                ' Each create of these types replaces the shared widget held in S.
                S.InOutWidget = New widgetex_opInOut
                Temp = S.InOutWidget
            Case "webbrowser"
                S.DefaultWebBrowser = New widgetex_webBrowser
                Temp = S.DefaultWebBrowser
            Case "test"
                Temp = New widgetex_test
            Case "whirligig"
                Temp = New widgetex_whirligig
            Case "connection"
                ' The existing connection widget is reused. Its ID is set here, ahead of the
                ' common assignment below, so it is already in place when SendCC4winInfo runs.
                Temp = S.ConnectionWidget
                Temp.P.WidgetID = WidgetID
                S.ConnectionWidget.SendCC4winInfo()
            Case "qcl"
                Temp = New widgetex_QCL
            Case Else
                Temp = New widgetex_generic
        End Select

        'parse basic settings for widget, should be same for all
        Temp.P.WidgetID = WidgetID
        Temp.P.WidgetType = WidgetTypeValue1
        Temp.P.WidgetName = value2

        ' value3 holds up to eight comma-separated numbers, and any beyond the eighth are ignored.
        ' Val reads the leading numeric part and Floor rounds down. Example: "12.7,abc,-3.2" gives
        ' Data1=12, Data2=0, Data3=-4.
        If value3.Length > 0 Then
            ArrayTemp = Strings.Split(value3, ",")
            ' Fields with no entry keep their earlier value, which matters for reused widgets.
            If UBound(ArrayTemp) >= 0 Then Temp.P.Data1 = CInt(Math.Floor(Val(ArrayTemp(0))))
            If UBound(ArrayTemp) >= 1 Then Temp.P.Data2 = CInt(Math.Floor(Val(ArrayTemp(1))))
            If UBound(ArrayTemp) >= 2 Then Temp.P.Data3 = CInt(Math.Floor(Val(ArrayTemp(2))))
            If UBound(ArrayTemp) >= 3 Then Temp.P.Data4 = CInt(Math.Floor(Val(ArrayTemp(3))))
            If UBound(ArrayTemp) >= 4 Then Temp.P.Data5 = CInt(Math.Floor(Val(ArrayTemp(4))))
            If UBound(ArrayTemp) >= 5 Then Temp.P.Data6 = CInt(Math.Floor(Val(ArrayTemp(5))))
            If UBound(ArrayTemp) >= 6 Then Temp.P.Data7 = CInt(Math.Floor(Val(ArrayTemp(6))))
            If UBound(ArrayTemp) >= 7 Then Temp.P.Data8 = CInt(Math.Floor(Val(ArrayTemp(7))))
        End If
        ' An empty value leaves the field as it was instead of clearing it.
        If value4 IsNot Nothing AndAlso value4.Length > 0 Then
            Temp.P.Key1 = value4
        End If
        If value5 IsNot Nothing AndAlso value5.Length > 0 Then
            Temp.P.Key2 = value5
        End If
        If value6 IsNot Nothing AndAlso value6.Length > 0 Then
            Temp.P.FeatureListRaw = value6
            ' The list is split on "¬" and empty entries are skipped, so "a¬¬b¬" yields a and b. A
            ' new Collection replaces any earlier list.
            ArrayTemp = Strings.Split(Temp.P.FeatureListRaw, "¬")
            Temp.P.FeatureList = New Microsoft.VisualBasic.Collection
            For Index = LBound(ArrayTemp) To UBound(ArrayTemp)
                If ArrayTemp(Index) <> "" Then Temp.P.FeatureList.Add(ArrayTemp(Index))
            Next
        End If
        If value7 IsNot Nothing AndAlso value7.Length > 0 Then
            Temp.P.ActionKey = value7
        End If
        If value8 IsNot Nothing AndAlso value8.Length > 0 Then
            Temp.P.Message1 = value8
        End If
        If value9 IsNot Nothing AndAlso value9.Length > 0 Then
            Temp.P.Message2 = value9
        End If
        If value10 IsNot Nothing AndAlso value10.Length > 0 Then
            Temp.P.URL1 = value10
        End If
        If value11 IsNot Nothing AndAlso value11.Length > 0 Then
            Temp.P.URL2 = value11
        End If
        If value12 IsNot Nothing AndAlso value12.Length > 0 Then
            ' IDs are split the same way as the feature list above.
            Temp.P.IDListRaw = value12
            ArrayTemp = Strings.Split(Temp.P.IDListRaw, "¬")
            Temp.P.IDList = New Microsoft.VisualBasic.Collection
            For Index = LBound(ArrayTemp) To UBound(ArrayTemp)
                If ArrayTemp(Index) <> "" Then Temp.P.IDList.Add(ArrayTemp(Index))
            Next
        End If

        ' Reused widgets are added again just like new ones.
        S.Widgets.Add(Temp)
        CreateWidget = Temp
    End Function
    ''' <summary>
    ''' When sizing is not disabled, each positive saved setting overrides its requested value on
    ''' its own. For example, a request of 0,0,0,0 with a saved Width of 800 is no longer all zero,
    ''' so the window is resized.
    ''' </summary>
    Private Sub MoveWindow(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer)
        'call from SWF in VB with 0,0,0,0 to avoid resizing, repositioning flash app
        'this function should either change the size and placement to the requested (providing it makes sense, ie could overflow desktop
        'or leave sizing/placement alone entirely by 

        If frmMain.DisableSizing = False Then
            If My.Settings.Left > 0 Then Left = My.Settings.Left
            If My.Settings.Top > 0 Then Top = My.Settings.Top
            If My.Settings.Width > 0 Then Width = My.Settings.Width
            If My.Settings.Height > 0 Then Height = My.Settings.Height
        End If
        ' The window is left alone only when all four values are still zero after the settings are
        ' applied.
        If Left = 0 And Top = 0 And Width = 0 And Height = 0 Then Exit Sub

        Try
            ' Size is set first because the centring below uses frmMain.Width and Height.
            frmMain.Size = New System.Drawing.Size(Width, Height)
            ' My.Computer.Screen is the primary screen. If the requested rectangle misses it
            ' entirely, the window is centred on that screen.
            If My.Computer.Screen.Bounds.IntersectsWith(New System.Drawing.Rectangle(Left, Top, Width, Height)) Then
                frmMain.Location = New Point(Left, Top)
            Else
                frmMain.StartPosition = FormStartPosition.CenterScreen
                ' The start position only counts before the window shows, so it is centred here too.
                frmMain.Location = New Point(My.Computer.Screen.Bounds.Left + (My.Computer.Screen.Bounds.Width - frmMain.Width) \ 2, My.Computer.Screen.Bounds.Top + (My.Computer.Screen.Bounds.Height - frmMain.Height) \ 2)
            End If
        Catch Ex As Exception
            S.frmMain.LogEvent("SydaNor", ":MoveWindow " & Ex.Message & vbNewLine, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only the feature list, session ID, authority title and client config title are used from the
    ''' positional values. The helper is reset and S.Widgets is cleared before the "create" events
    ''' that follow.
    ''' </summary>
    Friend Sub SetUpSession(ByVal WidgetID As Integer, ByVal Action As String, ByVal stFeatureListRaw As String, ByVal stOpId As String, ByVal stReplicationBacklogSeconds As String, ByVal stReloadCount As String, ByVal stSessionID As String, ByVal stDesignState As String, ByVal stAuthorityKey As String, ByVal stAuthorityTitle As String, ByVal stClientConfigTitle As String, ByVal stWindowsCount As String, ByVal stAllowedToDesign As String, ByVal value12 As String, ByVal value13 As String)
        Try
            If S.VoipHelper IsNot Nothing Then S.VoipHelper.Reset()

            S.Widgets.Clear()

            S.FeatureListRaw = stFeatureListRaw
            ' Splitting an empty string gives one empty element, which is skipped, so an empty
            ' list becomes an empty Collection.
            Dim ArrayTemp() As String = Strings.Split(S.FeatureListRaw, "¬")
            S.FeatureList = New Microsoft.VisualBasic.Collection
            For Index = LBound(ArrayTemp) To UBound(ArrayTemp)
                If ArrayTemp(Index) <> "" Then S.FeatureList.Add(ArrayTemp(Index))
            Next

            ' A non-numeric session ID throws here. The widgets are already cleared and the
            ' feature list already set, but the names and title below stay unchanged.
            S.SessionWLSID = CInt(stSessionID)
            S.LoginFullName = stAuthorityTitle
            S.ConfigurationName = stClientConfigTitle

            ' Example: config "Desk" and user "Ann" give "SydaNor - Desk (logged in as Ann)".
            S.frmMain.Text = "SydaNor - " & S.ConfigurationName & " (logged in as " & S.LoginFullName & ")"

        Catch Ex As Exception
            S.frmMain.LogEvent("SydaNor", ":SetUpSession " & Ex.Message & vbNewLine, EventLogEntryType.Error)
        End Try
    End Sub
End Class
