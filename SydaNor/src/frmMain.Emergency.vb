Option Explicit On

Imports System.Diagnostics
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Threading
Imports CoreAudioApi
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Information
Imports Microsoft.VisualBasic.Strings
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports IAXCLIENTCOMLib
Imports System.Reflection

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks a random index into S.EmergencyURL and accepts it only when every bit of that entry's
    ''' Position is set in the nSites mask. Otherwise it calls itself with nIts + 1, and each round
    ''' draws a fresh index. It returns -1 when nSites is 0, or when nIts passes 10, which allows
    ''' eleven tries. Example: with nSites = 5, an entry with Position 4 passes because 5 And 4 = 4,
    ''' while an entry with Position 2 gives 5 And 2 = 0 and causes another round.
    ''' </summary>
    Public Function funGetRandomEmergencyServer(nSites As Integer, Optional nIts As Integer = 0) As Integer
        Dim nRandSite As Integer
        Dim nResult As Integer
        ' The seed is the current UTC millisecond (0–999) times the legacy Rnd() value in [0,1),
        ' implicitly converted to Integer under Option Strict Off. Every call, recursive ones
        ' included, builds its own Random.
        Dim randomGen As Random = New Random(System.DateTime.UtcNow.Millisecond * Rnd())
        ' NextDouble is in [0,1), so Int(Count * x) falls in 0..Count-1. For example, a Count of 3
        ' with x = 0.7 gives index 2.
        nRandSite = Int(S.EmergencyURL.Count * randomGen.NextDouble())
        nResult = -1

        ' stList only feeds the failure log, so that both the saved and the default emergency URL
        ' lists are recorded.
        Dim stList As String = "settings: " & My.Settings.EmergencyUrls

        stList = stList & ", def: " & stDefEmergencyURLs

        If nIts > 10 Or nSites = 0 Then
            LogEvent("SydaNor", "failed to find an emergency server " + stList, EventLogEntryType.Error)
        Else
            Dim Emergency_URl As EMERGENCY_URLS = S.EmergencyURL.Item(nRandSite)
            ' Position is used as a bit flag. An entry whose Position is 0 would pass this test
            ' for any mask.
            If (nSites And Emergency_URl.Position) = Emergency_URl.Position Then
                If EventDebug Then LogEvent("SydaNor", "Found an emergency server on round " + CStr(nIts) + " with value " + funGetEmergencyURLSiteName(nRandSite), EventLogEntryType.Information)
                nResult = nRandSite
            Else
                If EventDebug Then LogEvent("SydaNor", "failed to find an emergency server on round " + CStr(nIts) + " with value " + funGetEmergencyURLSiteName(nRandSite), EventLogEntryType.Information)
                nRandSite = Int(3 * randomGen.NextDouble())
                nIts = nIts + 1
                ' The recursive result is passed straight back, so a hit at any depth, or the -1
                ' from the cutoff, reaches the first caller unchanged.
                nResult = funGetRandomEmergencyServer(nSites, nIts)
            End If
        End If
        funGetRandomEmergencyServer = nResult
    End Function

    ''' <summary>
    ''' Returns the Abbreviation of entry nSite, "Unk" for -1, or "Unknown with n" when nSite
    ''' exceeds Count. Any exception from the lookup falls back to the same "Unknown with n" text,
    ''' so this function does not throw to its callers here, which use it only for log text.
    ''' </summary>
    Function funGetEmergencyURLSiteName(nSite As Integer) As String
        funGetEmergencyURLSiteName = ""
        Try
            Dim stResult As String = ""
            If S.EmergencyURL.Count < nSite Then
                stResult = "Unknown with " + CStr(nSite)
            ElseIf nSite = -1 Then
                stResult = "Unk"
            Else
                stResult = S.EmergencyURL.Item(nSite).Abbreviation
            End If
            funGetEmergencyURLSiteName = stResult
        Catch Ex As Exception
            funGetEmergencyURLSiteName = "Unknown with " + CStr(nSite)
        End Try
    End Function

    ''' <summary>
    ''' Reloads S.EmergencyURL from the saved setting, or from the default list when that setting is
    ''' empty, then probes each entry. It returns the OR of the Position bits of the entries that
    ''' answered and whose reply parsed with a true result, and it also stores that value in
    ''' bEmergencyWorkingServers. Example: with entries of Position 1, 2 and 4, where only 1 and 4
    ''' work, the result is 5. This is the kind of mask that funGetRandomEmergencyServer tests
    ''' against.
    ''' </summary>
    Function funWorkingEmergencyServers() As Integer
        Dim nResult As Integer
        Dim stResponse As String
        stResponse = ""

        'POPULATE EMERGENCY DB WITH CORRECT INFO
        If My.Settings.EmergencyUrls.Length > 0 Then
            S.EmergencyURL = LoginStuff1.funGetEmergencyUrl(My.Settings.EmergencyUrls)
        Else
            S.EmergencyURL = LoginStuff1.funGetEmergencyUrl(frmMain.stDefEmergencyURLs)
        End If

        nResult = 0
        ' For Each evaluates S.EmergencyURL once. If funParseURLUpdates replaces the list during
        ' the loop, this loop keeps walking the collection it started with.
        For Each Emerg_urls As EMERGENCY_URLS In S.EmergencyURL
            If Not (Emerg_urls.URL Is Nothing) Then
                ' stResponse is filled ByRef with the body of the last address that funTestURL
                ' read. That body is then handed to the parser.
                If funTestURL(Emerg_urls.URL, stResponse, "/auto_testWebSite.asp") Then
                    If funParseURLUpdates(stResponse) Then
                        ' An entry counts as working only when the probe succeeded and the reply's
                        ' /update/result is true.
                        nResult = nResult Or Emerg_urls.Position
                    End If
                End If
            End If
        Next
        bEmergencyWorkingServers = nResult
        funWorkingEmergencyServers = nResult
    End Function

    ''' <summary>
    ''' Applies settings pushed by the server in an /update/cc4win XML reply and returns the value
    ''' of /update/result. Each element is optional, a text of "error" is ignored, and a setting is
    ''' written only when it differs from the stored value. Empty input returns False without
    ''' parsing. Malformed XML, a non-numeric timeout or a non-boolean result throws into the catch,
    ''' which logs the reply and returns False. Settings already assigned before the failure stay
    ''' changed.
    ''' </summary>
    Function funParseURLUpdates(stXML As String) As Boolean
        funParseURLUpdates = False
        Dim doc As New XmlDocument
        Dim node As XmlNode
        Try
            If stXML.Length = 0 Then
            Else
                doc.LoadXml(stXML)

                'SEARCHES FOR THE RELEVANT XML ENTRIES -OTHER ENTRIES WILL STILL BE FOUND
                node = doc.SelectSingleNode("/update/cc4win/url_check_timeout")
                If Not (node Is Nothing) Then
                    ' AndAlso ensures CInt runs only after the "error" check. Any other
                    ' non-numeric text still throws.
                    If Not node.InnerText = "error" AndAlso My.Settings.URLCheckTimeout <> CInt(node.InnerText) Then
                        My.Settings.URLCheckTimeout = CInt(node.InnerText)
                    End If
                End If
                node = doc.SelectSingleNode("/update/cc4win/url_signin_timeout")
                If Not (node Is Nothing) Then
                    ' Same pattern as the check timeout: the value is in seconds and is used later
                    ' by subEmergencyLogInOut.
                    If Not node.InnerText = "error" AndAlso My.Settings.URLSigninTimeout <> CInt(node.InnerText) Then
                        My.Settings.URLSigninTimeout = CInt(node.InnerText)
                    End If
                End If

                node = doc.SelectSingleNode("/update/cc4win/help_url")
                If Not (node Is Nothing) Then
                    If (My.Settings.HelpUrl <> node.InnerText) And Not node.InnerText = "error" Then
                        My.Settings.HelpUrl = node.InnerText
                    End If
                End If

                node = doc.SelectSingleNode("/update/cc4win/allowed_urls")
                If Not (node Is Nothing) Then
                    If (My.Settings.AllowedUrls <> node.InnerText) And Not node.InnerText = "error" Then
                        My.Settings.AllowedUrls = node.InnerText
                    End If
                End If

                node = doc.SelectSingleNode("/update/cc4win/login_urls")
                If Not (node Is Nothing) Then
                    If (My.Settings.LoginUrls <> node.InnerText) And Not node.InnerText = "error" Then
                        My.Settings.LoginUrls = node.InnerText
                        ' A changed login list immediately recomputes S.LoginURL and resets
                        ' S.StartingLoginURL to match. Code reading either value afterwards
                        ' therefore sees the new list.
                        S.LoginURL = LoginStuff1.funGetLoginUrl(False, False)
                        S.StartingLoginURL = S.LoginURL
                    End If
                End If
                node = doc.SelectSingleNode("/update/cc4win/login_2nd_urls")
                If Not (node Is Nothing) Then
                    If (My.Settings.LoginBackupUrls <> node.InnerText) And Not node.InnerText = "error" Then
                        My.Settings.LoginBackupUrls = node.InnerText
                        ' Only the backup URL is recomputed here. StartingLoginURL is left as it
                        ' was.
                        S.LoginBackupURL = LoginStuff1.funGetLoginUrl(True, False)
                    End If
                End If
                node = doc.SelectSingleNode("/update/cc4win/emergency_urls")
                If Not (node Is Nothing) Then
                    If (My.Settings.EmergencyUrls <> node.InnerText) And Not node.InnerText = "error" Then
                        My.Settings.EmergencyUrls = node.InnerText
                        ' S.EmergencyURL is swapped for the new list, which later index lookups
                        ' such as funGetEmergencyURLSiteName will use.
                        S.EmergencyURL = LoginStuff1.funGetEmergencyUrl(node.InnerText)
                    End If
                End If

                node = doc.SelectSingleNode("/update/result")
                If Not (node Is Nothing) Then
                    ' CBool accepts "True"/"False" or numeric text such as "1". Any other text
                    ' throws, is logged, and leaves the result False.
                    funParseURLUpdates = CBool(node.InnerText)
                End If

            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "parse url updates failed: " & ex.Message & ", " & stXML, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Resolves the URL's host through DNS and sends a GET to strURLpart, carrying the user name,
    ''' password, assembly version, bitness and language. It returns True once any probe gets HTTP
    ''' 200. A probe whose GetResponse throws is skipped. A bad URI or a failed DNS lookup returns
    ''' False through the outer catch.
    ''' </summary>
    Function funTestURL(strURL As String, ByRef strResult As String, Optional ByVal strURLpart As String = "/auto_testWebSite.asp") As Boolean
        funTestURL = False
        Try
            'EXISTENCE TEST
            Dim checkUri As New Uri(strURL)
            Dim HostEntry As System.Net.IPHostEntry = Dns.GetHostEntry(checkUri.Host)
            Dim ip() As System.Net.IPAddress = HostEntry.AddressList
            Dim urlTestAddress As String
            Dim ipArray As Collection = New Collection
            Dim i As Integer
            ' Each resolved address is probed separately only when the host has more than one
            ' address and the secure-server box is unchecked. Otherwise a single request goes to
            ' the host name itself.
            If ip.Length > 1 And Not LoginStuff1.chkSecureServer.Checked Then

                For Each address As System.Net.IPAddress In ip
                    ipArray.Add(address.ToString)
                Next
            Else
                ipArray.Add(checkUri.Host)
            End If

            ' VB Collection indexes start at 1, so this loop walks from the last added address
            ' back to the first.
            For i = ipArray.Count To 1 Step -1

                urlTestAddress = checkUri.Scheme & Uri.SchemeDelimiter & IIf(InStr(ipArray.Item(i), ":") > 0, "[" & ipArray.Item(i) & "]", ipArray.Item(i)) & ":" & checkUri.Port

                'BUILD UP REQUEST
                Dim myHttpWebRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(urlTestAddress & strURLpart & "?&u=" & System.Web.HttpUtility.UrlEncode(LoginStuff1.stOpUserName) & "&p=" & System.Web.HttpUtility.UrlEncode(LoginStuff1.stOpPassword) & "&ver=" & Assembly.GetExecutingAssembly.GetName.Version.ToString & "&bit=" & IIf(fIs64Bit, "64", "32") & "&langID=" & LoginStuff1.stLangID)

                ' Exit Function keeps whatever result earlier probes already set, so a True from
                ' an earlier address survives.
                If myHttpWebRequest Is Nothing Then Exit Function

                ' The setting is in seconds, while HttpWebRequest.Timeout is in milliseconds, so a
                ' setting of 15 becomes 15000.
                myHttpWebRequest.Timeout = (My.Settings.URLCheckTimeout * 1000)
                Dim myHttpWebResponse As System.Net.HttpWebResponse = Nothing

                Try
                    'SEND REQUEST
                    myHttpWebResponse = myHttpWebRequest.GetResponse

                Catch ex As Exception
                    ' A failed probe jumps to skipFail, at the end of the loop body, leaving
                    ' funTestURL and strResult untouched.
                    GoTo skipFail
                End Try
                If (myHttpWebResponse Is Nothing) Then Exit Function
                Dim myResponseStream As Stream = myHttpWebResponse.GetResponseStream

                'GET RESPONSE
                If myResponseStream Is Nothing Then Exit Function

                'CHECKS IF IT WAS GOOD
                If (myHttpWebResponse.StatusCode = Net.HttpStatusCode.OK) Then
                    ' funTestURL is never set back to False inside the loop, so one good address
                    ' is enough even if later ones fail.
                    funTestURL = True
                End If

                Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
                Dim readStream As New StreamReader(myResponseStream, encode)
                ' A VB array declared with (1024) holds 1025 chars, but each Read fills at most
                ' 1024.
                Dim read(1024) As Char

                Dim stTemp As String
                Dim stResult As String
                stResult = ""

                Dim count As Integer = readStream.Read(read, 0, 1024)

                While count > 0
                    'NEEDS TO BE STORED IN TEMP STRING SO CHARS DONT GET STUCK TOGETHER
                    stTemp = New String(read, 0, count)
                    stResult = stResult + stTemp
                    count = readStream.Read(read, 0, 1024)
                End While
                ' strResult is overwritten on every probe that gets this far, so the last address
                ' read wins.
                strResult = stResult

                'FREE RESOURCES
                readStream.Close()
                myHttpWebResponse.Close()
skipFail:
            Next
        Catch ex As Exception
            funTestURL = False

        End Try

    End Function


    ''' <summary>
    ''' Runs the emergency login or logout on a background thread. While a previous pass is still
    ''' alive, a new request is dropped, so a second click cannot start a parallel pass. The page's
    ''' call state shows 'Processing' before the thread starts.
    ''' </summary>
    Public Sub DoEmergencyLogInOut(fLogin As Boolean)
        'GOES THROUGH ALL EMERGENCY SERVERS SIGNING IN OR OUT THE OPERATOR AGENT
        Try

            If Not (thEmergencyInOutThread Is Nothing) Then
                If thEmergencyInOutThread.IsAlive Then Exit Sub
            End If
            WebBrowserEval("try{document.getElementById('2-op-callstate').innerHTML='Processing';}catch(e){}")
            thEmergencyInOutThread = Nothing
            Dim ThreadProc As New ParameterizedThreadStart(AddressOf subEmergencyLogInOutThread)
            thEmergencyInOutThread = New Thread(ThreadProc)
            thEmergencyInOutThread.IsBackground = True

            thEmergencyInOutThread.Start(fLogin)
        Catch Ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs a JavaScript string through eval in S.WebBroswerArea's document and returns the result
    ''' as text. Any exception, including one from calling ToString on a result of Nothing, is
    ''' swallowed and "" is returned.
    ''' </summary>
    Function WebBrowserEval(ByVal obj As Object) As String

        Dim stCommand As String
        stCommand = CStr(obj)
        WebBrowserEval = ""
        Try
            If Me.InvokeRequired Then
                ' From a worker thread, Me.Invoke blocks until the UI thread has run this same
                ' function. That second call finds InvokeRequired False and takes the Else branch.
                WebBrowserEval = Me.Invoke(New WebBrowserEvalInvoker(AddressOf WebBrowserEval), stCommand)
            Else

                If S.WebBroswerArea IsNot Nothing Then
                    WebBrowserEval = S.WebBroswerArea.Document.InvokeScript("eval", New String() {stCommand}).ToString()
                End If
            End If
        Catch Ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' ParameterizedThreadStart supplies an Object. With Option Strict off, it is converted
    ''' implicitly to the Boolean that subEmergencyLogInOut expects.
    ''' </summary>
    Public Sub subEmergencyLogInOutThread(obj As Object)
        subEmergencyLogInOut(obj)
    End Sub

    ''' <summary>
    ''' Sends emer_login or emer_logout, with credentials from GetLoginInfo, to every emergency URL
    ''' in turn, waiting one second before each request. fResult becomes True when any server
    ''' answers 200, and only then are the page's IN/OUT marker and intLoggedIn updated. A null
    ''' response stream exits at once, skipping the remaining servers and the page updates.
    ''' </summary>
    Public Sub subEmergencyLogInOut(fLogin As Boolean)
        'GOES THROUGH ALL EMERGENCY SERVERS SIGNING IN OR OUT THE OPERATOR AGENT
        Try
            Dim myHttpRequest As HttpWebRequest
            Dim myResponse As HttpWebResponse
            Dim strParams As String
            Dim stUsername As String
            Dim stPassword As String
            Dim fResult As Boolean
            stUsername = ""
            stPassword = ""
            fResult = False


            'GET URL PARAMS BASED ON DB SETTING OR IP SETING
            WebBrowserEval("try{document.getElementById('2-op-callstate').innerHTML='Processing';}catch(e){}")
            S.frmMain.LoginStuff1.GetLoginInfo(stUsername, stPassword, True, True)
            For Each Emerg_urls As EMERGENCY_URLS In S.EmergencyURL
                If Not (Emerg_urls.URL Is Nothing) Then
                    ' The sleep runs on the worker thread started by DoEmergencyLogInOut, so the
                    ' form stays responsive.
                    Thread.Sleep(1000)
                    If fLogin Then
                        strParams = Emerg_urls.URL + "/auto_vcc_operator.asp?action=emer_login"
                    Else
                        strParams = Emerg_urls.URL + "/auto_vcc_operator.asp?action=emer_logout"
                    End If
                    ' The user name is sent twice, as both u and id. All three values are
                    ' URL-encoded.
                    strParams = strParams & "&u=" & System.Web.HttpUtility.UrlEncode(stUsername) & "&p=" & System.Web.HttpUtility.UrlEncode(stPassword) & "&id=" & System.Web.HttpUtility.UrlEncode(stUsername)
                    'BUILD UP REQUEST
                    Try
                        myHttpRequest = System.Net.HttpWebRequest.Create(strParams)
                    Catch Ex As Exception
                        myHttpRequest = Nothing
                    End Try
                    If Not (myHttpRequest Is Nothing) Then

                        ' Sign-ins use URLSigninTimeout, which is separate from the check timeout
                        ' and is likewise converted from seconds to milliseconds.
                        myHttpRequest.Timeout = (My.Settings.URLSigninTimeout * 1000)
                        Try
                            'SEND REQUEST
                            myResponse = myHttpRequest.GetResponse
                        Catch Ex As Exception
                            myResponse = Nothing
                        End Try
                        If Not (myResponse Is Nothing) Then

                            Dim myResponseStream As Stream = myResponse.GetResponseStream

                            'GET RESPONSE
                            If myResponseStream Is Nothing Then Exit Sub
                            Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
                            Dim readStream As New StreamReader(myResponseStream, encode)
                            Dim read(1024) As Char

                            Dim stResult As String

                            ' Only the first Read, of up to 1024 chars, goes into the log. A count
                            ' of 0 gives an empty string.
                            Dim count As Integer = readStream.Read(read, 0, 1024)
                            stResult = New String(read, 0, count)
                            Try
                                'CHECKS IF IT WAS GOOD
                                If (myResponse.StatusCode = Net.HttpStatusCode.OK) Then
                                    S.frmMain.LogEvent("SydaNor", "Emergency " & IIf(fLogin, "login", "logout") & " to " & Emerg_urls.URL & " with response:" & stResult, EventLogEntryType.Information)
                                    fResult = True
                                Else
                                    S.frmMain.LogEvent("SydaNor", "Emergency failed to " & IIf(fLogin, "login", "logout") & " to " & Emerg_urls.URL & " with response:" & stResult, EventLogEntryType.Error)
                                End If
                            Catch Ex As Exception

                            End Try


                            'FREE RESOURCES
                            readStream.Close()
                            myResponse.Close()
                        End If
                    End If
                End If


            Next

            ' One successful server is enough to show IN or OUT. Servers that failed appear only
            ' in the event log.
            If fResult Then
                If fLogin Then
                    WebBrowserEval("document.getElementById('2-op-inoutstate').style.color='green';")
                    WebBrowserEval("document.getElementById('2-op-inoutstate').innerHTML='IN';")
                    WebBrowserEval("intLoggedIn=1;")
                Else
                    WebBrowserEval("document.getElementById('2-op-inoutstate').innerHTML='OUT';")
                    WebBrowserEval("document.getElementById('2-op-inoutstate').style.color='red';")
                    WebBrowserEval("intLoggedIn=0;")
                End If

            End If
            WebBrowserEval("try{document.getElementById('2-op-callstate').innerHTML = 'None';}catch(e){}")
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "login via emergency mode error: " & ex.Message, EventLogEntryType.Error)
            WebBrowserEval("try{document.getElementById('2-op-callstate').innerHTML = 'Error';}catch(e){}")
        End Try
    End Sub

    Public Sub subEmergencySwitchBackToMainSite(strURL As String)
        LoginStuff1.subSwitchToMainSite(strURL)

    End Sub


    ''' <summary>
    ''' The web-status refresh timer is stopped before LoginStuff1 takes over the switch to
    ''' emergency mode.
    ''' </summary>
    Public Sub subEmergenySwitchToEmergencyMode()
        timEmergencyWebStatusRefresh.Enabled = False
        timEmergencyWebStatusRefresh.Stop()
        LoginStuff1.subSwitchToEmergencyMode()
    End Sub

    ''' <summary>
    ''' During a call, the question is put off by setting fAskEmergencySwitchAfterCall, and False is
    ''' returned. Otherwise the main-server check timer stays stopped while the modal box is open.
    ''' Yes returns to S.CurrentLoginURL, stops the status refresh and returns True. No restarts the
    ''' check timer.
    ''' </summary>
    Public Function subAskToReturnToMain(stMsg As String) As Boolean
        subAskToReturnToMain = False
        If S.VoipHelper.InCall Then
            fAskEmergencySwitchAfterCall = True
        Else
            timEmergencyMainServerCheck.Stop()
            timEmergencyMainServerCheck.Enabled = False
            If MsgBox(stMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground, "Exit Emergency Mode") = MsgBoxResult.Yes Then
                S.UsingBackupURL = False
                subEmergencySwitchBackToMainSite(S.CurrentLoginURL)
                timEmergencyWebStatusRefresh.Enabled = False
                timEmergencyWebStatusRefresh.Stop()
                subAskToReturnToMain = True
            Else
                timEmergencyMainServerCheck.Enabled = True
                timEmergencyMainServerCheck.Start()
            End If
        End If
    End Function

    ''' <summary>
    ''' This reports Enabled, which the code here keeps in step with every Start and Stop of the
    ''' timer.
    ''' </summary>
    Public Function IsEmergencyTimerRunning() As Boolean
        IsEmergencyTimerRunning = timEmergencyMainServerCheck.Enabled
    End Function

    ''' <summary>
    ''' Stops its own timer while it works, then probes the main and backup login URLs, preferring
    ''' main when both answer. It offers to leave emergency mode only when the same URL was also
    ''' good on the previous tick. Example: if main is good on one tick, only fLastMainURLCheckGood
    ''' is set; if it is good again on the next tick, the question is shown.
    ''' </summary>
    Private Sub timEmergencyMainServerCheck_Tick(sender As Object, e As EventArgs) Handles timEmergencyMainServerCheck.Tick
        'WE STOP CHECKS BECAUSE EMERGENCY SERVER TAKES CENTRE STAGE
        'EVERY X AMOUNT OF TIME WE CHECK IF WE CAN TALK TO THE USUAL SERVER AGAIN

        'IF TALK TO NORMAL SERVER IS OK THEN ASK IF WE WANT TO SWITCH BACK TO IT

        Dim fSwitchReturned As Boolean
        Dim fMainUrlGood As Boolean
        Dim fMainBackUpUrlGood As Boolean

        fSwitchReturned = False
        timEmergencyMainServerCheck.Stop()
        timEmergencyMainServerCheck.Enabled = False

        If S.LoginURL.Length = 0 Then LogEvent("SydaNor", "main url was not set", EventLogEntryType.Error)
        If S.LoginBackupURL.Length = 0 Then LogEvent("SydaNor", "backup url was not set", EventLogEntryType.Warning)

        ' An empty URL is logged first and then refilled from funGetLoginUrl, so both probes
        ' always have an address to try.
        If S.LoginURL.Length = 0 Then S.LoginURL = LoginStuff1.funGetLoginUrl(False, True)
        If S.LoginBackupURL.Length = 0 Then S.LoginBackupURL = LoginStuff1.funGetLoginUrl(True, True)

        fMainUrlGood = funCheckMainURLAvailablity(S.LoginURL)
        fMainBackUpUrlGood = funCheckMainURLAvailablity(S.LoginBackupURL)

        If fMainUrlGood Then
            ' CurrentLoginURL and UsingBackupURL are updated before asking, so a deferred or
            ' declined question still leaves them pointing at the last good URL.
            S.CurrentLoginURL = S.LoginURL
            S.UsingBackupURL = False
            If fLastMainURLCheckGood Then
                fSwitchReturned = subAskToReturnToMain("You can now establish a connection to the main webservers. Would you like to switch from emergency mode to normal working service?.")

            Else

            End If
        ElseIf fMainBackUpUrlGood Then
            S.CurrentLoginURL = S.LoginBackupURL
            S.UsingBackupURL = True

            If fLastMainBackupURLCheckGood Then
                fSwitchReturned = subAskToReturnToMain("You can now establish a connection to the main webservers. Would you like to switch from emergency mode to normal working service?")

            End If

        End If

        If Not fSwitchReturned Then
            'IF WE DIDNT ASK IF WE WANTED TO SWITCH BACK (A QUESTION PUT OFF UNTIL THE CALL ENDS STAYS)
            If Not S.VoipHelper.InCall Then fAskEmergencySwitchAfterCall = False
            ' Still in emergency mode, so the emergency login is refreshed on every tick that did
            ' not switch back.
            LoginStuff1.DoLoginViaEmergencyURL(True)
        End If

        ' These are stored after the decision, so the next tick compares its probes against this
        ' tick's results.
        fLastMainURLCheckGood = fMainUrlGood
        fLastMainBackupURLCheckGood = fMainBackUpUrlGood
        ' Back on the main site there is nothing left to check.
        If Not fSwitchReturned Then timEmergencyMainServerCheck.Start()

    End Sub

    ''' <summary>
    ''' Runs in normal mode. When a network device exists and funCheckCC4WebV2Connection fails, it
    ''' stops its own timer, then probes the main and then the backup login URL. It offers to reload
    ''' the session on the first one that answers, or offers emergency mode when neither does.
    ''' Declining restarts the timer; accepting leaves it stopped.
    ''' </summary>
    Private Sub timCC4webConnectionTest_Tick(sender As Object, e As EventArgs) Handles timCC4webConnectionTest.Tick
        'WHILE NORMAL WORKING & CONNECTION NO - CHECKS MAIN URL & BACKUP URL
        'IF MAIN URL / BACKUP URL IS WORKING ASK TO SWITCH


        Dim strMainUrl As String
        Dim strBackupUrl As String
        Dim fMainWorking As Boolean
        Dim fBackupWorking As Boolean

        If NetworkDeviceAvailable Then
            If funCheckCC4WebV2Connection() Then
            Else
                'THE CONNECTION TO CC4WEB HAS DROPPED.
                timCC4webConnectionTest.Enabled = False
                timCC4webConnectionTest.Stop()
                'DOES MAIN OR SECONDRY RESPOND TO SIMPLE WEB TEST
                strMainUrl = LoginStuff1.funGetLoginUrl(False, False)
                strBackupUrl = LoginStuff1.funGetLoginUrl(True, False)
                'BOTH OF THESE WILL HAVE ALTERNATIVE ADDRESSES
                If strMainUrl.Length Then
                    fMainWorking = funCheckMainURLAvailablity(strMainUrl)
                End If
                If strBackupUrl.Length Then
                    fBackupWorking = funCheckMainURLAvailablity(strBackupUrl)
                End If

                'PROVIDE USER IF MOVE TO STRMAIN IF STRMAIN IS WORKING
                If fMainWorking Then

                    If MsgBox("You are experiencing difficulties connecting with the server. An alternative route is available which may give you a better service. Click Yes to refresh and move to the alternative route or No to stay on the current screen." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "If this problem persists, you can access emergency mode to run a reduced service via the toolbar.", MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground, "Warning") = MsgBoxResult.Yes Then
                        S.UsingBackupURL = False
                        ' URLs longer than 29 chars are logged in part. Substring(1, 28) starts at
                        ' the second character, so a 40-char URL logs characters 2 through 29.
                        LogEvent("SydaNor", "switching to good main url " & If(strMainUrl.Length > 29, strMainUrl.Substring(1, 28), strMainUrl), EventLogEntryType.Information)
                        S.LoginURL = strMainUrl

                        Dim fResponse As Boolean
                        CommunicationWithServer.funGetJSVariableInteger("blStop", True, fResponse)
                        S.WebBroswerArea.Stop()
                        ' The reload appends switchSession=1 and the current SessionWLSID and
                        ' licence ID to the full login URL.
                        S.ConnectionWidget.Reload(LoginStuff1.funGetFullLoginURL(False) + "&switchSession=1&SessionWLSID=" & S.SessionWLSID & "&lic=" & S.LicenceID)

                        Dim nCount As Integer
                        nCount = S.colSlowDispatchItems.Count
                        ' Queued slow-dispatch items are discarded when the session moves to the
                        ' other URL.
                        S.colSlowDispatchItems.Clear()
                    Else
                        If strMainUrl.Length > 29 Then
                            LogEvent("SydaNor", "declined Offer to switch to good main url " & strMainUrl.Substring(1, 29), EventLogEntryType.Information)
                        Else
                            LogEvent("SydaNor", "declined Offer to switch to good main url " & CStr(strMainUrl), EventLogEntryType.Information)
                        End If
                        timCC4webConnectionTest.Enabled = True
                        timCC4webConnectionTest.Start()
                        'EVERYTHING OK
                    End If
                ElseIf fBackupWorking Then

                    If MsgBox("You are experiencing difficulties connecting with the server. An alternative route is available which may give you a better service. Click Yes to refresh and move to the alternative route or No to stay on the current screen." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "If this problem persists, you can access emergency mode to run a reduced service via the toolbar.", MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground, "Warning") = MsgBoxResult.Yes Then
                        ' Same flow as the main-URL branch, except that the backup is marked in
                        ' use and stored in S.LoginBackupURL.
                        S.UsingBackupURL = True
                        If (strBackupUrl.Length > 29) Then
                            LogEvent("SydaNor", "switching to good backup url " & strBackupUrl.Substring(1, 29), EventLogEntryType.Information)
                        Else
                            LogEvent("SydaNor", "switching to good backup url " & strBackupUrl, EventLogEntryType.Information)
                        End If
                        S.LoginBackupURL = strBackupUrl

                        Dim fResponse As Boolean
                        CommunicationWithServer.funGetJSVariableInteger("blStop", True, fResponse)
                        S.WebBroswerArea.Stop()

                        S.ConnectionWidget.Reload(LoginStuff1.funGetFullLoginURL(False) + "&switchSession=1&SessionWLSID=" & S.SessionWLSID & "&lic=" & S.LicenceID)

                        Dim nCount As Integer
                        nCount = S.colSlowDispatchItems.Count
                        S.colSlowDispatchItems.Clear()
                        'EVERYTHING OK
                    Else
                        LogEvent("SydaNor", "declined Offer to switch to good backup url " & If(strBackupUrl.Length > 29, strBackupUrl.Substring(1, 28), strBackupUrl), EventLogEntryType.Information)
                        timCC4webConnectionTest.Enabled = True
                        timCC4webConnectionTest.Start()
                    End If
                Else

                    'NO WORKING URL FOUND
                    If MsgBox("Your session has stopped working or cannot connect to the servers. You can move into emergency mode and run a reduced service until the issue is resolved by clicking Yes, or click No to remain on your current screen.", MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground, "Enter Emergency Mode") = MsgBoxResult.Yes Then
                        ' Accepting emergency mode leaves this connection-test timer stopped,
                        ' because the emergency timers take over.
                        subEmergenySwitchToEmergencyMode()
                    Else
                        timCC4webConnectionTest.Enabled = True
                        timCC4webConnectionTest.Start()
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' While nEmergencyWebStatusURL holds an index rather than -1, this points the page's 3-browser
    ''' frame at that server's auto_webstatus.asp. JavaScriptStringEncode escapes quotes so the URL
    ''' stays inside the single-quoted script string; for example, ' becomes \'.
    ''' </summary>
    Private Sub timEmergencyWebStatusRefresh_Tick(sender As Object, e As EventArgs) Handles timEmergencyWebStatusRefresh.Tick
        If (S.frmMain.nEmergencyWebStatusURL > -1) Then
            Dim emerg_urls As EMERGENCY_URLS = S.EmergencyURL.Item(nEmergencyWebStatusURL)
            WebBrowserEval("try{document.getElementById('3-browser').src='" + System.Web.HttpUtility.JavaScriptStringEncode(emerg_urls.URL + "/auto_webstatus.asp") + "';}catch(e){}")
        End If
    End Sub

#Region "Audio Detection"
    ''' <summary>
    ''' P/Invoke into user32's RegisterDeviceNotification. SetLastError makes Err.LastDllError
    ''' report the Win32 error code after a failure.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterDeviceNotification", CharSet:=CharSet.Auto, SetLastError:=True)> Private Shared Function RegisterDeviceNotification(hRecipient As IntPtr, NotificationFilter As IntPtr, Flags As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Registers hWnd for device-interface notifications filtered to the KSCATEGORY_AUDIO class,
    ''' and returns the notification handle in hDevNotify. The filter structure is copied into
    ''' unmanaged memory for the call and freed on both the success and failure paths. On failure,
    ''' the Win32 error is shown and False is returned.
    ''' </summary>
    Public Function DoRegisterDeviceInterface(hWnd As IntPtr, ByRef hDevNotify As IntPtr) As Boolean
        Dim size As Integer

        Dim dbi As New DEV_BROADCAST_DEVICEINTERFACE
        size = Marshal.SizeOf(dbi)
        ' dbcc_size must equal the marshalled size of the structure, so it comes from
        ' Marshal.SizeOf rather than a fixed number.
        dbi.dbcc_size = size
        dbi.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        dbi.dbcc_classguid = KSCATEGORY_AUDIO.ToByteArray

        Dim devBroadcastDeviceInterface As IntPtr = Nothing
        devBroadcastDeviceInterface = Marshal.AllocHGlobal(size)
        Marshal.StructureToPtr(dbi, devBroadcastDeviceInterface, False)

        ' Flags 0 is DEVICE_NOTIFY_WINDOW_HANDLE, so hWnd is treated as a window and events arrive
        ' as WM_DEVICECHANGE messages.
        hDevNotify = RegisterDeviceNotification(hWnd, devBroadcastDeviceInterface, 0)

        If hDevNotify = IntPtr.Zero Then
            MsgBox("RegisterDeviceNotification failed: " & Err.LastDllError, MsgBoxStyle.SystemModal Or MsgBoxStyle.MsgBoxSetForeground)
            Marshal.FreeHGlobal(devBroadcastDeviceInterface)
            DoRegisterDeviceInterface = False
        Else
            Marshal.FreeHGlobal(devBroadcastDeviceInterface)
            DoRegisterDeviceInterface = True
        End If
    End Function
#End Region
End Class
