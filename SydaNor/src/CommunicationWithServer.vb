' Provides the link between the desktop app and the page in its embedded web browser, plus a plain
' HTTP text fetch. InternetControl.GetURI downloads a URL as text. The module runs script in the
' page, reads page variables and element values, and sends commands to the page's own subDispatch
' function. Calls made off the UI thread are re-run on it through S.frmMain.Invoke, or are queued
' as DispatchItem objects in S.colSlowDispatchItems. DeleteWidgets resets the shared widget state
' held on S and blanks the browser.
Imports System
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Text

Public Class InternetControl

    ''' <summary>
    ''' Downloads the response body as UTF-8 and rebuilds it line by line, so every line, including
    ''' the last, ends in vbCrLf. On a WebException the user sees a message box, and whatever text
    ''' was read so far is returned, which is empty if the request itself failed. Other exception
    ''' types reach the caller.
    ''' </summary>
    Public Shared Function GetURI(ByVal strNewAddress As String) As String
        Dim fullText As New StringBuilder("")
        Try
            Dim wrFirst As WebResponse
            wrFirst = WebRequest.Create(strNewAddress).GetResponse()

            Dim strmReader As StreamReader = New StreamReader(wrFirst.GetResponseStream(), System.Text.Encoding.UTF8)
            Dim nextline As String = strmReader.ReadLine()
            ' ReadLine waits for the rest of a response that arrives in parts, and gives Nothing at its end.
            While nextline IsNot Nothing
                fullText.Append(nextline + vbCrLf)
                nextline = strmReader.ReadLine()
            End While
            strmReader.Close()

        Catch ex As System.Net.WebException
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return fullText.ToString()
    End Function

End Class
''' <summary>
''' Holds one queued call for the page. Items from subDispatch leave stFunction as Nothing, while
''' items from subRunJSFunction set it to the name of the script function.
''' </summary>
Friend Class DispatchItem
    Public intWidgetID As Integer
    Public stCommandName As String
    Public stCommandValue As String
    Public stData1 As String
    Public stData2 As String
    Public stData3 As String
    Public stData4 As String

    Public stFunction As String
    ''' <summary>
    ''' Set when the item is created, so it records when the call was queued.
    ''' </summary>
    Public dtAdded As DateTime = DateTime.Now
End Class

Module CommunicationWithServer

    ''' <summary>
    ''' A failure in any step is logged, and the steps after it are skipped.
    ''' </summary>
    Public Sub DeleteWidgets()
        'cleanup after socket has been shut doen or we restart (i.e. no active widgets on the screen)
        Try
            If Not S.ConnectionWidget Is Nothing Then
                S.ConnectionWidget.TraceRouteThreadCleanup()
            End If
            If Not S.VoIPPhone Is Nothing Then
                S.VoIPPhone.ResetIAXClient()
                S.VoIPPhone = Nothing
            End If
            If Not S.VoipHelper Is Nothing Then
                ' The VoIP helper is restarted rather than dropped, so it stays available after
                ' the reset.
                S.VoipHelper.Shutdown()
                S.VoipHelper.Startup()
            End If
            If Not S.CurrentCallWidget Is Nothing Then
                S.CurrentCallWidget.subStopScreenRecording(0)
                S.CurrentCallWidget = Nothing
            End If
            If Not S.InOutWidget Is Nothing Then
                S.InOutWidget = Nothing
            End If
            If Not S.DefaultWebBrowser Is Nothing Then
                S.DefaultWebBrowser = Nothing
            End If
            If Not S.DefaultWebBrowser Is Nothing Then
                S.DefaultWebBrowser = Nothing
            End If
            S.Widgets.Clear()
            ' Stopping the browser and loading a blank page ends the running page and its scripts.
            S.WebBroswerArea.Stop()
            S.WebBroswerArea.Navigate("about:blank")
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "DeleteWidgets: error " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub


    Public Delegate Function GetJSVariableInvoker(stVariableName As String, blTestExistence As Boolean) As Object
    ''' <summary>
    ''' Returns 0 when the variable reads as an empty string or cannot be converted. It sets
    ''' fUnknown to True only when nothing comes back, and it never sets fUnknown back to False.
    ''' </summary>
    Public Function funGetJSVariableInteger(ByVal stVariableName As String, Optional ByVal blTestExistence As Boolean = False, Optional ByRef fUnknown As Boolean = False) As Integer
        Dim result As Integer = Nothing
        Try
            Dim x As Object = funGetJSVariable(stVariableName, blTestExistence)
            If Not x Is Nothing Then
                If CType(x, String) = "" Then 'undefined
                    result = 0
                Else
                    result = CType(x, Integer)
                End If
            Else
                fUnknown = True
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns 0 when nothing comes back or when the value cannot be converted, because conversion
    ''' errors are swallowed.
    ''' </summary>
    Public Function funGetJSVariableDouble(ByVal stVariableName As String, Optional ByVal blTestExistence As Boolean = False) As Double
        Dim result As Double = Nothing
        Try
            Dim x As Object = funGetJSVariable(stVariableName, blTestExistence)
            If Not x Is Nothing Then
                result = CType(x, Double)
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns "" when nothing comes back or when the cast fails.
    ''' </summary>
    Public Function funGetJSVariableString(ByVal stVariableName As String, Optional ByVal blTestExistence As Boolean = False) As String
        Dim result As String = ""
        Try
            Dim x As Object = funGetJSVariable(stVariableName, blTestExistence)
            If Not x Is Nothing Then
                result = CType(x, String)
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The script is wrapped in try/catch, so errors thrown inside the page do not surface here. It
    ''' returns Nothing for empty script or when S.Running is False.
    ''' </summary>
    Public Function funRunJS(ByVal stJS As String) As Object
        Dim result As Object = Nothing
        Try
            If stJS = "" Then Return result
            If Not S.Running Then Return result
            ' Off the UI thread, the same function is run again on the form's thread, and its
            ' result is handed back through Invoke.
            If S.frmMain.InvokeRequired Then
                result = S.frmMain.Invoke(New Func(Of String, Object)(AddressOf funRunJS), stJS)
            Else
                result = S.WebBroswerArea.Document.InvokeScript("eval", New String() {"try{" & stJS & "}catch(e){}"})
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":funRunJS " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The variable name is put into the script as it is, so it may be any expression the page can
    ''' evaluate.
    ''' </summary>
    Public Function funGetJSVariable(ByVal stVariableName As String, Optional ByVal blTestExistence As Boolean = False) As Object
        Dim result As Object = Nothing
        Try
            If Not S.Running Then Return result
            If S.frmMain.InvokeRequired Then
                result = S.frmMain.Invoke(New GetJSVariableInvoker(AddressOf funGetJSVariable), stVariableName, blTestExistence)
            Else
                ' The typeof check guards against referencing an undeclared name, and eval gives
                ' back the value of the final expression.
                result = S.WebBroswerArea.Document.InvokeScript("eval", New String() {"try{if(typeof(" & stVariableName & ")!='undefined')" & stVariableName & "}catch(e){}"})
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":funGetJSVariable " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
        Return result
    End Function

    Public Delegate Function RunJSFunctionInvoker(stFunctionName As String, intNumOfVariables As Integer, stData1 As Object, stData2 As Object, stData3 As Object, stData4 As Object) As Object
    ''' <summary>
    ''' Always passes four arguments to the page function. It returns "" if the call fails, and
    ''' unlike the other helpers it does not check S.Running.
    ''' </summary>
    Public Function funRunJSFunction(ByVal stFunctionName As String, ByVal intNumOfVariables As Integer, Optional ByVal stData1 As Object = "", Optional ByVal stData2 As Object = "", Optional ByVal stData3 As Object = "", Optional ByVal stData4 As Object = "") As Object
        Try
            If S.frmMain.InvokeRequired Then
                Return S.frmMain.Invoke(New RunJSFunctionInvoker(AddressOf funRunJSFunction), stFunctionName, intNumOfVariables, stData1, stData2, stData3, stData4)
            Else
                Return S.WebBroswerArea.Document.InvokeScript(stFunctionName, New Object() {stData1, stData2, stData3, stData4})
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the page function at once when on the browser's thread. Otherwise the call is queued,
    ''' and it does not wait for the result.
    ''' </summary>
    Public Sub subRunJSFunction(ByVal stFunctionName As String, ByVal intNumOfVariables As Integer, Optional ByVal stData1 As Object = "", Optional ByVal stData2 As Object = "", Optional ByVal stData3 As Object = "", Optional ByVal stData4 As Object = "")
        Try
            If Not S.Running Then Exit Sub
            If S.WebBroswerArea.InvokeRequired = False Then
                S.WebBroswerArea.Document.InvokeScript(stFunctionName, New Object() {stData1, stData2, stData3, stData4})
            Else
                Dim oD As New DispatchItem
                oD.intWidgetID = intNumOfVariables      'actually not number of data variables, but is another widget ID as it is not used in this context
                oD.stCommandName = ""
                oD.stCommandValue = ""
                ' Appending "" turns a Nothing argument into an empty string before it is queued.
                oD.stData1 = CStr(stData1) & ""
                oD.stData2 = CStr(stData2) & ""
                oD.stData3 = CStr(stData3) & ""
                oD.stData4 = CStr(stData4) & ""
                oD.stFunction = stFunctionName
                S.colSlowDispatchItems.Add(oD)
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":subRunJSFunction " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub

    Public Delegate Sub DispatchInvoker(intWidgetID As Integer, stCommandName As String, stCommandValue As String, stData1 As String, stData2 As String, stData3 As String, stData4 As String, blHighPriority As Boolean)
    ''' <summary>
    ''' Sends one command to the page's subDispatch function. Nothing is sent while the main form is
    ''' in emergency mode.
    ''' </summary>
    Public Sub subDispatch(ByVal intWidgetID As Integer, ByVal stCommandName As String, ByVal stCommandValue As String, Optional ByVal stData1 As String = "", Optional ByVal stData2 As String = "", Optional ByVal stData3 As String = "", Optional ByVal stData4 As String = "", Optional ByVal blHighPriority As Boolean = True)
        Dim aryParams(7) As String
        If S.frmMain.fEmergencyMode Then Exit Sub
        Try
            If S.frmMain.InvokeRequired Then
                ' Re-enters this sub on the form's thread with the same arguments; the Exit Sub
                ' keeps the command from being handled twice.
                S.frmMain.Invoke(New DispatchInvoker(AddressOf subDispatch), intWidgetID, stCommandName, stCommandValue, stData1, stData2, stData3, stData4, blHighPriority)
                Exit Sub
            End If
            If frmMain.EventDebug Then S.frmMain.LogEvent("SydaNor", "subDispatch w:" & intWidgetID & " cmd:" & stCommandName & " val:" & stCommandValue & " d1:" & stData1 & " d2:" & stData2 & " d3:" & stData3 & " d4:" & stData4 & " pri:" & blHighPriority & vbCrLf, EventLogEntryType.Information)
            ' Low-priority commands are always queued. High-priority ones are sent at once unless
            ' the browser still needs a thread switch.
            If blHighPriority And Not S.WebBroswerArea.InvokeRequired Then
                ' With no document loaded, a high-priority command is dropped rather than queued.
                If S.WebBroswerArea.Document Is Nothing Then Exit Sub
                aryParams(0) = intWidgetID.ToString
                aryParams(1) = stCommandName
                aryParams(2) = stCommandValue
                aryParams(3) = stData1
                aryParams(4) = stData2
                aryParams(5) = stData3
                aryParams(6) = stData4
                S.WebBroswerArea.Document.InvokeScript("subDispatch", aryParams)
            Else
                Dim oD As New DispatchItem
                oD.intWidgetID = intWidgetID
                oD.stCommandName = stCommandName
                oD.stCommandValue = stCommandValue
                oD.stData1 = stData1 & ""
                oD.stData2 = stData2 & ""
                oD.stData3 = stData3 & ""
                oD.stData4 = stData4 & ""
                S.colSlowDispatchItems.Add(oD)
            End If
        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", ":subDispatch " & ex.Message & vbCrLf, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Escapes only "$" and "&amp;"; for example, "a$b&amp;c" becomes "a%24b%26c". All other
    ''' characters pass through unchanged.
    ''' </summary>
    Public Function EscapeURL(ByVal stIn As String) As String
        Dim stOut As String = ""
        Dim i As Integer
        For i = 0 To stIn.Length - 1
            Select Case stIn.Substring(i, 1)
                Case "$"
                    stOut = stOut & "%24"
                Case "&"
                    stOut = stOut & "%26"
                Case Else
                    stOut = stOut & stIn.Substring(i, 1)
            End Select
        Next
        Return stOut
    End Function

    ''' <summary>
    ''' Each character becomes two hex digits of its Asc code, padded on the left. For example, "A"
    ''' gives 65, then "41"; a line feed gives 10, then "A", then "0A".
    ''' </summary>
    Public Function EscapeHex(ByVal stIn As String) As String
        Dim stOut As String = ""
        Dim i As Integer
        For i = 0 To stIn.Length - 1
            stOut = stOut & Right("00" & Hex(Asc(stIn.Substring(i, 1))), 2)
        Next
        Return stOut
    End Function

    ''' <summary>
    ''' Reverses EscapeHex by reading the input as pairs of hex digits. For example, "0A41" becomes
    ''' "&amp;H0A" = 10 and "&amp;H41" = 65, giving a line feed followed by "A".
    ''' </summary>
    Public Function UnescapeHex(ByVal stIn As String) As String
        Dim stOut As String = ""
        Dim i As Integer
        For i = 0 To stIn.Length - 1 Step 2
            stOut = stOut & Chr(CInt("&H" & stIn.Substring(i, 2)))
        Next
        Return stOut
    End Function

    ''' <summary>
    ''' Returns the "value" attribute of the element with this id, or "" when there is no document
    ''' or no such element.
    ''' </summary>
    Public Function funReadElement(ByVal stName As String) As String
        Try
            Dim GivenElement As HtmlElement = Nothing

            Try
                If Not S.WebBroswerArea.Document Is Nothing Then
                    GivenElement = S.WebBroswerArea.Document.GetElementById(stName)
                End If
            Catch ex As Exception
                Return ""
            End Try
            If GivenElement Is Nothing Then Return ""
            Return GivenElement.DomElement.GetAttribute("value").ToString()

        Catch ex As Exception
            S.frmMain.LogEvent("SydaNor", "funReadElement: " & stName & " : " & ex.Message, EventLogEntryType.Error)
            Return ""
        End Try
    End Function

End Module
