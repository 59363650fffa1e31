' Stand-in for the rcFTP client library that WinDump sends its report with when HTTP fails
' (frmWinDump.funFTPIt): only the members WinDump calls; System.Net.FtpWebRequest does the work.
Public Class rcFTP
    Public Property Hostname As String = ""
    Public Property Username As String = ""
    Public Property Password As String = ""
    Public Property CurrentDirectory As String = "/"

    ''' <summary>
    ''' Stores stLocalFile on Hostname (host or host:port) as stRemoteFile in CurrentDirectory;
    ''' True when the server has taken it whole.
    ''' </summary>
    Public Function Upload(ByVal stLocalFile As String, ByVal stRemoteFile As String) As Boolean
        Dim fRetval As Boolean = False
        Try
            Dim stDir As String = CurrentDirectory.Trim("/"c)
            Dim req As System.Net.FtpWebRequest = System.Net.WebRequest.Create("ftp://" & Hostname & "/" & If(stDir = "", "", stDir & "/") & stRemoteFile)
            req.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            req.Credentials = New System.Net.NetworkCredential(Username, Password)
            Using fs As New System.IO.FileStream(stLocalFile, System.IO.FileMode.Open, System.IO.FileAccess.Read), rs = req.GetRequestStream()
                fs.CopyTo(rs)
            End Using
            Using resp As System.Net.FtpWebResponse = req.GetResponse()
                fRetval = (resp.StatusCode = System.Net.FtpStatusCode.ClosingData)
            End Using
        Catch ex As Exception
            fRetval = False
        End Try
        Return fRetval
    End Function
End Class
