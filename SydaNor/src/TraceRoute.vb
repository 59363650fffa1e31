' Runs a traceroute to a host and returns it either as one record per hop or as formatted text.
' Both routes send three ICMP echo probes at each TTL from 1 to 30, timing each probe with a
' Stopwatch. The first reply address among the three becomes the hop, and a reverse DNS lookup
' gives it a name. The trace stops at the first hop whose last probe succeeds. GetTraceRoute fills
' TraceReply objects and never throws, while Traceroute builds a tab-separated text table.
Option Strict On

Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text
Public Class TraceRoute

    Private Const Data As String = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa"
    Private Const Timeout As Long = 2000

    Public Sub New()


    End Sub

    ''' <summary>
    ''' Starts the recursive-looking private overload at TTL 1, but that overload always starts its
    ''' probes at TTL 1 itself, so the ttl argument has no effect on the result.
    ''' </summary>
    Public Function GetTraceRoute(ByVal hostNameOrAddress As String, ByVal nTimeout As Integer) As IEnumerable(Of TraceReply)
        Return GetTraceRoute(hostNameOrAddress, 1, nTimeout)
    End Function

    ''' <summary>
    ''' Any failure, such as an unresolvable name with non-numeric octets, ends in the outer catch,
    ''' so the caller gets the hops collected so far, possibly an empty list.
    ''' </summary>
    Private Function GetTraceRoute(ByVal hostNameOrAddress As String, ByVal ttl As Integer, ByVal nTimeout As Integer) As IEnumerable(Of TraceReply)

        Dim result As New List(Of TraceReply)

        Dim arristIP() As String = hostNameOrAddress.Split(New Char() {"."c})

        Try

            Dim target As IPAddress = Nothing

            Try
                ' The first resolved address is used; when DNS returns nothing or throws, the
                ' dotted string is parsed by hand below.
                Dim ips As IPAddress() = Dns.GetHostAddresses(hostNameOrAddress)
                If ips.Length > 0 Then
                    target = ips(0)
                Else
                    arristIP = hostNameOrAddress.Split(New Char() {"."c})
                    If arristIP.Length < 4 Then
                        Return result
                    End If
                    Dim dwAddress As Long = CInt(arristIP(3))
                    dwAddress <<= 8
                    dwAddress = dwAddress Or CInt(arristIP(2))
                    dwAddress <<= 8
                    dwAddress = dwAddress Or CInt(arristIP(1))
                    dwAddress <<= 8
                    dwAddress = dwAddress Or CInt(arristIP(0))

                    target = New IPAddress(dwAddress)
                End If
            Catch ex As Exception
                ' Same parsing as above, used when the DNS lookup itself throws, so a dotted
                ' literal still yields a target.
                arristIP = hostNameOrAddress.Split(New Char() {"."c})
                If arristIP.Length < 4 Then
                    Return result
                End If
                Dim dwAddress As Long = CInt(arristIP(3))
                dwAddress <<= 8
                dwAddress = dwAddress Or CInt(arristIP(2))
                dwAddress <<= 8
                dwAddress = dwAddress Or CInt(arristIP(1))
                dwAddress <<= 8
                dwAddress = dwAddress Or CInt(arristIP(0))

                target = New IPAddress(dwAddress)
            End Try

            ' Local addresses are read once and copied into every hop's FromHost.
            Dim ipLocal As IPAddress() = Dns.GetHostEntry(Dns.GetHostName()).AddressList


            Using pinger As New Ping()

                Dim pingerOptions As New PingOptions()
                Dim timer As New Stopwatch()
                Dim buffer As Byte() = New Byte(31) {}

                pingerOptions.DontFragment = True
                pingerOptions.Ttl = 1

                For i As Integer = 1 To 30
                    Dim TR As New TraceReply
                    TR.Hop = i
                    ' FromHost reads as "machine:,ip1,ip2" because each address is prefixed with a
                    ' comma, including the first.
                    TR.FromHost = Dns.GetHostName() & ":"
                    For Each ip As IPAddress In ipLocal
                        TR.FromHost &= "," & ip.ToString
                    Next
                    ' Each probe is timed around the blocking Send, so a probe that gets no reply
                    ' reports roughly nTimeout milliseconds.
                    timer.Reset()
                    timer.Start()
                    ' All three probes of a hop share pingerOptions, so they leave with the same
                    ' TTL; only Ttl += 1 at the end of the loop moves to the next hop.
                    Dim reply As PingReply = pinger.Send(target, nTimeout, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()
                    TR.Status1 = reply.Status
                    TR.Time1 = timer.ElapsedMilliseconds

                    ' The address from the first probe wins; the later probes only fill it in when
                    ' the earlier ones came back with none.
                    Dim currentAddress As IPAddress = reply.Address

                    timer.Reset()
                    timer.Start()
                    reply = pinger.Send(target, nTimeout, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()
                    TR.Status2 = reply.Status
                    TR.Time2 = timer.ElapsedMilliseconds

                    If currentAddress Is Nothing Then
                        currentAddress = reply.Address
                    End If
                    timer.Reset()
                    timer.Start()
                    reply = pinger.Send(target, nTimeout, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()

                    TR.Status3 = reply.Status
                    TR.Time3 = timer.ElapsedMilliseconds

                    If currentAddress Is Nothing Then
                        currentAddress = reply.Address
                    End If

                    Dim hostInfo As IPHostEntry
                    Try
                        ' The router that answered any of the three probes is the hop.
                        If currentAddress IsNot Nothing Then
                            Try
                                hostInfo = Dns.GetHostEntry(currentAddress)
                            Catch ex As Sockets.SocketException
                                hostInfo = New IPHostEntry()
                            End Try

                            ' Without a reverse name, HostName can equal the address text, and
                            ' then only the address is stored; otherwise ToHost is "address:name".
                            If currentAddress.ToString() = hostInfo.HostName Then
                                TR.ToHost = currentAddress.ToString()
                            Else
                                TR.ToHost = currentAddress.ToString() & ":" & hostInfo.HostName
                            End If
                        Else
                            ' With no address from any probe, the status of the third probe
                            ' decides the label.
                            If reply.Status = IPStatus.TimedOut Then
                                TR.ToHost = "Request timed out"
                            Else
                                TR.ToHost = "unknown"
                            End If
                        End If
                    Catch ex As Exception
                        If reply.Status = IPStatus.TimedOut Then
                            TR.ToHost = "Request timed out"
                        Else
                            TR.ToHost = currentAddress.ToString()
                        End If
                    End Try
                    result.Add(TR)

                    ' Success from the third probe means the target itself answered, so no further
                    ' TTLs are tried.
                    If reply.Status = IPStatus.Success Then
                        Exit For
                    End If

                    ' After 30 hops without success the loop ends and the list holds 30 entries.
                    pingerOptions.Ttl += 1
                Next i
            End Using
        Catch ex As Exception


        End Try
        Return result
    End Function

    ''' <summary>
    ''' Unlike GetTraceRoute, name resolution here happens outside the Try, so a lookup failure or
    ''' an empty address list throws to the caller.
    ''' </summary>
    Public Function Traceroute(ByVal ipAddressOrHostName As String) As String
        Dim ip As IPAddress = Dns.GetHostAddresses(ipAddressOrHostName)(0)

        Dim sb As StringBuilder = New StringBuilder()

        Try
            Using pinger As New Ping()
                Dim pingerOptions As New PingOptions()
                Dim timer As New Stopwatch()
                Dim buffer As Byte() = New Byte(31) {}

                pingerOptions.DontFragment = True
                pingerOptions.Ttl = 1

                Dim maxHops As Integer = 30
                Dim hostName As String = ""
                Dim hostInfo As IPHostEntry

                ' The header and rows mirror the layout of the Windows tracert command.
                sb.AppendLine(String.Format("Tracing route to {0} over a maximum of {1} hops:", ip, maxHops))
                sb.AppendLine()

                For i As Integer = 1 To maxHops
                    timer.Reset()
                    timer.Start()
                    ' Probes use a fixed 5000 ms timeout, which is also the threshold the
                    ' timed-out row checks against.
                    Dim reply = pinger.Send(ip, 5000, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()
                    Dim t1 = timer.ElapsedMilliseconds
                    Dim currentAddress = reply.Address

                    timer.Reset()
                    timer.Start()
                    reply = pinger.Send(ip, 5000, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()
                    Dim t2 = timer.ElapsedMilliseconds

                    If currentAddress Is Nothing Then
                        currentAddress = reply.Address
                    End If
                    timer.Reset()
                    timer.Start()
                    reply = pinger.Send(ip, 5000, New Byte(31) {}, pingerOptions)
                    timer.[Stop]()
                    Dim t3 = timer.ElapsedMilliseconds

                    If currentAddress Is Nothing Then
                        currentAddress = reply.Address
                    End If

                    Try
                        If currentAddress IsNot Nothing Then
                            Try
                                hostInfo = Dns.GetHostEntry(currentAddress)
                            Catch ex As Sockets.SocketException
                                hostInfo = New IPHostEntry()
                            End Try
                            ' Reverse lookup failure leaves an empty IPHostEntry, so the name
                            ' falls back to the address text on the next line.
                            hostName = hostInfo.HostName
                            ' Without a name from the reverse lookup the hop shows its address.
                            If hostName = "" Then hostName = currentAddress.ToString()
                        Else
                            hostName = ""
                        End If
                    Catch ex As Exception
                        If reply.Status = IPStatus.TimedOut Then
                            hostName = ""
                        Else
                            hostName = "unknown host"
                        End If
                    End Try

                    ' This address text decides which of the three row formats below is used.
                    Dim strAddress = If(currentAddress Is Nothing, "", currentAddress.ToString())

                    If hostName = "" Then
                        ' An empty name means no probe got a reply address. A time above the 5000 ms
                        ' probe timeout prints as "*".
                        sb.AppendLine(String.Format("{0}" & vbTab & "{1} ms" & vbTab & "{2} ms" & vbTab & "{3} ms" & vbTab & "Request timed out.", i, IIf(t1 > 5000, "*", t1), IIf(t2 > 5000, "*", t2), IIf(t3 > 5000, "*", t3)))
                    ElseIf strAddress = hostName Then
                        ' When the name is just the address, the row shows the address once.
                        sb.AppendLine(String.Format("{0}" & vbTab & "{1} ms" & vbTab & "{2} ms" & vbTab & "{3} ms" & vbTab & "{4}", i, t1, t2, t3, currentAddress))
                    Else
                        ' Placeholders are swapped so the row reads "name [address]", with the
                        ' address in brackets.
                        sb.AppendLine(String.Format("{0}" & vbTab & "{1} ms" & vbTab & "{2} ms" & vbTab & "{3} ms" & vbTab & "{5} [{4}]", i, t1, t2, t3, currentAddress, hostName))
                    End If

                    ' The Success check uses only the third probe of the hop, as in GetTraceRoute.
                    If reply.Status = IPStatus.Success Then
                        sb.AppendLine()
                        sb.AppendLine("Trace complete.")
                        Exit For
                    End If

                    pingerOptions.Ttl += 1
                Next
            End Using
        Catch ex As Exception
        End Try

        ' Exceptions inside the loop are swallowed, so the text may stop after a partial list of
        ' hops with no "Trace complete." line.
        Return sb.ToString()
    End Function

End Class
