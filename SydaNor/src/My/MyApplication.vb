' Handles application-level events. When network availability changes, it sets the main form's
' network flag and starts or stops the connection-test timer. If emergency mode is on, it also
' uses script to update the page's call-state text and show or hide two widgets, and in either
' case it then tells the user in a message box. Any exception in that handler is logged instead of
' propagating. A later launch handed to this running instance brings its window to the foreground.
Option Strict Off
Imports SydaNor.modGlobal
Imports System.Web

Namespace My
    Partial Friend Class MyApplication



        '===============================================================================================================================
        ' Application Events
        '===============================================================================================================================
        Private Sub MyApplication_NetworkAvailabilityChanged(sender As Object, e As Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
            Try
                If My.Computer.Network.IsAvailable Then
                    S.frmMain.NetworkDeviceAvailable = True
                    ' The main form's counter is reset before the connection-test timer is
                    ' restarted, so testing resumes from a fresh count.
                    S.frmMain.ResetEmergencyModeCounter()
                    S.frmMain.timCC4webConnectionTest.Enabled = True
                    S.frmMain.timCC4webConnectionTest.Start()

                    If S.frmMain.fEmergencyMode Then
                        ' Each script is wrapped in its own try/catch, so a missing page element
                        ' fails silently and does not stop the following updates.
                        S.frmMain.WebBrowserEval("try{document.getElementById('1-callStateText').innerHTML = 'Ready';}catch(e){}")
                        S.frmMain.WebBrowserEval("try{document.getElementById('widget-2-box').style.display = 'inline';}catch(e){}")
                        S.frmMain.WebBrowserEval("try{document.getElementById('widget-3-box').style.display = 'inline';}catch(e){}")
                    End If

                    MessageBox.Show("Network is now available.")
                Else
                    ' The timer is halted while offline, so no connection tests run until this
                    ' event reports the network back.
                    S.frmMain.NetworkDeviceAvailable = False
                    S.frmMain.timCC4webConnectionTest.Enabled = False
                    S.frmMain.timCC4webConnectionTest.Stop()

                    If S.frmMain.fEmergencyMode Then
                        S.frmMain.WebBrowserEval("try{document.getElementById('1-callStateText').innerHTML = 'OFFLINE: You currently have a general internet problem and cannot connect to our emergency servers. Emergency mode will automatically start-up as soon as a connection is re-established.';}catch(e){}")
                        S.frmMain.WebBrowserEval("try{document.getElementById('widget-2-box').style.display = 'none';}catch(e){}")
                        S.frmMain.WebBrowserEval("try{document.getElementById('widget-3-box').style.display = 'none';}catch(e){}")
                    End If

                    MessageBox.Show("Network is now not available.")
                End If
            Catch ex As Exception
                ' Failures, including those from the form or script calls, are written to the
                ' event log under the source name shown.
                S.frmMain.LogEvent("SydaNor", "error in NetworkAvailabilityChanged " & ex.Message, EventLogEntryType.Error)
            End Try
        End Sub

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup

        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' Raises the existing window instead of leaving the second launch unnoticed.
            e.BringToForeground = True
        End Sub

    End Class
End Namespace
