''' <summary>
''' WinDump's jobs (W1-W3) through frmWinDump's own handlers, as windump.exe runs them: the stand-ins of
''' stubs/bin on PATH, the contact-centre server stand-in (ccserver) and Debian's pyftpdlib on loopback.
''' </summary>
Public Class WinDumpTests
    Implements IDisposable

    ''' <summary>
    ''' The hive is spelled out because Registry.GetValue and Registry.SetValue take a full key
    ''' name; Dispose reaches the same key through Registry.CurrentUser when it must delete a value.
    ''' </summary>
    Private Const stKey As String = "HKEY_CURRENT_USER\Software\cc4win"
    Private Shared ReadOnly stBin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Walks five folders up from the test binaries' folder to stubs/bin and makes the path
    ''' absolute, so the PATH entry keeps working whatever the working directory is.
    ''' </summary>
    Private Shared ReadOnly stStubs As String = Path.GetFullPath(Path.Combine(stBin, "../../../../../stubs/bin"))
    ''' <summary>
    ''' funReport writes this file before each report, and the report tests expect its text back as
    ''' the zip's iax_debug.txt entry; Dispose deletes it.
    ''' </summary>
    Private Shared ReadOnly stIaxDebug As String = Path.Combine(Path.GetTempPath(), "iax_debug.txt")
    ''' <summary>
    ''' PATH as it was when the test began; the constructor and subTcpdump build on this saved
    ''' value, not on the current one, so repeated calls never pile up entries, and Dispose puts it
    ''' back.
    ''' </summary>
    Private ReadOnly stPath As String = Environment.GetEnvironmentVariable("PATH")
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder for scripts, the
    ''' event log, server copies and uploads.
    ''' </summary>
    Private ReadOnly stFolder As String = Path.Combine(Path.GetTempPath(), "windump-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Dispose kills and waits for each process subServe started, so no server outlives its test.
    ''' </summary>
    Private ReadOnly lstServers As New List(Of Process)
    Private ReadOnly lstMade As New List(Of String)
    ''' <summary>
    ''' Holds the first value seen for each setting subSetting changes; Nothing means the value was
    ''' absent, and Dispose then deletes it rather than writing Nothing back.
    ''' </summary>
    Private ReadOnly dictSettings As New Dictionary(Of String, Object)
    Private frm As WinDump.frmWinDump

    Public Sub New()
        Directory.CreateDirectory(stFolder)
        ' The colon separator is the Unix one; programs the window starts by name are found in
        ' stubs/bin before anywhere else.
        Environment.SetEnvironmentVariable("PATH", stStubs & ":" & stPath)
    End Sub

    ''' <summary>
    ''' Undoes in turn everything a test changed: the window, the servers, the registry settings,
    ''' the environment variables, and the files and folders made.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing Then
            frm.Close()
            frm.Dispose()
        End If
        For Each p As Process In lstServers
            p.Kill()
            p.WaitForExit()
        Next
        For Each kv In dictSettings
            If kv.Value Is Nothing Then
                ' The False argument makes DeleteValue quiet when the value is already gone.
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\cc4win", True).DeleteValue(kv.Key, False)
            Else
                Microsoft.Win32.Registry.SetValue(stKey, kv.Key, kv.Value)
            End If
        Next
        Environment.SetEnvironmentVariable("PATH", stPath)
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        File.Delete(stIaxDebug)
        ' Each entry may be a folder (a capture folder) or a file (a zip kept for email);
        ' whichever it is gets removed, and stFolder goes last.
        For Each stMade As String In lstMade.Append(stFolder)
            If Directory.Exists(stMade) Then Directory.Delete(stMade, True)
            File.Delete(stMade)
        Next
    End Sub

    ''' <summary>
    ''' Opens the window as windump.exe does: its Load lists the interfaces.
    ''' </summary>
    Private Sub subOpen()
        frm = New WinDump.frmWinDump()
        frm.Show()
        ' A condition that never holds makes funWaitFor simply run the window's messages for 300
        ' ms.
        funWaitFor(Function() False, 300)
    End Sub

    ''' <summary>
    ''' Runs the window's messages until fDone answers True or nMs have passed; returns fDone's last answer.
    ''' </summary>
    Private Shared Function funWaitFor(fDone As Func(Of Boolean), nMs As Integer) As Boolean
        ' The condition is checked after each DoEvents, so it is asked at least once even when nMs
        ' is 0; with nMs 300 and 50 ms sleeps, about six rounds run.
        Dim dtEnd As Date = Date.Now.AddMilliseconds(nMs)
        Do
            Application.DoEvents()
            If fDone() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Date.Now < dtEnd
        Return False
    End Function

    Private Shared Function funFreePort() As Integer
        ' Port 0 lets the system choose a free port; the listener is stopped at once so a server
        ' can take that port.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        funFreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Starts a server on loopback port nPort and waits until it takes connections.
    ''' </summary>
    Private Sub subServe(stFile As String, stArgs As String, nPort As Integer)
        ' Both output streams are redirected and read asynchronously, so a talkative server never
        ' blocks on a full pipe.
        Dim p As Process = Process.Start(New ProcessStartInfo(stFile, stArgs) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
        lstServers.Add(p)
        ' Polls by opening and closing a TCP connection until one succeeds, for up to 10 s; the
        ' failure message names the command.
        Assert.True(funWaitFor(Function()
                                   Try
                                       Using c As New Net.Sockets.TcpClient("127.0.0.1", nPort)
                                       End Using
                                       Return True
                                   Catch ex As Exception
                                       Return False
                                   End Try
                               End Function, 10000), stFile & " " & stArgs & " does not listen")
    End Sub

    ''' <summary>
    ''' Points a WinDump setting (HKCU\Software\cc4win) at this machine; Dispose puts the old value back.
    ''' </summary>
    Private Sub subSetting(stName As String, stValue As String)
        ' Only the first call for a name records the old value, so setting the same name twice
        ' still restores the value from before the test.
        If Not dictSettings.ContainsKey(stName) Then dictSettings(stName) = Microsoft.Win32.Registry.GetValue(stKey, stName, Nothing)
        Microsoft.Win32.Registry.SetValue(stKey, stName, stValue)
    End Sub

    ''' <summary>
    ''' Chooses the loopback interface and only the Other ports stPorts, then clicks Start.
    ''' </summary>
    Private Sub subStartOnLoopback(stPorts As String)
        frm.txtOpID.Text = "agent1"
        ' With VoIP, HTTP and HTTPS off, the capture's ports come only from txtOtherPorts.
        frm.chkVoIP.Checked = False
        frm.chkHttp.Checked = False
        frm.chkHttps.Checked = False
        frm.chkOther.Checked = True
        frm.txtOtherPorts.Text = stPorts
        ' Checks each interface whose text contains "Loopback" and unchecks every other one.
        For n As Integer = 0 To frm.clbNetworks.Items.Count - 1
            frm.clbNetworks.SetItemChecked(n, frm.clbNetworks.Items(n).ToString().Contains("Loopback"))
        Next
        frm.btnStartStop.PerformClick()
        ' txtOutputFile holds a backslash path; the part before the last backslash is the capture
        ' folder, recorded for Dispose.
        lstMade.Add(frm.txtOutputFile.Text.Substring(0, frm.txtOutputFile.Text.LastIndexOf("\")))
    End Sub

    ''' <summary>
    ''' Puts a tcpdump.exe running stScript first on PATH.
    ''' </summary>
    Private Sub subTcpdump(stScript As String)
        ' A shell script named tcpdump.exe; chmod makes it runnable, and the new PATH puts
        ' stFolder ahead of stubs/bin so it is found first.
        File.WriteAllText(Path.Combine(stFolder, "tcpdump.exe"), "#!/bin/sh" & vbLf & stScript & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(stFolder, "tcpdump.exe")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", stFolder & ":" & stStubs & ":" & stPath)
    End Sub

    Private Shared Function funRead(stFile As String) As String
        ' A missing file reads as "", so polls can go on until the file appears; ASCII decoding
        ' lets Contains find packet text inside a binary trace.
        Return If(File.Exists(stFile), Text.Encoding.ASCII.GetString(File.ReadAllBytes(stFile)), "")
    End Function

    ''' <summary>
    ''' Opens the window unless it is open, plays SydaNor's part once it is (its event log entry, then the end
    ''' time moved up to it, and the VoIP engine's debug file), fills the report fields and clicks Report;
    ''' returns what the window then shows.
    ''' </summary>
    Private Function funReport(stPassword As String) As String
        ' Under Mono this variable picks a local event log kept under the given folder, so this
        ' entry and the window's reading of the logs both use stFolder/eventlog.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(stFolder, "eventlog"))
        If frm Is Nothing Then subOpen()
        EventLog.WriteEntry("SydaNor", "VoIP registration failed", EventLogEntryType.Error)
        ' The end time is moved up only after the entry is written, so the entry is not later than
        ' the range's end.
        frm.DateTimePickerTo.Value = Date.Now
        File.WriteAllText(stIaxDebug, "iax debug lines")
        frm.txtOpID.Text = "agent1"
        frm.txtPassword.Text = stPassword
        frm.txtNotes.Text = "calls drop after a minute"
        frm.btnReport.PerformClick()
        ' The tests read the outcome straight after the click.
        Return frm.txtProgress.Text
    End Function

    ''' <summary>
    ''' The report zip that reached a server: its entries' names and texts; the capture folder it was made of is
    ''' cleaned up after the test.
    ''' </summary>
    Private Function funStored(stZip As String) As Dictionary(Of String, String)
        ' Takes the stamp from the zip name (two digits, two digits, four digits, then three
        ' two-digit groups joined by underscores); a capture folder of that name in the temp
        ' folder is added for cleanup.
        Dim stDir As String = Text.RegularExpressions.Regex.Match(stZip, "\d\d-\d\d-\d{4}_\d\d_\d\d_\d\d").Value
        If stDir <> "" Then lstMade.Add(Path.GetTempPath() & stDir)
        funStored = New Dictionary(Of String, String)
        Using zf As New ZipFile(stZip)
            For Each entry As ZipEntry In zf
                ' Entry names become keys, so two entries of one name would make Add throw.
                funStored.Add(entry.Name, New StreamReader(zf.GetInputStream(entry)).ReadToEnd())
            Next
        End Using
    End Function

    <Fact>
    Public Sub StartListsTheInterfacesWithTheFirstNonLoopbackChecked()
        subOpen()
        Dim arrItems = frm.clbNetworks.Items.Cast(Of String)().ToArray()
        ' Each item is a number, a dot and a one-line name; the first is not loopback and is the
        ' only one checked.
        Assert.All(arrItems, Sub(s) Assert.Matches("^\d+\.[^\r\n]+$", s))
        Assert.DoesNotContain("loopback", arrItems(0).ToLower())
        Assert.Equal({arrItems(0)}, frm.clbNetworks.CheckedItems.Cast(Of String)().ToArray())
        Assert.True(frm.btnStartStop.Enabled)
    End Sub

    <Fact>
    Public Sub OnlyLoopbackLeavesStartDisabled()
        ' A machine whose only interface is loopback: the stand-in run in a network namespace of its own.
        subTcpdump("exec unshare -n '" & stStubs & "/tcpdump.exe' ""$@""")
        subOpen()
        Assert.Equal("Failed to find network devices, only loopback devices available.", frm.txtProgress.Text)
        Assert.Empty(frm.clbNetworks.Items)
        Assert.False(frm.btnStartStop.Enabled)
    End Sub

    <Fact>
    Public Sub CaptureRunsOnTheChosenInterfaceOfATwoDigitNumber()
        ' A machine listing twelve interfaces; the capture is asked for on the twelfth.
        Dim stArgs As String = Path.Combine(stFolder, "args.txt")
        ' Asked for -D, the script lists twelve interfaces as "n.ethn" with CRLF endings;
        ' otherwise it writes its arguments to args.txt.
        subTcpdump("if [ ""$1"" = -D ]; then for n in $(seq 12); do printf '%s.eth%s\r\n' $n $n; done; else echo ""$@"" > '" & stArgs & "'; fi")
        subOpen()
        frm.clbNetworks.SetItemChecked(0, False)
        ' Index 11 is the twelfth item, so the window must pass the two-digit number 12 to -i.
        frm.clbNetworks.SetItemChecked(11, True)
        frm.txtOpID.Text = "agent1"
        frm.btnStartStop.PerformClick()
        lstMade.Add(frm.txtOutputFile.Text.Substring(0, frm.txtOutputFile.Text.LastIndexOf("\")))
        ' The default checkboxes are untouched here, so the expected filter holds ports 4569, 80
        ' and 443.
        Assert.True(funWaitFor(Function() funRead(stArgs).Contains(" -i 12 port 4569 or port 80 or port 443"), 5000), funRead(stArgs))
    End Sub

    <Fact>
    Public Sub StartStopCapturesTheChosenPortToATraceFile()
        Dim nPort As Integer = funFreePort()
        subOpen()
        subStartOnLoopback(nPort.ToString())
        Assert.Equal("Stop", frm.btnStartStop.Text)
        Dim stTrace As String = frm.txtOutputFile.Text
        Using udp As New Net.Sockets.UdpClient()
            Assert.True(funWaitFor(Function()
                                       ' Both packets are sent each round until the chosen one
                                       ' shows up in the trace; 11 and 10 are the byte lengths of
                                       ' the two texts.
                                       udp.Send(Text.Encoding.ASCII.GetBytes("chosen port"), 11, "127.0.0.1", nPort)
                                       udp.Send(Text.Encoding.ASCII.GetBytes("other port"), 10, "127.0.0.1", nPort + 1)
                                       Return funRead(stTrace).Contains("chosen port")
                                   End Function, 10000))
        End Using
        ' "# 00:00:0" is an elapsed time still under ten seconds.
        Assert.True(funWaitFor(Function() frm.txtTime.Text.StartsWith("# 00:00:0"), 3000))
        frm.btnStartStop.PerformClick()
        Assert.Equal("Stopped", frm.txtProgress.Text)
        Assert.Equal("Start", frm.btnStartStop.Text)
        ' The packet to nPort + 1 must never reach the trace.
        Assert.DoesNotContain("other port", funRead(stTrace))
    End Sub

    <Fact>
    Public Sub TimerRollsToTheSecondTraceFileAfterThirtyMinutes()
        subOpen()
        subStartOnLoopback(funFreePort().ToString())
        ' A report made during the capture starts it anew in a folder of its own; the roll stays in that folder.
        subSetting("windump_url", "http://127.0.0.1:" & funFreePort())
        subSetting("windump_ftp", "127.0.0.1:" & funFreePort())
        ' Both settings point at free ports with no server, so the report fails both ways; its
        ' progress text carries the kept zip's path between parentheses, taken here by Split for
        ' cleanup.
        lstMade.Add(funReport("agent1pw").Split("("c, ")"c)(1))
        Dim stFirst As String = frm.txtOutputFile.Text
        lstMade.Add(stFirst.Substring(0, stFirst.LastIndexOf("\")))
        ' Sets the counter one tick short of 1800, so the very next tick rolls the trace over
        ' instead of waiting thirty real minutes.
        GetType(WinDump.frmWinDump).GetField("nTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, 1799)
        ' A time starting with "* " marks the rolled capture.
        Assert.True(funWaitFor(Function() frm.txtTime.Text.StartsWith("* "), 5000))
        Assert.Equal(stFirst.Replace("\trace1.pcap", "\trace2.pcap"), frm.txtOutputFile.Text)
        Assert.True(funWaitFor(Function() File.Exists(frm.txtOutputFile.Text), 5000))
        Assert.Equal("Stop", frm.btnStartStop.Text)
    End Sub

    <Fact>
    Public Sub OtherPortFailingTheCheckStartsNoCapture()
        subOpen()
        subStartOnLoopback("4569 5060")
        ' Two ports separated by a space are refused with this message, and no capture starts.
        Assert.Equal("Error: Please select port(s) to listen to.", frm.txtProgress.Text)
        Assert.Equal("Start", frm.btnStartStop.Text)
    End Sub

    <Fact>
    Public Sub ReportZipsTheDataAndUploadsItOverHttp()
        Dim nPort As Integer = funFreePort()
        ' The server knows agent1 by a password of characters that a query string gives meanings of their own.
        Dim stServer As String = Path.Combine(stFolder, "ccserver")
        Directory.CreateDirectory(stServer)
        For Each stFile As String In {"ccserver.exe", "cc4win.xml"}
            File.Copy(Path.Combine(stBin, stFile), Path.Combine(stServer, stFile))
        Next
        ' In a query string, & separates fields and + stands for a space, so the password only
        ' matches if the window encodes it.
        File.WriteAllText(Path.Combine(stServer, "accounts.txt"), "agent1;agent1 & pw+1;false")
        subServe("mono", Path.Combine(stServer, "ccserver.exe") & " " & nPort & " " & Path.Combine(stFolder, "uploads"), nPort)
        subSetting("windump_url", "http://127.0.0.1:" & nPort)
        ' One event log that cannot be read: an entry of it is damaged.
        Directory.CreateDirectory(Path.Combine(stFolder, "eventlog", "Broken"))
        ' A damaged entry makes reading that one log fail; the report still goes out and names the
        ' failure in eventlog.txt.
        File.WriteAllText(Path.Combine(stFolder, "eventlog", "Broken", "1.log"), "not an event log entry")
        Dim stProgress As String = funReport("agent1 & pw+1")
        Assert.Contains("Sending via HTTP .... , result: 200:", stProgress)
        Assert.EndsWith(vbNewLine & "success: sent diags zip to support" & vbNewLine & "clean up.", stProgress)
        Dim stZip As String = Directory.GetFiles(Path.Combine(stFolder, "uploads")).Single()
        Dim dictEntries = funStored(stZip)
        ' Exactly these seven entries, in sorted order.
        Assert.Equal({"audio.txt", "eventlog.txt", "iax_debug.txt", "netstat1.txt", "netstat2.txt", "netstat3.txt", "notes.txt"}, dictEntries.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal("notes: " & vbCrLf & "calls drop after a minute" & vbCrLf, dictEntries("notes.txt"))
        Assert.Contains("VoIP registration failed", dictEntries("eventlog.txt"))
        Assert.Contains("  Failed to read log Broken: ", dictEntries("eventlog.txt"))
        Assert.StartsWith("netstat -a -n:" & vbCrLf & "Active Internet connections", dictEntries("netstat1.txt"))
        Assert.StartsWith("Audio devices:" & vbCrLf, dictEntries("audio.txt"))
        Assert.Equal("iax debug lines", dictEntries("iax_debug.txt"))
        ' After a successful upload, no copy of the zip stays in the temp folder.
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), Path.GetFileName(stZip))))
    End Sub

    <Fact>
    Public Sub ReportFallsBackToFtpWhenTheServerRefusesTheUpload()
        Dim nPort As Integer = funFreePort(), nFtpPort As Integer = funFreePort()
        Directory.CreateDirectory(Path.Combine(stFolder, "ftp"))
        ' This server has no account file of its own, so "wrong password" is refused with 403 and
        ' the window turns to FTP.
        subServe("mono", Path.Combine(stBin, "ccserver.exe") & " " & nPort & " " & Path.Combine(stFolder, "uploads"), nPort)
        subServe("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & nFtpPort & " -w -d " & Path.Combine(stFolder, "ftp") & " -u FTPUploads -P ""<ftp-password>""", nFtpPort)
        subSetting("windump_url", "http://127.0.0.1:" & nPort)
        subSetting("windump_ftp", "127.0.0.1:" & nFtpPort)
        Dim stProgress As String = funReport("wrong password")
        Assert.Contains("result: 403:", stProgress)
        Assert.EndsWith("Sending via FTP .... " & vbNewLine & "success: sent diags zip to support" & vbNewLine & "clean up.", stProgress)
        ' The refused HTTP upload stored nothing.
        Assert.Empty(Directory.GetFiles(Path.Combine(stFolder, "uploads")))
        Dim stZip As String = Directory.GetFiles(Path.Combine(stFolder, "ftp")).Single()
        ' The FTP copy's name starts with the operator ID.
        Assert.StartsWith("agent1-", Path.GetFileName(stZip))
        Assert.Equal("notes: " & vbCrLf & "calls drop after a minute" & vbCrLf, funStored(stZip)("notes.txt"))
    End Sub

    <Fact>
    Public Sub ReportFailingBothWaysKeepsTheZipToEmail()
        Dim nFtpPort As Integer = funFreePort()
        ' Neither port has a server, so HTTP and FTP both fail.
        subSetting("windump_url", "http://127.0.0.1:" & funFreePort())
        subSetting("windump_ftp", "127.0.0.1:" & nFtpPort)
        Dim stProgress As String = funReport("agent1pw")
        Dim stZip As String = stProgress.Split("("c, ")"c)(1)
        lstMade.Add(stZip)
        Assert.Equal("Failure: ftp failed to 127.0.0.1:" & nFtpPort & ", please email the file: (" & stZip & ") to support" & vbNewLine & "clean up.", stProgress)
        ' notes.txt's second CRLF-separated line is the agent's text, after the "notes: " line.
        Assert.Equal("calls drop after a minute", funStored(stZip).Item("notes.txt").Split({vbCrLf}, StringSplitOptions.None)(1))
    End Sub
End Class
