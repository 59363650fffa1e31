' Stand-in for the contact-centre web server that SydaNor (site check and server updates,
' emergency operator login/logout and web status, design-mode check) and WinDump (debug file
' upload) call over HTTP. Only the pages they request, worked out from what they send.
' Start: mono ccserver.exe <port> <upload folder>; it binds http://127.0.0.1:<port>/ only.
' Accounts come from accounts.txt and the cc4win updates from cc4win.xml, both beside the exe;
' "{port}" in cc4win.xml becomes the port it was started on.

Module modCCServer
    ''' <summary>user -> {user, password, design}, from accounts.txt</summary>
    Private dictAccounts As New Dictionary(Of String, String())
    ''' <summary>operator id -> time signed in through auto_vcc_operator.asp?action=emer_login</summary>
    Private dictEmergencyOperators As New Dictionary(Of String, DateTime)
    Private stUploadFolder As String
    Private stCC4winXML As String

    Sub Main(args() As String)
        Dim nPort As Integer = CInt(args(0))
        Dim stBase As String = AppDomain.CurrentDomain.BaseDirectory
        stUploadFolder = args(1)
        Directory.CreateDirectory(stUploadFolder)
        For Each stLine As String In File.ReadAllLines(Path.Combine(stBase, "accounts.txt"))
            If stLine.Trim.Length > 0 And Not stLine.StartsWith("#") Then
                dictAccounts(stLine.Split(";"c)(0)) = stLine.Split(";"c)
            End If
        Next
        stCC4winXML = File.ReadAllText(Path.Combine(stBase, "cc4win.xml")).Replace("{port}", CStr(nPort))

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
        listener.Start()
        Console.WriteLine("listening on http://127.0.0.1:" & nPort & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                subHandle(ctx)
            Catch ex As Exception
                Console.Error.WriteLine("ccserver: " & ctx.Request.RawUrl & " failed: " & ex.Message)
                Try
                    ctx.Response.StatusCode = 500
                    ctx.Response.Close()
                Catch
                End Try
            End Try
        Loop
    End Sub

    ''' <summary>True when u/p are an account's user and password.</summary>
    Private Function funAccountMatches(stUser As String, stPassword As String) As Boolean
        Return dictAccounts.ContainsKey(stUser) AndAlso dictAccounts(stUser)(1) = stPassword
    End Function

    Private Sub subHandle(ctx As HttpListenerContext)
        Dim q As Specialized.NameValueCollection = ctx.Request.QueryString
        Dim stUser As String = "" & q("u")
        Dim fAccount As Boolean = funAccountMatches(stUser, "" & q("p"))
        Dim stID As String = "" & q("id")
        Dim nStatus As Integer = 200
        Dim stType As String = "text/xml"
        Dim stBody As String

        Select Case ctx.Request.Url.AbsolutePath.ToLower
            Case "/app/testwebsite.asp", "/auto_testwebsite.asp"
                stBody = "<update><result>" & LCase(fAccount) & "</result>" & stCC4winXML & "</update>"
            Case "/auto_authcheck.asp"
                stBody = "<data><login>" & LCase(fAccount) & "</login><dml>" & LCase(fAccount AndAlso dictAccounts(stUser)(2) = "true") & "</dml></data>"
            Case "/auto_vcc_operator.asp"
                stType = "text/plain"
                If Not fAccount Then
                    nStatus = 403
                    stBody = "error: invalid user name/password"
                ElseIf q("action") = "emer_login" Then
                    dictEmergencyOperators(stID) = DateTime.Now
                    stBody = "ok: " & stID & " logged in"
                ElseIf q("action") = "emer_logout" Then
                    dictEmergencyOperators.Remove(stID)
                    stBody = "ok: " & stID & " logged out"
                Else
                    nStatus = 400
                    stBody = "error: unknown action"
                End If
            Case "/auto_webstatus.asp"
                stType = "text/html"
                stBody = "<html><body><h3>Operators signed in (emergency): " & dictEmergencyOperators.Count & "</h3><ul>"
                For Each kv As KeyValuePair(Of String, DateTime) In dictEmergencyOperators
                    stBody = stBody & "<li>" & WebUtility.HtmlEncode(kv.Key) & " since " & kv.Value.ToString("HH:mm:ss") & "</li>"
                Next
                stBody = stBody & "</ul></body></html>"
            Case "/auto_debug_file.asp"
                stType = "text/plain"
                stBody = funStoreUpload(ctx.Request, fAccount, nStatus)
            Case Else
                nStatus = 404
                stType = "text/plain"
                stBody = "not found"
        End Select

        Dim arrBody() As Byte = Encoding.UTF8.GetBytes(stBody)
        ctx.Response.StatusCode = nStatus
        ctx.Response.ContentType = stType & "; charset=utf-8"
        ctx.Response.ContentLength64 = arrBody.Length
        ctx.Response.OutputStream.Write(arrBody, 0, arrBody.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>
    ''' Stores the file part of WinDump's multipart POST (form item "submit", then the file part
    ''' "file-upload" whose filename is a full path) in the upload folder under its file name.
    ''' The answer holds "200" (status and body) only when the file was stored.
    ''' </summary>
    Private Function funStoreUpload(req As HttpListenerRequest, fAccount As Boolean, ByRef nStatus As Integer) As String
        nStatus = 400
        If Not fAccount Then
            nStatus = 403
            Return "error: invalid user name/password"
        End If
        Dim stContentType As String = "" & req.ContentType
        If req.HttpMethod <> "POST" Or stContentType.IndexOf("boundary=") < 0 Then Return "error: not a multipart post"
        Dim stBoundary As String = stContentType.Substring(stContentType.IndexOf("boundary=") + 9).Trim(""""c)

        ' Latin-1 maps every byte to one char and back, so string indexes are byte offsets.
        Dim latin1 As Encoding = Encoding.GetEncoding(28591)
        Dim ms As New MemoryStream
        req.InputStream.CopyTo(ms)
        Dim stData As String = latin1.GetString(ms.ToArray())

        Dim nName As Integer = stData.IndexOf("filename=""")
        If nName < 0 Then Return "error: no file in the post"
        Dim nNameEnd As Integer = stData.IndexOf("""", nName + 10)
        Dim stName As String = Encoding.UTF8.GetString(latin1.GetBytes(stData.Substring(nName + 10, nNameEnd - nName - 10)))
        stName = stName.Substring(stName.LastIndexOfAny(New Char() {"/"c, "\"c}) + 1)
        Dim nStart As Integer = stData.IndexOf(vbCrLf & vbCrLf, nNameEnd) + 4
        Dim nEnd As Integer = stData.IndexOf(vbCrLf & "--" & stBoundary, Math.Max(nStart, 0))
        If stName.Length = 0 Or nStart < 4 Or nEnd < 0 Then Return "error: no file in the post"

        File.WriteAllBytes(Path.Combine(stUploadFolder, stName), latin1.GetBytes(stData.Substring(nStart, nEnd - nStart)))
        nStatus = 200
        Return "200 stored " & stName
    End Function
End Module
