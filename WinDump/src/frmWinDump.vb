Imports System.IO
Public Class frmWinDump
    ''' <summary>
    ''' Tracks whether a capture is treated as running. Only subToggleStartStopButton changes it, so
    ''' callers flip it themselves after starting or stopping.
    ''' </summary>
    Dim fRunning As Boolean = False
    ''' <summary>
    ''' One Process object is reused for every tcpdump run. Each start sets its StartInfo again and
    ''' calls Start, and Kill on it ends the current run.
    ''' </summary>
    Dim objCaptureProcess As New Process()
    ''' <summary>
    ''' Timestamped session folder under the temp path that holds the traces and report files. It is
    ''' empty until a capture or report creates it, and btnReport_Click clears it again when no
    ''' capture is running.
    ''' </summary>
    Dim stCurrentDir As String = ""
    ''' <summary>
    ''' Alternates between 1 and 2 to pick trace1.pcap or trace2.pcap. A session folder therefore
    ''' holds at most two trace files.
    ''' </summary>
    Dim nFile As Integer = 1
    ''' <summary>
    ''' Timer ticks counted since the last trace file switch. It is reset to 0 when a switch
    ''' happens.
    ''' </summary>
    Dim nTick As Integer = 0
    ''' <summary>
    ''' Set only when a fresh capture starts, that is with fResetTime True. The timer shows the time
    ''' elapsed since this moment.
    ''' </summary>
    Dim dtTimeStarted As Date
    Dim stTempDir As String = System.IO.Path.GetTempPath()
    Dim stFTPHost As String = "ftpuploads.example"
    ' TCPdump has limited time capability even though dumpdebug uses no time mgt at all. 
    ' This will be used to limit the time spent collecting logs by the diag routine (Both eventlog and netstat)
    Const cMaxEventLogTimeSpanHours As Integer = 48
    ''' <summary>
    ''' Default width of the event log window: 60 minutes back from the end time. Used by New and
    ''' when the end time is moved before the start.
    ''' </summary>
    Const cDefEventLogTimeSpanMins As Integer = 60
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Start needs an operator ID. On a failed start the rotation timer is disabled and the handler
    ''' exits before toggling, so the button keeps saying Start. After any stop attempt, failed or
    ''' not, the toggle runs and the button switches back to Start.
    ''' </summary>
    Private Sub btnStartStop_Click(sender As Object, e As EventArgs) Handles btnStartStop.Click
        If fRunning = False Then
            If txtOpID.Text = "" Then
                txtProgress.Text = "Please enter in an Operator ID, and then click Start"
                txtOpID.Focus()
                Exit Sub

            End If
            If Not funStartCapture() Then
                timSwitchFiles.Enabled = False
                Exit Sub
            End If
        Else
            If Not funStopCapture() Then
                txtProgress.Text = "Failed to stop. Click on Close and restart."
            Else
                txtProgress.Text = "Stopped"
            End If

        End If
        subToggleStartStopButton()
    End Sub
    ''' <summary>
    ''' Kills the current tcpdump process. With fResetTime False, as the timer's file switch calls
    ''' it, the timer stays enabled so rotation continues. Any exception from Kill, for example when
    ''' no process was ever started, is swallowed and reported as False.
    ''' </summary>
    Private Function funStopCapture(Optional fResetTime As Boolean = True) As Boolean
        Dim fRetval As Boolean = False
        Try
            If fResetTime = True Then
                timSwitchFiles.Enabled = False
            End If
            objCaptureProcess.Kill()
            fRetval = True
        Catch ex As Exception

        End Try
        Return fRetval
    End Function


    ''' <summary>
    ''' Flips fRunning and the button caption together, so the two always agree.
    ''' </summary>
    Private Sub subToggleStartStopButton()
        If fRunning = True Then
            fRunning = False
            btnStartStop.Text = "Start"
        Else
            fRunning = True
            btnStartStop.Text = "Stop"

        End If
    End Sub
    ''' <summary>
    ''' Builds the tcpdump arguments from the form and launches the capture. With fResetTime True it
    ''' makes a new timestamped folder, records the start time and enables the rotation timer. With
    ''' False it reuses the current folder and only writes to the other trace file. Returns False
    ''' after a validation message or an exception, with the text shown in txtProgress.
    ''' </summary>
    Private Function funStartCapture(Optional fResetTime As Boolean = True) As Boolean

        Dim fRetval As Boolean = False
        Dim stArg As String
        txtProgress.Text = ""
        Try
            If fResetTime = True Then
                stTempDir = System.IO.Path.GetTempPath()
                ' Folder name is the temp path followed by day-month-year_hour_minute_second.
                ' Because GetTempPath ends with a separator, the folder sits directly inside the
                ' temp folder.
                stCurrentDir = stTempDir & Date.Now.ToString("dd-MM-yyyy_HH_mm_ss")
                IO.Directory.CreateDirectory(stCurrentDir)

                dtTimeStarted = Date.Now
                timSwitchFiles.Enabled = True
            End If

            ' Output path is the folder plus trace1.pcap or trace2.pcap depending on nFile. It is
            ' set before validation, so the textbox shows it even if the start is then refused.
            txtOutputFile.Text = stCurrentDir & "\trace" & nFile & ".pcap"
            'tcpdump -w Test.pcap -i 1 port 10000 
            'TCPdump -D
            'lists as 1: \device 
            'for windows 

            'tcpdump.exe -D

            'https://www.aldeid.com/wiki/Tcpdump



            If Not (chkVoIP.Checked Or chkHttp.Checked Or chkHttps.Checked Or chkOther.Checked And txtOtherPorts.TextLength > 0) Then
                ' Validation failed, so the folder created above is removed. Directory.Delete
                ' without the recursive flag only succeeds on an empty folder.
                txtProgress.Text = "Please select port(s) to listen to.  Best to select HTTP, HTTPS and VoIP."
                pnlPorts.Focus()
                IO.Directory.Delete(stCurrentDir)
                Exit Function

            End If
            ' At least one network must be checked; only the first checked item is used below.
            If clbNetworks.CheckedItems.Count = 0 Then
                txtProgress.Text = "Please select a network to listen to."
                clbNetworks.Focus()
                IO.Directory.Delete(stCurrentDir)

                Exit Function
            End If

            'http://www.pcapplusplus.com/forums/index.php?topic=133.0

            'tcpdump.exe -s 0 

            stArg = "-s 65525"
            ' The path is wrapped in double quotes so a folder path containing spaces stays one
            ' argument.
            stArg += " -w " & Chr(34) & txtOutputFile.Text & Chr(34)
            ' The interface number is the text before the first '.'. A tcpdump -D line such as
            ' "1.\Device\NPF_{...}" yields "1".
            stArg += " -i " & clbNetworks.CheckedItems(0).ToString.Split("."c)(0)
            ' Each selected port appends " port N or". The trailing " or" is cut below, so VoIP
            ' plus HTTP gives "port 4569 or port 80".
            If chkVoIP.Checked = True Then
                stArg += " port 4569 or"
            End If
            If chkHttp.Checked = True Then
                stArg += " port 80 or"
            End If
            If chkHttps.Checked = True Then
                stArg += " port 443 or"
            End If

            If chkOther.Checked = True And txtOtherPorts.TextLength > 0 Then
                Dim stCurrent As String
                ' Other ports are read one per line. Only lines made of letters, digits and
                ' hyphens, with optional surrounding spaces, are accepted and trimmed; any other
                ' line is silently skipped.
                For Each stCurrent In Split(txtOtherPorts.Text, vbNewLine)
                    If stCurrent <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(stCurrent, "^\s*[A-Za-z0-9-]+\s*$") Then
                        stArg += " port " & stCurrent.Trim() & " or"
                    End If
                Next
            End If
            ' If no port clause was added, for instance when every Other line was rejected, this
            ' throws so the catch shows the message. In this path the folder is not deleted.
            If Not stArg.EndsWith(" or") Then Throw New ArgumentException("Please select port(s) to listen to.")
            ' Removes the three characters of the final " or" so the filter ends on a port term.
            stArg = stArg.Substring(0, stArg.Length - 3)

            'tcpdump -i 1 -w testing.pcap port 10000 
            objCaptureProcess.StartInfo.UseShellExecute = False
            ' Output is not redirected, so tcpdump writes straight to the pcap file and no pipe
            ' has to be drained. CreateNoWindow hides its console.
            objCaptureProcess.StartInfo.RedirectStandardOutput = False
            objCaptureProcess.StartInfo.CreateNoWindow = True
            objCaptureProcess.StartInfo.RedirectStandardError = False
            objCaptureProcess.StartInfo.FileName = "tcpdump.exe"
            objCaptureProcess.StartInfo.Arguments = stArg
            ' Start returns at once. tcpdump keeps running until funStopCapture kills it.
            objCaptureProcess.Start()
            fRetval = True
        Catch ex As Exception
            txtProgress.Text = "Error: " & ex.Message
            fRetval = False
        End Try

        Return fRetval
    End Function

    ''' <summary>
    ''' Suggests a timestamped .dump name in the temp folder. If the dialog leaves the name empty,
    ''' it falls back to the temp path plus that name. funStartCapture later overwrites this textbox
    ''' with its own trace path.
    ''' </summary>
    Private Sub btnOutputFile_Click(sender As Object, e As EventArgs) Handles btnOutputFile.Click
        Dim sfd As New SaveFileDialog
        Dim stTmpFile As String = "network_trace_" & Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & ".dump"
        sfd.InitialDirectory = System.IO.Path.GetTempPath()
        sfd.FileName = stTmpFile
        sfd.AddExtension = True
        sfd.CheckPathExists = True
        sfd.Filter = "Dump files (*.dump)|*.dump"
        sfd.ShowDialog()
        txtOutputFile.Text = sfd.FileName
        If txtOutputFile.Text = "" Then
            txtOutputFile.Text = System.IO.Path.GetTempPath() & stTmpFile
        End If
    End Sub

    ''' <summary>
    ''' Runs tcpdump -D and fills clbNetworks from its output. The first line without "loopback"
    ''' (any case) is added checked, and loopback lines before it are dropped. Every nonempty line
    ''' after it is added unchecked, loopback or not. If no such line exists, Start is disabled.
    ''' </summary>
    Private Sub frmWinDump_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '-D List the network interfaces
        'TCPdump -D
        'lists as 1: \device 
        'for windows 
        '>tcpdump.exe -D
        '1.\Device\NPF_{9CC0D34C-CA5E-482E-858E-29C396264C25} (Microsoft)

        Dim objListNetworks As New Process
        Dim stError As String
        Dim stReturn As String

        Dim stRetLine As String
        Dim fFoundGoodNic As Boolean = False
        Try
            objListNetworks.StartInfo.UseShellExecute = False
            objListNetworks.StartInfo.RedirectStandardOutput = True
            objListNetworks.StartInfo.CreateNoWindow = True
            objListNetworks.StartInfo.RedirectStandardError = True
            objListNetworks.StartInfo.FileName = "tcpdump.exe"
            objListNetworks.StartInfo.Arguments = "-D"
            objListNetworks.Start()


            ' Both outputs are read to the end before WaitForExit, so the process has finished
            ' writing when the lines are parsed.
            stReturn = objListNetworks.StandardOutput.ReadToEnd()
            stError = objListNetworks.StandardError.ReadToEnd()
            objListNetworks.WaitForExit()
            ' No output at all means no device list, so capturing is blocked by disabling Start.
            If String.IsNullOrEmpty(stReturn) Then
                txtProgress.Text = "Failed to find network devices."
                btnStartStop.Enabled = False
            Else
                ' Output is split on vbNewLine (CR LF), and the empty piece after the last line
                ' break is skipped by the check below.
                For Each stRetLine In Split(stReturn, vbNewLine)
                    If Not String.IsNullOrEmpty(stRetLine) Then
                        If fFoundGoodNic = True Then
                            clbNetworks.Items.Add(stRetLine, False)
                        ElseIf InStr(stRetLine.ToLower, "loopback") <= 0 Then
                            clbNetworks.Items.Add(stRetLine, True)
                            fFoundGoodNic = True
                        End If
                    End If

                Next
                If fFoundGoodNic = False Then
                    txtProgress.Text = "Failed to find network devices, only loopback devices available."
                    btnStartStop.Enabled = False
                End If

            End If

        Catch ex As Exception
            ' Any startup error, such as tcpdump.exe not being found, is only reported. The Start
            ' button stays enabled in this case.
            txtProgress.Text = "Failed to startup with error: " & ex.Message
        End Try

    End Sub

    Private Sub frmWinDump_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        txtOutputFile.Focus()
    End Sub
    ''' <summary>
    ''' Overwrites stFile with a timestamp line, then a section for each event log. Each section
    ''' gives the log name, entry count, file path and rounded-up size read from the registry,
    ''' maximum size, overflow policy, and every entry generated within the From/To picker range. A
    ''' failure inside one log is written into the file and the loop moves on. A failure outside the
    ''' loop just closes the writer.
    ''' </summary>
    Public Sub DisplayEventLogProperties(ByVal stFile As String)
        Dim wtLogFile As StreamWriter = Nothing
        Try
            wtLogFile = New StreamWriter(stFile, False)
            wtLogFile.WriteLine(Date.Now.ToString("dd-MM-yyyy HH:mm:ss"))
            wtLogFile.WriteLine()

            'Get a list of the event logs.
            Dim elArray() As EventLog = EventLog.GetEventLogs()


            ' Get start/end times of interest
            Dim dtStartTime As Date = DateTimePickerFrom.Value
            Dim dtEndTime As Date = DateTimePickerTo.Value
            'Display properties for each log.
            For Each el As EventLog In elArray
                Try
                    Dim nMaxSize As Long = 0
                    wtLogFile.WriteLine()
                    wtLogFile.WriteLine("{0}:", el.LogDisplayName)
                    wtLogFile.WriteLine("  Log name = " & vbTab & vbTab & " {0}", el.Log)
                    wtLogFile.WriteLine("  Number of event log entries = {0}", el.Entries.Count.ToString())
                    ' Has to be done the hard way as currently the system eventlog throws an error when this is accessed.
                    Dim elKey As Microsoft.Win32.RegistryKey = (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\EventLog\" & el.Log))

                    ' A log may have no key under the EventLog services path, in which case path
                    ' and size lines are omitted.
                    If (elKey IsNot Nothing) Then
                        Dim objVar As Object = elKey.GetValue("File")

                        If objVar IsNot Nothing Then
                            wtLogFile.WriteLine("  Log file path = " & vbTab & " {0}", objVar.ToString())
                            Dim fiLog As FileInfo = New FileInfo(objVar.ToString())
                            If (fiLog.Exists) Then
                                ' Size in kilobytes, rounded up. For 1500 bytes, 1500 \ 1024 = 1
                                ' and the remainder 476 is not zero, so the result is 2.
                                nMaxSize = fiLog.Length \ 1024
                                If (fiLog.Length Mod 1024) <> 0 Then nMaxSize += 1
                                wtLogFile.WriteLine("  Current size = " & vbTab & " {0} kilobytes", nMaxSize.ToString())
                            End If
                        Else
                            wtLogFile.WriteLine("  Log file path = " & vbTab & " <not set>")
                        End If

                    End If
                    ' nMaxSize is reused here and now holds the configured limit rather than the
                    ' file size.
                    nMaxSize = el.MaximumKilobytes
                    wtLogFile.WriteLine("  Maximum size = " & vbTab & " {0} kilobytes", nMaxSize.ToString())
                    wtLogFile.WriteLine("  Overflow setting = " & vbTab & " {0}", el.OverflowAction.ToString())

                    Select Case el.OverflowAction
                        Case OverflowAction.OverwriteOlder
                            wtLogFile.WriteLine(vbTab & " Entries are retained a minimum of {0} days.", el.MinimumRetentionDays)
                        Case OverflowAction.DoNotOverwrite
                            wtLogFile.WriteLine(vbTab & " Older entries are not overwritten.")
                        Case OverflowAction.OverwriteAsNeeded
                            wtLogFile.WriteLine(vbTab & " If number of entries equals max size limit, a new event log entry overwrites the oldest entry.")
                    End Select

                    ' Now at this point we have an event log open, search for all entries based on sent in time criteria
                    If (el.Entries.Count > 0) Then
                        For Each entry As EventLogEntry In el.Entries


                            ' The range is inclusive at both ends. The picker values were read
                            ' once before the loop.
                            If entry.TimeGenerated >= dtStartTime And entry.TimeGenerated <= dtEndTime Then
                                ' Date for entry  is in range.
                                wtLogFile.WriteLine("   entry = {0}", entry.TimeGenerated.ToString("dd-MM-yyyy HH:mm:ss"))
                                wtLogFile.WriteLine("           {0}", entry.TimeWritten.ToString("dd-MM-yyyy HH:mm:ss"))
                                wtLogFile.WriteLine("           {0}", entry.Category)
                                wtLogFile.WriteLine("           {0}", entry.EntryType)
                                wtLogFile.WriteLine("           {0}", entry.Source)
                                wtLogFile.WriteLine("           {0}", entry.Index)
                                wtLogFile.WriteLine("           {0}", entry.Message)
                                wtLogFile.WriteLine("    ----------")
                                wtLogFile.WriteLine()
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' The writer is still open here, so the error is recorded inside the report
                    ' for that log.
                    wtLogFile.WriteLine("  Failed to read log {0}: {1}", el.Log, ex.Message)
                End Try

            Next

        Catch ex As Exception
            If (wtLogFile IsNot Nothing) Then wtLogFile.Close()
        End Try
        If (wtLogFile IsNot Nothing) Then wtLogFile.Close()

    End Sub

    ''' <summary>
    ''' Validates the time span, operator ID, password and notes, and makes sure a session folder
    ''' exists. If a capture is running, it restarts it into a new folder. It then gathers the event
    ''' log, three netstat outputs, the mixerenum audio listing and the notes into the old folder,
    ''' zips it, and uploads by HTTP with FTP as a fallback.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As EventArgs) Handles btnReport.Click
        Me.Cursor = Cursors.WaitCursor

        ' Taken before the restart below, because funStartCapture creates a new folder and changes
        ' stCurrentDir. The report must use the folder that already holds the traces.
        Dim stCaptureDir As String = stCurrentDir ' since we can change it during the process by opening the files
        Dim stOutput, stError As String
        Dim stMissingNote As String = "Report failed, please enter a valid description of your issue in the notes field and try again"

        If funValidateEventlogTimeSpan() = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Try
            ' basic data validation.
            If txtOpID.Text = "" Then
                txtProgress.Text = "Please enter in an Operator ID, and then click Start"
                txtOpID.Focus()
                Me.Cursor = Cursors.Default
                Exit Sub

            End If
            If txtPassword.Text = "" Then
                txtProgress.Text = "Please enter in an Password, and then click Start"
                txtPassword.Focus()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Notes equal to the error message text are treated as missing.
            If txtNotes.Text = "" Or txtNotes.Text = stMissingNote Then
                txtProgress.Text = stMissingNote
                txtNotes.Focus()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' No capture has run yet, so a folder is created just for the report files.
            If String.IsNullOrEmpty(stCurrentDir) Then
                stCurrentDir = System.IO.Path.GetTempPath() & Date.Now.ToString("dd-MM-yyyy_HH_mm_ss")
                IO.Directory.CreateDirectory(stCurrentDir)
                stCaptureDir = stCurrentDir
            End If

            ' A running capture is stopped and started again with fResetTime True, beginning a new
            ' folder at trace1. The return value of funStartCapture is ignored, and the progress
            ' text shows whether the stop worked.
            If fRunning = True Then
                nFile = 1
                Dim fStopped As Boolean = funStopCapture()
                If fStopped = False Then
                    txtProgress.Text = "Failed to stop last capture"
                Else
                    txtProgress.Text = "Starting new capture."
                End If

                funStartCapture()

            End If
            ' Steps are marked 1 to 5 in the progress box. Update forces a repaint because all of
            ' this work runs on the UI thread.
            txtProgress.Text = txtProgress.Text & " - Collecting Data 1 "
            Me.Update()

            'netstat -a -n  
            DisplayEventLogProperties(stCaptureDir & "\eventlog.txt")

            txtProgress.Text = txtProgress.Text & "2 "
            Me.Update()
            Dim objNetStatProcessA1 As New Process()
            objNetStatProcessA1.StartInfo.UseShellExecute = False
            objNetStatProcessA1.StartInfo.RedirectStandardOutput = True
            objNetStatProcessA1.StartInfo.CreateNoWindow = True
            objNetStatProcessA1.StartInfo.RedirectStandardError = True
            objNetStatProcessA1.StartInfo.FileName = "netstat.exe"
            objNetStatProcessA1.StartInfo.Arguments = "-a -n"
            objNetStatProcessA1.Start()
            stOutput = objNetStatProcessA1.StandardOutput.ReadToEnd()
            stError = objNetStatProcessA1.StandardError.ReadToEnd()
            objNetStatProcessA1.WaitForExit()
            objNetStatProcessA1.Close()
            ' Each netstat file holds the command line, its standard output and its standard
            ' error.
            IO.File.WriteAllText(stCaptureDir & "\netstat1.txt", "netstat -a -n:" & vbNewLine & stOutput & vbNewLine & "error:" & vbNewLine & stError)


            'netstat -b
            txtProgress.Text = txtProgress.Text & "3 "
            Me.Update()
            Dim objNetStatProcessB As New Process()
            objNetStatProcessB.StartInfo.UseShellExecute = False
            objNetStatProcessB.StartInfo.RedirectStandardOutput = True
            objNetStatProcessB.StartInfo.CreateNoWindow = True
            objNetStatProcessB.StartInfo.RedirectStandardError = True
            objNetStatProcessB.StartInfo.FileName = "netstat.exe"
            objNetStatProcessB.StartInfo.Arguments = "-b"
            objNetStatProcessB.Start()
            stOutput = objNetStatProcessB.StandardOutput.ReadToEnd()
            stError = objNetStatProcessB.StandardError.ReadToEnd()
            objNetStatProcessB.WaitForExit()
            objNetStatProcessB.Close()
            ' netstat -b output is saved to netstat2.txt in the same layout.
            IO.File.WriteAllText(stCaptureDir & "\netstat2.txt", "netstat -b:" & vbNewLine & stOutput & vbNewLine & "error:" & vbNewLine & stError)

            'netstat -s
            txtProgress.Text = txtProgress.Text & "4 "
            Me.Update()
            Dim objNetStatProcessV As New Process()
            objNetStatProcessV.StartInfo.UseShellExecute = False
            objNetStatProcessV.StartInfo.RedirectStandardOutput = True
            objNetStatProcessV.StartInfo.CreateNoWindow = True
            objNetStatProcessV.StartInfo.RedirectStandardError = True
            objNetStatProcessV.StartInfo.FileName = "netstat.exe"
            objNetStatProcessV.StartInfo.Arguments = "-s"
            objNetStatProcessV.Start()
            stOutput = objNetStatProcessV.StandardOutput.ReadToEnd()
            stError = objNetStatProcessV.StandardError.ReadToEnd()
            objNetStatProcessV.WaitForExit()
            objNetStatProcessV.Close()
            ' netstat -s output is saved to netstat3.txt in the same layout.
            IO.File.WriteAllText(stCaptureDir & "\netstat3.txt", "netstat -s:" & vbNewLine & stOutput & vbNewLine & "error:" & vbNewLine & stError)

            'mixerenum.exe -f audio.txt     
            txtProgress.Text = txtProgress.Text & "5 "
            Me.Update()

            Dim objMixerEnumProcess As New Process()
            objMixerEnumProcess.StartInfo.UseShellExecute = False
            objMixerEnumProcess.StartInfo.RedirectStandardOutput = True
            objMixerEnumProcess.StartInfo.RedirectStandardInput = True
            objMixerEnumProcess.StartInfo.CreateNoWindow = True
            objMixerEnumProcess.StartInfo.RedirectStandardError = True
            objMixerEnumProcess.StartInfo.StandardErrorEncoding = System.Text.Encoding.ASCII
            objMixerEnumProcess.StartInfo.FileName = "mixerenum.exe"
            ' mixerenum writes audio.txt itself through -f. Its standard output and error are read
            ' but not saved.
            objMixerEnumProcess.StartInfo.Arguments = "-f " & Chr(34) & stCaptureDir & "\audio.txt" & Chr(34) & " "
            objMixerEnumProcess.Start()
            stOutput = objMixerEnumProcess.StandardOutput.ReadToEnd()
            stError = objMixerEnumProcess.StandardError.ReadToEnd()
            objMixerEnumProcess.WaitForExit()
            objMixerEnumProcess.Close()


            ' The operator's notes go into the folder so they travel inside the zip.
            IO.File.WriteAllText(stCaptureDir & "\notes.txt", "notes: " & vbNewLine & txtNotes.Text & vbNewLine)


            txtProgress.Text = txtProgress.Text & vbNewLine & "Zipping ... "
            Me.Update()

            ' Zip it all up and send it to support
            Dim objZipFile As Object = funZipIt(stCaptureDir)
            ' funZipIt returns an empty string on failure and has already written the message, so
            ' the handler just restores the cursor and stops.
            If objZipFile = "" Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else

                txtProgress.Text = txtProgress.Text & "Sending via HTTP .... "
                Me.Update()

                ' HTTP is tried first, and FTP only if HTTP reports failure. The zip is deleted
                ' after either succeeds; otherwise it is kept and its path is shown for emailing.
                Dim fHttpUploadSuccess As Boolean = funHTTPIt(objZipFile)

                If fHttpUploadSuccess = False Then
                    txtProgress.Text = txtProgress.Text & "Sending via FTP .... "
                    Me.Update()
                    If funFTPIt(objZipFile) = True Then
                        IO.File.Delete(objZipFile)
                        txtProgress.Text = txtProgress.Text & vbNewLine & "success: sent diags zip to support"
                    Else
                        ' This replaces the progress text instead of appending to it.
                        txtProgress.Text = "Failure: ftp failed to " & stFTPHost & ", please email the file: (" & objZipFile & ") to support"

                    End If


                Else
                    IO.File.Delete(objZipFile)
                    txtProgress.Text = txtProgress.Text & vbNewLine & "success: sent diags zip to support"
                End If
            End If

            txtProgress.Text = txtProgress.Text & vbNewLine & "clean up."
            ' stCurrentDir is cleared only when no capture is running. A running capture keeps
            ' writing into its folder, and an idle report next time creates a fresh one.
            stCaptureDir = ""
            If fRunning = False Then stCurrentDir = ""
            txtProgress.Focus()
            ' Moves the caret to the end of the progress text so the latest lines are visible.
            txtProgress.SelectionStart = txtProgress.Text.Length - 1


        Catch ex As Exception
            txtProgress.Text = "Failure: " & ex.Message
        End Try
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Copies iax_debug.txt from the temp folder into stDir, ignoring any failure. It then creates
    ''' a zip beside the folder and adds each known report file that exists, including only
    ''' trace1.pcap and trace2.pcap. Returns the zip path, or an empty string after showing the
    ''' error.
    ''' </summary>
    Public Function funZipIt(ByVal stDir As String) As String
        Dim stRetVal As String = ""
        Try
            ' need to copy the iax_debug file to the local directory of the eventlog etc.
            Dim zip As New ixdeNia.Zipper
            Try
                System.IO.File.Copy(stTempDir & "\iax_debug.txt", stDir & "\iax_debug.txt")
            Catch ex As Exception

            End Try
            ' The zip name is the folder path plus "-", the operator ID and ".diag.zip". Folder X
            ' with ID 42 gives X-42.diag.zip next to X.
            stRetVal = stDir & "-" & txtOpID.Text & ".diag.zip"

            zip.Create(stRetVal)

            If System.IO.File.Exists(stDir & "\iax_debug.txt") = True Then
                zip.AddFile(stDir & "\iax_debug.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\netstat1.txt") = True Then
                zip.AddFile(stDir & "\netstat1.txt", "")
            End If

            If System.IO.File.Exists(stDir & "\netstat2.txt") = True Then
                zip.AddFile(stDir & "\netstat2.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\netstat3.txt") = True Then
                zip.AddFile(stDir & "\netstat3.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\audio.txt") = True Then
                zip.AddFile(stDir & "\audio.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\notes.txt") = True Then
                zip.AddFile(stDir & "\notes.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\eventlog.txt") = True Then
                zip.AddFile(stDir & "\eventlog.txt", "")
            End If
            If System.IO.File.Exists(stDir & "\trace1.pcap") = True Then
                zip.AddFile(stDir & "\trace1.pcap", "")
            End If
            If System.IO.File.Exists(stDir & "\trace2.pcap") = True Then
                zip.AddFile(stDir & "\trace2.pcap", "")
            End If
            zip.Close()

        Catch ex As Exception
            stRetVal = ""
            txtProgress.Text = "Failed to zip data: " & ex.Message
        End Try
        Return stRetVal

    End Function

    ''' <summary>
    ''' Builds a multipart/form-data POST body by hand. Each extra parameter becomes a part, then
    ''' comes the file part with its header, then the file bytes, then the closing boundary. Returns
    ''' "status:description, " taken from the response or from the error response.
    ''' </summary>
    Private Function HttpUploadFile(uri As String, filePath As String, fileParameterName As String, contentType As String, otherParameters As Specialized.NameValueCollection) As String
        Dim stRet As String = ""
        ' The boundary is a dash prefix plus the current tick count in hex, so it changes on every
        ' call.
        Dim boundary As String = "----------------------------" & DateTime.Now.Ticks.ToString("x")
        ' Holds CRLF, "--", the boundary and CRLF. It separates parts, and writing it minus its
        ' last two bytes plus "--" CRLF produces the closing delimiter.
        Dim boundarydByte As Byte() = System.Text.Encoding.ASCII.GetBytes(vbCrLf & "--" & boundary & vbCrLf)
        Dim wr As Net.HttpWebRequest = Net.WebRequest.Create(uri)
        wr.ContentType = "multipart/form-data; boundary=" & boundary
        wr.Method = "POST"
        wr.KeepAlive = True
        wr.Credentials = System.Net.CredentialCache.DefaultCredentials
        Dim response As Net.HttpWebResponse
        Using rs = wr.GetRequestStream()
            ' send the non-file form items.
            Dim formDataTemplate As String = "--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""{0}"";" & vbCrLf & vbCrLf & "{1}"

            For Each key As String In otherParameters.Keys
                Dim formitem As String = String.Format(formDataTemplate, key, otherParameters(key))
                Dim formitembytes As Byte() = System.Text.Encoding.UTF8.GetBytes(formitem)
                rs.Write(formitembytes, 0, formitembytes.Length)
            Next key

            ' write a binary encoded header for our file data.
            rs.Write(boundarydByte, 0, boundarydByte.Length)
            Dim headerTemplate As String = "Content-Disposition: form-data; name=""{0}""; filename=""{1}""" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf
            Dim header As String = String.Format(headerTemplate, fileParameterName, filePath)
            Dim headerbytes As Byte() = System.Text.Encoding.UTF8.GetBytes(header)
            rs.Write(headerbytes, 0, headerbytes.Length)

            ' now write our actual file data.
            Using fileStream = New IO.FileStream(filePath, FileMode.Open, FileAccess.Read)
                ' A VB array bound of 1024 gives 1025 bytes. The file is copied in chunks of up to
                ' that size until Read returns 0.
                Dim buffer As Byte() = New Byte(1024) {}
                Dim bytesRead As Integer = fileStream.Read(buffer, 0, buffer.Length)
                While (bytesRead > 0)
                    rs.Write(buffer, 0, bytesRead)
                    bytesRead = fileStream.Read(buffer, 0, buffer.Length)
                End While
            End Using

            ' add closing boundary to request body
            rs.Write(boundarydByte, 0, boundarydByte.Length - 2)
            Dim trailer As String = "--" & vbCrLf
            Dim trailerbytes As Byte() = System.Text.Encoding.UTF8.GetBytes(trailer)
            rs.Write(trailerbytes, 0, trailerbytes.Length)
        End Using

        ' wait for the response and read the result.
        response = Nothing

        Try
            response = wr.GetResponse
            ' In VB, & turns the HttpStatusCode enum into its number, so a success reads like
            ' "200:OK, ". funHTTPIt relies on that.
            stRet = response.StatusCode & ":" & response.StatusDescription & ", "
            response.Close()
            response = Nothing

        Catch exA As Net.WebException
            ' Error statuses such as 4xx and 5xx raise WebException, and the code and description
            ' are taken from the response attached to it.
            stRet = CType(exA.Response, Net.HttpWebResponse).StatusCode & ":" & CType(exA.Response, Net.HttpWebResponse).StatusDescription & ", trying to "
            exA.Response.Close()
        Finally
            wr = Nothing
        End Try
        Return stRet
    End Function

    ''' <summary>
    ''' Reads the upload base URL from a current-user registry value, with a built-in default. It
    ''' adds the operator ID and password as escaped query parameters, posts the zip, and counts
    ''' success when the result text contains "200".
    ''' </summary>
    Public Function funHTTPIt(ByVal stFile As String) As Boolean
        Dim stURL As String
        Dim stResult As String = ""
        Dim fRetVal As Boolean = False

        Try
            Dim nvc As New System.Collections.Specialized.NameValueCollection

            'File upload
            nvc.Add("submit", "click here to upload it")
            Dim objBaseURL
            objBaseURL = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\cc4win", "windump_url", "http://recordingdownload.example")
            ' An empty registry value also falls back to the default URL.
            If objBaseURL = "" Then
                objBaseURL = "http://recordingdownload.example"
            End If

            ' EscapeDataString keeps characters such as & or = in the ID or password from breaking
            ' the query string.
            stURL = objBaseURL & "/auto_debug_file.asp?bindata=yes&" & "u=" & Uri.EscapeDataString(txtOpID.Text) & "&p=" & Uri.EscapeDataString(txtPassword.Text)


            stResult = HttpUploadFile(stURL, stFile, "file-upload", "application/octet-stream", nvc)
            txtProgress.Text = txtProgress.Text & ", result: " & stResult

            ' This is a substring test on the status text, so "200:OK, " passes while a 404 result
            ' does not.
            If stResult.Contains("200") Then
                fRetVal = True
            End If

        Catch ex As Exception
            fRetVal = False
        End Try

        Return fRetVal
    End Function


    ''' <summary>
    ''' Uploads the zip by FTP to the server root under the name operator ID plus "-" plus the zip
    ''' file name. The host comes from a registry value with a default. Returns False on any
    ''' exception or when Upload reports failure.
    ''' </summary>
    Public Function funFTPIt(ByVal stFile As String) As Boolean
        Dim fRetval As Boolean = False
        Try
            Dim Ftp As New rcFTP.rcFTP
            Dim stFTPFile As String = txtOpID.Text & "-" & Path.GetFileName(stFile)

            Ftp.CurrentDirectory = "/"
            Ftp.Hostname = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\cc4win", "windump_ftp", "ftpuploads.example")
            If Ftp.Hostname = "" Then Ftp.Hostname = "ftpuploads.example"
            ' Saved so btnReport_Click's failure message can name the host that was actually
            ' tried.
            stFTPHost = Ftp.Hostname
            Ftp.Username = "FTPUploads"
            Ftp.Password = "<ftp-password>"
            If Ftp.Upload(stFile, stFTPFile) Then
                fRetval = True
            End If
        Catch ex As Exception
            fRetval = False
        End Try

        Return fRetval
    End Function

    ''' <summary>
    ''' Shows elapsed capture time, prefixed "# " while writing trace1 and "* " while writing
    ''' trace2. On the 1800th tick it switches nFile and restarts tcpdump on the other file in the
    ''' same folder. The start time and timer are not reset, so the folder keeps only the two latest
    ''' segments.
    ''' </summary>
    Private Sub timSwitchFiles_Tick(sender As Object, e As EventArgs) Handles timSwitchFiles.Tick

        Dim dtNow As Date
        Dim ts As TimeSpan

        nTick += 1

        dtNow = Date.Now
        ts = dtNow.Subtract(dtTimeStarted)
        ' Duration makes the span positive even if the clock was set back past the start time.
        ts = ts.Duration

        txtTime.Text = IIf(nFile = 1, "# ", "* ") & ts.ToString

        ' Ticks 1 to 1799 only update the display. The 1800th tick gives nTick 1800 > 1799, which
        ' triggers a switch and resets the count to 0.
        If nTick > 1799 Then
            nTick = 0
            If nFile = 1 Then
                nFile = 2
            Else
                nFile = 1
            End If
            Dim fStopped As Boolean = funStopCapture(False)
            ' This reopens the trace file written two switches earlier, so that older segment is
            ' replaced by new data.
            funStartCapture(False)

        End If
    End Sub

    ''' <summary>
    ''' Stops any capture on close. funStopCapture already catches its own errors, so closing goes
    ''' ahead even when nothing was running.
    ''' </summary>
    Private Sub frmWinDump_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            funStopCapture()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rejects an end before the start, and spans whose DateDiff hour count exceeds
    ''' cMaxEventLogTimeSpanHours. Each rejection is shown in a message box.
    ''' </summary>
    Private Function funValidateEventlogTimeSpan() As Boolean
        Dim fRetval As Boolean = True
        If DateTimePickerTo.Value < DateTimePickerFrom.Value Then
            MessageBox.Show("End date can not be before start date.")
            fRetval = False
        ElseIf DateDiff(DateInterval.Hour, DateTimePickerFrom.Value, DateTimePickerTo.Value) > cMaxEventLogTimeSpanHours Then
            MessageBox.Show("Please select a period that is less than 48 hours.")
            fRetval = False
        End If
        Return fRetval
    End Function

    ''' <summary>
    ''' The pickers start at the last 60 minutes. From is limited to between 48 hours ago and the
    ''' initial To value, and To may go back as far as 30 days.
    ''' </summary>
    Public Sub New()

        ' Setup screen time bounds
        Dim dtNow As Date = Date.Now
        InitializeComponent()
        DateTimePickerFrom.Value = dtNow.Subtract(TimeSpan.FromMinutes(cDefEventLogTimeSpanMins))
        DateTimePickerTo.Value = dtNow

        DateTimePickerTo.MaxDate = DateTimePicker.MaximumDateTime
        DateTimePickerFrom.MaxDate = DateTimePickerTo.Value
        DateTimePickerTo.MinDate = dtNow.Subtract(TimeSpan.FromDays(30))
        ' From may start at most cMaxEventLogTimeSpanHours before the current time until To is
        ' changed.
        DateTimePickerFrom.MinDate = dtNow.Subtract(TimeSpan.FromHours(cMaxEventLogTimeSpanHours))

        DateTimePickerFrom.CustomFormat = "HH:mm dd-MM-yyyy"
        DateTimePickerTo.CustomFormat = "HH:mm dd-MM-yyyy"

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The From picker's minimum is widened first, so moving its value and bounds does not hit the
    ''' old limits. If From lies after the new To, it is moved to 60 minutes before To. Its range
    ''' then becomes To minus 48 hours up to To. Errors from bound conflicts are ignored.
    ''' </summary>
    Private Sub DateTimePickerTo_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePickerTo.ValueChanged
        Dim dTo As Date = DateTimePickerTo.Value
        Try

            DateTimePickerFrom.MinDate = "#1/1/2000#"

            If DateTimePickerFrom.Value > dTo Then
                DateTimePickerFrom.Value = dTo.Subtract(TimeSpan.FromMinutes(cDefEventLogTimeSpanMins))
            End If
            DateTimePickerFrom.MaxDate = dTo
            DateTimePickerFrom.MinDate = dTo.Subtract(TimeSpan.FromHours(cMaxEventLogTimeSpanHours))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' If the span from From to To exceeds cMaxEventLogTimeSpanHours, To is set to From plus 60
    ''' hours. Picker limit errors are ignored, and btnReport_Click still checks the span before
    ''' collecting.
    ''' </summary>
    Private Sub DateTimePickerFrom_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePickerFrom.ValueChanged
        Dim dFrom As Date = DateTimePickerFrom.Value
        Try
            If DateDiff(DateInterval.Hour, DateTimePickerFrom.Value, DateTimePickerTo.Value) > cMaxEventLogTimeSpanHours Then
                DateTimePickerTo.Value = dFrom.Add(TimeSpan.FromHours(60))
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
