' Drives the main window's animated health icon from timing values read out of the hosted page's
' JavaScript and from VoIP status, and handles the page's requests for hotkeys, idle presence,
' screenshots and session or design-mode changes. A heartbeat timer calls HeartBeat, which folds
' poll delay, pending commands, time since the last successful request and VoIP state into one
' score, then picks a green, yellow or red frame. A second timer drains S.colSlowDispatchItems a
' few items per tick through subDispatch or subRunJSFunction, and prunes stale diagnostic items.
' Snapshots are hex-encoded and sent back through subDispatch in numbered 2000-byte segments.
Partial Public Class widgetex_connection
    Inherits System.Windows.Forms.UserControl
    Implements IWidgetExtension

#Region "access to internal variables"

    ' variables to be accessed in the JS domain


#End Region

#Region "heartbeat handle ie browser control"

    ''' <summary>
    ''' Builds an integer score called intPing, where a higher value is worse, and maps it to a
    ''' health level and an icon frame. The score below 3 gives level 1 with green icons, 3 to 5
    ''' gives level 2 with yellow, and 6 or more gives level 3 with red. Later checks can only raise
    ''' the VoIP part of the score, while the V2 checks overwrite it outright.
    ''' </summary>
    Private Sub HeartBeat()
        Dim intPing, intPulse As Int32
        Dim dtNow As DateTime
        Dim stLastSuccessfulRequest As String

        ' The V2 page exposes a poll time, a pending-command count and the time of its last
        ' successful request. Older pages only expose lReqTime.
        If S.frmMain.CC4WebV2 Then
            ' Dividing by 1000 gives a Double, and assigning it to Int32 rounds to the nearest
            ' whole second. For example, 1500 ms becomes 2, and 12000 ms becomes 12.
            intPing = funGetJSVariableInteger("lPollReqTime", True, False) / 1000
            ' Any poll time under 30 seconds becomes 1, which is in the green band. A value of 30
            ' or more stays as whole seconds, so it lands in the red band unless a later step
            ' overwrites it.
            If intPing < 30 Then
                intPing = 1  ' treat <30s as same as 30s
            End If
            ' More than five queued commands forces a yellow score, replacing the poll-time
            ' result.
            If funGetJSVariableInteger("intPendingCommands", True, False) > 5 Then
                intPing = 4
            End If
            dtNow = DateTime.Now
            ' A null result falls back to the current time, so a page without this variable never
            ' looks late.
            stLastSuccessfulRequest = funGetJSVariable("dtLastSuccessfulRequest.toUTCString()", True)
            If stLastSuccessfulRequest Is Nothing Then  ' mostly for debug reasons
                S.frmMain.dtLastSuccessfulRequest = dtNow
            Else
                Try
                    ' The " UTC" suffix is rewritten as "Z" so DateTime.Parse reads the text as
                    ' UTC and returns local time, which can then be compared with DateTime.Now.
                    ' Text that cannot be parsed is logged and treated as "just now".
                    S.frmMain.dtLastSuccessfulRequest = DateTime.Parse(stLastSuccessfulRequest.Replace(" UTC", "Z"))
                Catch ex As Exception
                    S.frmMain.LogEvent("SydaNor", "dtLastSuccessfulRequest is invalid:" + stLastSuccessfulRequest, EventLogEntryType.Error)
                    S.frmMain.dtLastSuccessfulRequest = dtNow
                End Try
            End If
            ' Lateness overrides everything computed above. For example, a last success 50 seconds
            ' ago gives 4 (yellow), and one 90 seconds ago gives 6 (red), even if the poll time
            ' looked fine.
            If S.frmMain.dtLastSuccessfulRequest.AddSeconds(80) < dtNow Then
                intPing = 6  ' more than 80 seconds late
            ElseIf S.frmMain.dtLastSuccessfulRequest.AddSeconds(40) < dtNow Then
                intPing = 4  ' more than 40 seconds late
            End If
        Else
            ' For the older page the score is simply lReqTime in whole seconds, with no clamping.
            intPing = funGetJSVariableInteger("lReqTime", True, False) / 1000
        End If
        ' The step advances by 4 and wraps at 255, not 256. After 252 it goes to 1, then 5, so
        ' successive cycles visit slightly different phases of the pulse.
        intHeartbeatStep = (intHeartbeatStep + 4) Mod 255
        ' The exposed health ping is taken here, before the VoIP adjustments below, so it reflects
        ' only the page's timing.
        CC4WebHealthPing = intPing

        ' This check runs only once the login panel is hidden. A phone that is not registered with
        ' its site forces red. Because `And` does not short-circuit, Visible is read even when
        ' there is no phone.
        If (S.VoIPPhone IsNot Nothing) And (S.frmMain.LoginStuff1.Visible = False) Then
            If S.VoIPPhone.GetSiteRegisterationStatus = False Then
                intPing = 6
            End If
        End If

        If S.VoipHelper IsNot Nothing Then
            ' The score becomes the larger of the current value and three times the helper's
            ' level. For example, level 1 gives 3 (at least yellow), and level 2 gives 6 (red).
            ' Both IIf branches are evaluated.
            intPing = IIf(S.VoipHelper.nLevel * 3 > intPing, S.VoipHelper.nLevel * 3, intPing)
        Else
            ' Without a VoIP helper there is no VoIP level, and the checks above stand.
        End If

        ' Turns the step into a triangle wave between 128 and 255. Step 0 gives 255, step 127
        ' gives 128, and step 254 gives 255 again, so the icon fades one way and then back.
        intPulse = Math.Abs(intHeartbeatStep - 127) + 128
        ' The three branches use identical 4-wide pulse bands. Each colour therefore needs exactly
        ' 32 frames, with pulse 255 showing the first frame and 128 the last.
        Select Case intPing
            Case < 3
                CC4WebHealth = 1
                ' Worked example: step 100 gives |100-127|+128 = 155. That falls in band 152 to
                ' 155 and selects arrGreenIcons(25). Green frames come from a zero-based array,
                ' while the yellow and red resources are numbered from 1.
                Select Case intPulse
                    Case 252 To 255
                        S.frmMain.Icon = arrGreenIcons(0)
                    Case 248 To 251
                        S.frmMain.Icon = arrGreenIcons(1)
                    Case 244 To 247
                        S.frmMain.Icon = arrGreenIcons(2)
                    Case 240 To 243
                        S.frmMain.Icon = arrGreenIcons(3)
                    Case 236 To 239
                        S.frmMain.Icon = arrGreenIcons(4)
                    Case 232 To 235
                        S.frmMain.Icon = arrGreenIcons(5)
                    Case 228 To 231
                        S.frmMain.Icon = arrGreenIcons(6)
                    Case 224 To 227
                        S.frmMain.Icon = arrGreenIcons(7)
                    Case 220 To 223
                        S.frmMain.Icon = arrGreenIcons(8)
                    Case 216 To 219
                        S.frmMain.Icon = arrGreenIcons(9)
                    Case 212 To 215
                        S.frmMain.Icon = arrGreenIcons(10)
                    Case 208 To 211
                        S.frmMain.Icon = arrGreenIcons(11)
                    Case 204 To 207
                        S.frmMain.Icon = arrGreenIcons(12)
                    Case 200 To 203
                        S.frmMain.Icon = arrGreenIcons(13)
                    Case 196 To 199
                        S.frmMain.Icon = arrGreenIcons(14)
                    Case 192 To 195
                        S.frmMain.Icon = arrGreenIcons(15)
                    Case 188 To 191
                        S.frmMain.Icon = arrGreenIcons(16)
                    Case 184 To 187
                        S.frmMain.Icon = arrGreenIcons(17)
                    Case 180 To 183
                        S.frmMain.Icon = arrGreenIcons(18)
                    Case 176 To 179
                        S.frmMain.Icon = arrGreenIcons(19)
                    Case 172 To 175
                        S.frmMain.Icon = arrGreenIcons(20)
                    Case 168 To 171
                        S.frmMain.Icon = arrGreenIcons(21)
                    Case 164 To 167
                        S.frmMain.Icon = arrGreenIcons(22)
                    Case 160 To 163
                        S.frmMain.Icon = arrGreenIcons(23)
                    Case 156 To 159
                        S.frmMain.Icon = arrGreenIcons(24)
                    Case 152 To 155
                        S.frmMain.Icon = arrGreenIcons(25)
                    Case 148 To 151
                        S.frmMain.Icon = arrGreenIcons(26)
                    Case 144 To 147
                        S.frmMain.Icon = arrGreenIcons(27)
                    Case 140 To 143
                        S.frmMain.Icon = arrGreenIcons(28)
                    Case 136 To 139
                        S.frmMain.Icon = arrGreenIcons(29)
                    Case 132 To 135
                        S.frmMain.Icon = arrGreenIcons(30)
                    Case 128 To 131
                        S.frmMain.Icon = arrGreenIcons(31)
                End Select
            ' Scores 3, 4 and 5 fall here. This includes the forced values of 4 for a backlog or
            ' for being more than 40 seconds late.
            Case < 6
                CC4WebHealth = 2
                Select Case intPulse
                    Case 252 To 255
                        S.frmMain.Icon = My.Resources.yellow1
                    Case 248 To 251
                        S.frmMain.Icon = My.Resources.yellow2
                    Case 244 To 247
                        S.frmMain.Icon = My.Resources.yellow3
                    Case 240 To 243
                        S.frmMain.Icon = My.Resources.yellow4
                    Case 236 To 239
                        S.frmMain.Icon = My.Resources.yellow5
                    Case 232 To 235
                        S.frmMain.Icon = My.Resources.yellow6
                    Case 228 To 231
                        S.frmMain.Icon = My.Resources.yellow7
                    Case 224 To 227
                        S.frmMain.Icon = My.Resources.yellow8
                    Case 220 To 223
                        S.frmMain.Icon = My.Resources.yellow9
                    Case 216 To 219
                        S.frmMain.Icon = My.Resources.yellow10
                    Case 212 To 215
                        S.frmMain.Icon = My.Resources.yellow11
                    Case 208 To 211
                        S.frmMain.Icon = My.Resources.yellow12
                    Case 204 To 207
                        S.frmMain.Icon = My.Resources.yellow13
                    Case 200 To 203
                        S.frmMain.Icon = My.Resources.yellow14
                    Case 196 To 199
                        S.frmMain.Icon = My.Resources.yellow15
                    Case 192 To 195
                        S.frmMain.Icon = My.Resources.yellow16
                    Case 188 To 191
                        S.frmMain.Icon = My.Resources.yellow17
                    Case 184 To 187
                        S.frmMain.Icon = My.Resources.yellow18
                    Case 180 To 183
                        S.frmMain.Icon = My.Resources.yellow19
                    Case 176 To 179
                        S.frmMain.Icon = My.Resources.yellow20
                    Case 172 To 175
                        S.frmMain.Icon = My.Resources.yellow21
                    Case 168 To 171
                        S.frmMain.Icon = My.Resources.yellow22
                    Case 164 To 167
                        S.frmMain.Icon = My.Resources.yellow23
                    Case 160 To 163
                        S.frmMain.Icon = My.Resources.yellow24
                    Case 156 To 159
                        S.frmMain.Icon = My.Resources.yellow25
                    Case 152 To 155
                        S.frmMain.Icon = My.Resources.yellow26
                    Case 148 To 151
                        S.frmMain.Icon = My.Resources.yellow27
                    Case 144 To 147
                        S.frmMain.Icon = My.Resources.yellow28
                    Case 140 To 143
                        S.frmMain.Icon = My.Resources.yellow29
                    Case 136 To 139
                        S.frmMain.Icon = My.Resources.yellow30
                    Case 132 To 135
                        S.frmMain.Icon = My.Resources.yellow31
                    Case 128 To 131
                        S.frmMain.Icon = My.Resources.yellow32
                End Select
            ' Scores of 6 or more fall here, including any unclamped poll time of 30 seconds or
            ' more.
            Case Else
                CC4WebHealth = 3
                Select Case intPulse
                    Case 252 To 255
                        S.frmMain.Icon = My.Resources.red1
                    Case 248 To 251
                        S.frmMain.Icon = My.Resources.red2
                    Case 244 To 247
                        S.frmMain.Icon = My.Resources.red3
                    Case 240 To 243
                        S.frmMain.Icon = My.Resources.red4
                    Case 236 To 239
                        S.frmMain.Icon = My.Resources.red5
                    Case 232 To 235
                        S.frmMain.Icon = My.Resources.red6
                    Case 228 To 231
                        S.frmMain.Icon = My.Resources.red7
                    Case 224 To 227
                        S.frmMain.Icon = My.Resources.red8
                    Case 220 To 223
                        S.frmMain.Icon = My.Resources.red9
                    Case 216 To 219
                        S.frmMain.Icon = My.Resources.red10
                    Case 212 To 215
                        S.frmMain.Icon = My.Resources.red11
                    Case 208 To 211
                        S.frmMain.Icon = My.Resources.red12
                    Case 204 To 207
                        S.frmMain.Icon = My.Resources.red13
                    Case 200 To 203
                        S.frmMain.Icon = My.Resources.red14
                    Case 196 To 199
                        S.frmMain.Icon = My.Resources.red15
                    Case 192 To 195
                        S.frmMain.Icon = My.Resources.red16
                    Case 188 To 191
                        S.frmMain.Icon = My.Resources.red17
                    Case 184 To 187
                        S.frmMain.Icon = My.Resources.red18
                    Case 180 To 183
                        S.frmMain.Icon = My.Resources.red19
                    Case 176 To 179
                        S.frmMain.Icon = My.Resources.red20
                    Case 172 To 175
                        S.frmMain.Icon = My.Resources.red21
                    Case 168 To 171
                        S.frmMain.Icon = My.Resources.red22
                    Case 164 To 167
                        S.frmMain.Icon = My.Resources.red23
                    Case 160 To 163
                        S.frmMain.Icon = My.Resources.red24
                    Case 156 To 159
                        S.frmMain.Icon = My.Resources.red25
                    Case 152 To 155
                        S.frmMain.Icon = My.Resources.red26
                    Case 148 To 151
                        S.frmMain.Icon = My.Resources.red27
                    Case 144 To 147
                        S.frmMain.Icon = My.Resources.red28
                    Case 140 To 143
                        S.frmMain.Icon = My.Resources.red29
                    Case 136 To 139
                        S.frmMain.Icon = My.Resources.red30
                    Case 132 To 135
                        S.frmMain.Icon = My.Resources.red31
                    Case 128 To 131
                        S.frmMain.Icon = My.Resources.red32
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Each tick recomputes the score and advances the pulse by one step. The speed of the
    ''' animation therefore depends on this timer's interval.
    ''' </summary>
    Private Sub timHeatbeat_Tick(sender As Object, e As EventArgs) Handles timHeatbeat.Tick
        HeartBeat()
    End Sub
#End Region

#Region "Ping timers to avoid multiple Pings colliding which breaks current problem detection"

    ''' <summary>
    ''' Set by the page's "ping" event (clsCC4WebExternalObject.SendEvent).
    ''' </summary>
    Property LastPingTime() As Date
        Get
            ' Returns the stored time of the page's last ping event.
            Return dtLastPingTime
        End Get
        Set(value As Date)
            dtLastPingTime = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the time of the ping currently being handled, kept separate from LastPingTime so
    ''' overlapping pings can be told apart.
    ''' </summary>
    Property CurrentPingTime() As Date
        Get
            Return dtCurPingTime
        End Get
        Set(value As Date)
            dtCurPingTime = value
        End Set
    End Property

#End Region

#Region "local hotkeys"

    ''' <summary>
    ''' Passes the page's hotkey settings unchanged to the main form, which owns the actual key
    ''' registration.
    ''' </summary>
    Private Sub subProcessHotKeys(stLocalHotkeys As String, stBringToFront As String, stCallAnswerEnd As String, stDialHighlightedNumber As String, stEnquiryCall As String, stTransfer As String)

        S.frmMain.subSetHotKeys(stLocalHotkeys, stBringToFront, stCallAnswerEnd, stDialHighlightedNumber, stEnquiryCall, stTransfer)

    End Sub

#End Region

#Region "set presence states"

    ''' <summary>
    ''' Stores the page's idle settings before anything else, because subSetIdle reads
    ''' IdleLocalControl and IdleEnabled when it decides whether to run the presence timer.
    ''' </summary>
    Private Sub subSetPresence(nIdleTimeInMinutes As Integer, nIdleState As Integer, fEnabled As Boolean, fLocalControl As Boolean)
        IdleStateToUse = nIdleState
        IdleEnabled = fEnabled
        IdleLocalControl = fLocalControl

        ' Disabling idle handling stops the timer outright. The timeout is then left unchanged.
        If IdleEnabled = False Then
            S.frmMain.timPresence.Enabled = False
            Exit Sub
        End If

        ' With local control, the user's saved timeout replaces the minutes sent by the page.
        If fLocalControl Then
            subSetIdle(My.Settings.LocalIdleTimeout)
        Else
            subSetIdle(nIdleTimeInMinutes)
        End If

    End Sub

    ''' <summary>
    ''' Converts a timeout in minutes into IdleTimeout in milliseconds and switches the presence
    ''' timer to match. When called directly, it uses whatever enable and local-control flags were
    ''' last stored by subSetPresence.
    ''' </summary>
    Sub subSetIdle(nIdleTimeInMinutes As Int32)
        Dim blEnable As Boolean

        ' For example, 5 minutes becomes 300000 ms. The multiplication is done in Int32, so values
        ' above 35791 minutes overflow and throw.
        IdleTimeout = nIdleTimeInMinutes * 60000

        ' A zero timeout always turns the timer off, even under local control.
        If IdleTimeout = 0 Then
            blEnable = False
        ElseIf IdleLocalControl = True Then
            blEnable = True
        Else
            blEnable = IdleEnabled
        End If
        S.frmMain.timPresence.Enabled = blEnable
        ' The timer ticks every second whatever the timeout is, so the comparison against
        ' IdleTimeout has to happen in the tick handler.
        S.frmMain.timPresence.Interval = 1000

    End Sub


#End Region

#Region "screenshot"


    ''' <summary>
    ''' Captures the window, the screen holding it, or the page's body HTML, together with user
    ''' notes. It then streams the result to the server as hex text in numbered segments through
    ''' subDispatch.
    ''' </summary>
    Private Sub subSnapshot(intArea As screenshotArea, stFilename As String, blHalfRes As Boolean, blBMP As Boolean)
        Dim arrBytes() As Byte
        Dim objStream As IO.Stream
        Dim grabBitMap As System.Drawing.Bitmap
        Dim nLen As Int32
        Dim nSegments As Int32
        Dim nChar As Int32
        Dim nCurSeg As Int32
        Dim nTotalSeg As Int32
        Dim stData As String
        Dim stNotesData As String

        ' An empty file name, or cancelling the notes dialog, ends the method before anything is
        ' captured.
        If stFilename = "" Then
            Exit Sub
        End If
        Dim dlgSN As New dlgSnapshotNotes
        If dlgSN.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim MyConvert As New System.Text.UTF8Encoding
        ' The notes combine the user's reason with the connection status text. They are UTF-8
        ' encoded and then written as two uppercase hex digits per byte.
        Dim stNotes As String = dlgSN.Reason + " - debug info: " + S.ConnectionWidget.txtStatus.Text
        Dim stNotesBin(stNotes.Length) As Byte
        stNotesBin = MyConvert.GetBytes(stNotes)
        stNotes = ""
        ' Hex() drops leading zeros, so bytes below 0x10 get a "0" prefix to keep each byte
        ' exactly two characters. For example, 0x0A becomes "0A", and "A" (0x41) becomes "41".
        For nChar = 0 To stNotesBin.Length - 1
            If stNotesBin(nChar) < &H10 Then
                stNotes = stNotes + "0" + Hex(stNotesBin(nChar))
            Else
                stNotes = stNotes + Hex(stNotesBin(nChar))
            End If
        Next
        ' Spaces in the name become underscores. A timestamp such as the one built by
        ' ScreenShotClick therefore has an underscore between its date and time parts.
        stFilename = stFilename.Replace(" "c, "_"c)

        ' Only the window and screen areas are handled. Any other area value returns without
        ' sending anything.
        Select Case intArea
            Case screenshotArea.screenshotWindow
                grabBitMap = ScreenGrab(New System.Drawing.Rectangle(Me.ParentForm.Location, Me.ParentForm.Size))
            Case screenshotArea.screenshotScreen
                ' Uses the bounds of the display that contains the parent form's top-left corner.
                grabBitMap = ScreenGrab(System.Windows.Forms.Screen.GetBounds(Me.ParentForm.Location))
            Case Else
                Exit Sub
        End Select

        ' One memory stream holds whichever output is chosen. The reader wraps the same stream so
        ' all of it can be read back afterwards.
        objStream = New IO.MemoryStream
        Dim objBinaryStream As New IO.BinaryReader(objStream)

        If blBMP Then

            ' The blBMP flag only chooses an image over HTML. Both image paths save PNG data and
            ' add ".png".
            If blHalfRes Then
                Dim GetThumbnailImageCallBack As New Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)
                ' The half-resolution image is built with GetThumbnailImage at integer-halved
                ' dimensions. For example, 1281x801 becomes 640x400.
                grabBitMap.GetThumbnailImage(grabBitMap.Width \ 2, grabBitMap.Height \ 2, GetThumbnailImageCallBack, IntPtr.Zero).Save(objStream, Imaging.ImageFormat.Png)
                stFilename &= ".png"

            Else
                grabBitMap.Save(objStream, Imaging.ImageFormat.Png)
                stFilename &= ".png"
            End If
        Else  ' save dom
            stFilename &= ".html"
            ' The HTML path saves the body's outer HTML as UTF-8 bytes. This does not capture the
            ' head or the doctype.
            Dim arrHtml() As Byte = System.Text.Encoding.UTF8.GetBytes(S.WebBroswerArea.Document.Body.OuterHtml)
            nLen = arrHtml.Length
            objStream.Write(arrHtml, 0, nLen)
        End If

        ' The stream is rewound before reading, because writing leaves its position at the end.
        objStream.Seek(0, IO.SeekOrigin.Begin)
        arrBytes = objBinaryStream.ReadBytes(objStream.Length)
        nLen = objStream.Length

        ' send snapshot to server in 2000 byte chunks that are less than IE9 data encoding growth. Also tested if 50000 bytes are ok - so should be okay
        nSegments = objStream.Length \ 2000
        ' The total always counts one trailing segment. For example, 4500 bytes gives 2 full
        ' segments plus a third of 500 bytes. Exactly 4000 bytes still gives 3 segments, the last
        ' one empty. An empty capture sends a single empty segment numbered 1 of 1.
        nTotalSeg = nSegments + 1
        ' Each full segment is 2000 bytes, which becomes 4000 hex characters. Segments are
        ' numbered from 1 so the receiver can reassemble them in order.
        For nCurSeg = 0 To nSegments - 1
            stData = ""
            For nChar = nCurSeg * 2000 To nCurSeg * 2000 + 2000 - 1
                If arrBytes(nChar) < &H10 Then
                    stData = stData + "0" + Hex(arrBytes(nChar))
                Else
                    stData = stData + Hex(arrBytes(nChar))
                End If
            Next
            subDispatch(P.WidgetID, "cc4winScreenData", stFilename, (nCurSeg + 1).ToString, nTotalSeg.ToString, stData, "", False)
        Next
        stData = ""
        ' The remainder segment carries the notes. It is the only call that passes them, so the
        ' notes arrive once, with the final segment.
        For nChar = nSegments * 2000 To nLen - 1
            If arrBytes(nChar) < &H10 Then
                stData = stData + "0" + Hex(arrBytes(nChar))
            Else
                stData = stData + Hex(arrBytes(nChar))
            End If
        Next
        subDispatch(P.WidgetID, "cc4winScreenData", stFilename, nTotalSeg.ToString, nTotalSeg.ToString, stData, stNotes, False)
    End Sub

    ''' <summary>
    ''' Supplied as the abort delegate that GetThumbnailImage requires. It simply returns True.
    ''' </summary>
    Function ThumbnailCallback() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Searches the installed GDI+ encoders for one whose FormatID matches the format's Guid. It
    ''' returns Nothing when no installed encoder handles that format.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo

        Dim j As Integer
        Dim encoders() As System.Drawing.Imaging.ImageCodecInfo
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        j = 0
        While j < encoders.Length
            If encoders(j).FormatID = format.Guid Then
                Return encoders(j)
            End If
            j += 1
        End While
        Return Nothing

    End Function

#End Region


    Private Sub btnScreenshot_Click(sender As Object, e As EventArgs)

        ScreenShotClick()

    End Sub

#Region "smartphone / smart page screen shot function"

    ''' <summary>
    ''' Shows a wait cursor while a half-resolution PNG of the window is captured and sent. The file
    ''' name is a timestamp with a dash between hours, minutes and seconds.
    ''' </summary>
    Sub ScreenShotClick()

        S.frmMain.Cursor = Cursors.WaitCursor
        subSnapshot(screenshotArea.screenshotWindow, Now.ToString("yyyy-MM-dd HH-mm-ss"), True, True)

        S.frmMain.Cursor = Cursors.Default

    End Sub

#End Region

#Region "slow dispatcher timer"

    ''' <summary>
    ''' Each tick first recovers the page's request flag if it has been stuck. It then dispatches a
    ''' limited number of queued items and trims old diagnostic items when the queue grows long.
    ''' </summary>
    Private Sub timSlowDispatcher_Tick(sender As Object, e As EventArgs) Handles timSlowDispatcher.Tick
        Dim stPolling As String
        Dim i As Int32 = 1

        Try
            Dim dtQueueTime As DateTime
            Dim nRequestStatus As Int32
            Dim stRequestTime As String
            Dim dsp As DispatchItem

            ' V2 pages track button requests in a separate variable, so the stuck-request check
            ' must read and reset the matching flag.
            If S.frmMain.CC4WebV2 Then
                nRequestStatus = funGetJSVariableInteger("intButtonRequestInProgress", True, False)
            Else
                nRequestStatus = funGetJSVariableInteger("intRequestInProgress", True, False)
            End If
            stRequestTime = funGetJSVariableString("stNewRequest", True)

            stPolling = funReadElement("auto-backlog")

            ' An empty "auto-backlog" element turns the slow dispatcher off for this tick.
            If stPolling = "" Then
                Exit Sub
            End If

            ' On the first busy tick no timestamp exists yet, so the current time is written into
            ' stNewRequest. A later tick that finds the stamp older than 2 minutes clears both
            ' flags and calls subPoll to restart polling.
            If nRequestStatus = 1 Then  ' busy with previous request - check if timed out (2 minutes)
                If stRequestTime <> "" Then
                    dtQueueTime = Date.Parse(stRequestTime)
                    If dtQueueTime.AddMinutes(2) < Date.Now Then
                        If S.frmMain.CC4WebV2 Then
                            S.WebBrowserEval.Invoke("intButtonRequestInProgress=0;")
                        Else
                            S.WebBrowserEval.Invoke("intRequestInProgress=0;")
                        End If
                        S.WebBrowserEval.Invoke("stNewRequest='';")
                        funRunJSFunction("subPoll", 0, "", "", "", "")
                    End If
                Else
                    S.WebBrowserEval.Invoke("stNewRequest='" + Date.Now.ToString + "';")
                End If
            End If

            ' The element text is converted to Int32 and used as the loop's starting count. For
            ' example, "7" lets up to 3 items go this tick, while "10" or more sends none.
            ' Non-numeric text throws and is logged below.
            i = stPolling
            Do Until i >= 10 Or S.colSlowDispatchItems.Count = 0
                ' The VB Collection is 1-based, so index 1 is the oldest item. Removing it before
                ' dispatching means an item that throws is dropped, not retried.
                dsp = S.colSlowDispatchItems(1)
                S.colSlowDispatchItems.Remove(1)
                ' Items without a function name go to the page as commands. The others are run as
                ' named JavaScript functions with the same data fields.
                If dsp.stFunction = "" Then
                    subDispatch(dsp.intWidgetID, dsp.stCommandName, dsp.stCommandValue, dsp.stData1, dsp.stData2, dsp.stData3, dsp.stData4, True)
                Else
                    subRunJSFunction(dsp.stFunction, dsp.intWidgetID, dsp.stData1, dsp.stData2, dsp.stData3, dsp.stData4)
                End If
                i += 1
            Loop

            ' Pruning starts only when more than 30 items remain. It removes only diagnostic or
            ' statistics commands older than 15 minutes, so ordinary queued commands are never
            ' discarded here.
            If i > 0 And S.colSlowDispatchItems.Count > 30 Then
                i = S.colSlowDispatchItems.Count
                ' Walking from the last index down to 1 means removing an item never shifts an
                ' index that has not yet been visited.
                Do Until i = 0
                    dsp = S.colSlowDispatchItems(i)
                    If (dsp.dtAdded.AddMinutes(15) < Date.Now) AndAlso _
                            (dsp.stCommandName = "cmdSendStats" Or _
                            dsp.stCommandName = "cc4winScreenData" Or _
                            dsp.stCommandName = "cmdTraceRoute" Or _
                            dsp.stCommandName = "iax_netstats" Or _
                            dsp.stCommandName = "iax_msg" Or _
                            dsp.stCommandName = "iax_error") Then

                        S.colSlowDispatchItems.Remove(i)
                    End If
                    i -= 1
                Loop
            End If

        Catch ex As Exception
            ' Errors are logged only when the main form still exists, since the tick may fire
            ' during shutdown.
            If Not (S Is Nothing) AndAlso Not (S.frmMain Is Nothing) Then
                S.frmMain.LogEvent("SydaNor", "dispatch " & ex.Message & vbCrLf, EventLogEntryType.Error)
            End If
        End Try


    End Sub

#End Region

#Region "refresh"

    ''' <summary>
    ''' Leaves the refresh behaviour to the main form.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs)
        S.frmMain.RefreshClick()

    End Sub

#End Region

#Region "end session"

    ''' <summary>
    ''' Exits the whole application directly, without sending cmdFinishSession. EndSession is the
    ''' method that sends that command.
    ''' </summary>
    Private Sub btnEndSession_Click(sender As Object, e As EventArgs) Handles btnEndSession.Click
        Application.Exit()
    End Sub

    Public Sub EndSession()
        ' Queues a finish-session command addressed by the negated redirect_to_connection_widget
        ' value.
        subDispatch(-redirect_to_connection_widget, "cmdFinishSession", "go", "", "", "", "", True)
    End Sub

#End Region

#Region "design mode"

    Private Sub mnuDesingEnterToolStripMenuItem_Click(sender As Object, e As EventArgs)
        subHandleDesignModeClick()

    End Sub
    ''' <summary>
    ''' DesignModeClick is called without a state check here, whereas subEnterDesignMode and
    ''' subExitDesignMode below guard on S.DesignMode.
    ''' </summary>
    Sub subHandleDesignModeClick()
        DesignModeClick()

    End Sub


#End Region

#Region "debug javascript"

    ''' <summary>
    ''' Called when the page enters JavaScript debugging. It passes the same arguments as
    ''' subExitJSDebug, so the menus end up in one state either way.
    ''' </summary>
    Sub subEnterJSDebug()
        ' handle menu changes
        ToggleCC4WebDebugMode(False, False)  ' disable menus

    End Sub

    Sub subExitJSDebug()
        ToggleCC4WebDebugMode(False, False)  ' disable menus
    End Sub

#End Region

#Region "design mode"

    ''' <summary>
    ''' Calls DesignModeClick only when S.DesignMode is False, so repeated enter requests have no
    ''' effect.
    ''' </summary>
    Sub subEnterDesignMode()
        If S.DesignMode = False Then
            DesignModeClick()
        End If
    End Sub

    ''' <summary>
    ''' Calls DesignModeClick only when S.DesignMode is True, so an exit request outside design mode
    ''' has no effect.
    ''' </summary>
    Sub subExitDesignMode()
        If S.DesignMode = True Then
            DesignModeClick()
        End If
    End Sub

#End Region

End Class
