Imports System.Runtime.InteropServices

''' <summary>
''' Starts SydaNor the way SydaNor.exe starts it: the given command line, the program's folder as its
''' folder, My.Forms.frmMain (My.MyApplication.OnCreateMainForm) running its message loop on an STA
''' thread. It answers the program's message boxes as a user would: each box takes the next answer of
''' Answers, or else its default button, and its caption and text are kept in MessageBoxes.
''' </summary>
Public Class SydaNorProgram
    Implements IDisposable

    Public Shared ReadOnly stFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly MessageBoxes As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public frm As SydaNor.frmMain
    Private ReadOnly thUI As Thread
    Private ReadOnly evShown As New ManualResetEvent(False)
    Private exStart As Exception

    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv() As String) As Integer
    End Function

    ''' <summary>Sets the process's command line (Environment.GetCommandLineArgs) as SydaNor.exe would see it.</summary>
    Public Shared Sub subSetCommandLine(ParamArray args() As String)
        Dim argv As String() = {Path.Combine(stFolder, "SydaNor.exe")}
        mono_runtime_set_main_args(args.Length + 1, argv.Concat(args).ToArray())
    End Sub

    Public Sub New(ParamArray args() As String)
        subSetCommandLine(args)
        thUI = New Thread(Sub()
                              Dim timAnswer As New Windows.Forms.Timer With {.Interval = 100}
                              AddHandler timAnswer.Tick, AddressOf subAnswerMessageBoxes
                              timAnswer.Start()
                              Try
                                  frm = SydaNor.My.MyProject.Forms.frmMain
                                  AddHandler frm.Shown, Sub() evShown.Set()
                                  Application.Run(frm)
                              Catch ex As Exception
                                  exStart = ex
                                  evShown.Set()
                              End Try
                              timAnswer.Dispose()
                          End Sub)
        thUI.SetApartmentState(ApartmentState.STA)
        thUI.IsBackground = True
        thUI.Start()
        Assert.True(evShown.WaitOne(60000), "the main window did not open")
        If exStart IsNot Nothing Then Throw New Exception("the main window did not open", exStart)
    End Sub

    Private Sub subAnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim stText = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                SyncLock MessageBoxes
                    MessageBoxes.Add(f.Text & ": " & stText)
                End SyncLock
                If Answers.Count > 0 Then
                    f.DialogResult = Answers.Dequeue()
                Else
                    CType(f.AcceptButton, Button).PerformClick()
                End If
            End If
        Next
    End Sub

    ''' <summary>Runs f on the program's UI thread and returns its result.</summary>
    Public Function UI(Of T)(f As Func(Of T)) As T
        Return CType(frm.Invoke(f), T)
    End Function

    Public Sub UI(a As Action)
        frm.Invoke(a)
    End Sub

    ''' <summary>True once fDone (run on the UI thread) answers True within nMs milliseconds.</summary>
    Public Function WaitFor(fDone As Func(Of Boolean), Optional nMs As Integer = 10000) As Boolean
        Dim dtEnd As Date = Date.Now.AddMilliseconds(nMs)
        Do
            If UI(fDone) Then Return True
            Thread.Sleep(100)
        Loop While Date.Now < dtEnd
        Return False
    End Function

    ''' <summary>True once a message box whose caption or text holds stPart has been answered.</summary>
    Public Function WaitForMessageBox(stPart As String, Optional nMs As Integer = 10000) As Boolean
        Return WaitFor(Function() MessageBoxes.Any(Function(m) m.Contains(stPart)), nMs)
    End Function

    ''' <summary>
    ''' Ends the program's message loop; the single-instance mutex its window holds is let go, as the
    ''' process's end lets it go.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If thUI.IsAlive Then
            Try
                frm.BeginInvoke(New Action(Sub()
                                               Try
                                                   CType(GetType(SydaNor.frmMain).GetField("mutexRunning", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Mutex).ReleaseMutex()
                                               Catch ex As ApplicationException
                                               End Try
                                               SydaNor.My.MyProject.Forms.frmMain = Nothing
                                               Application.ExitThread()
                                           End Sub))
            Catch ex As InvalidOperationException
            End Try
            thUI.Join(10000)
        End If
    End Sub
End Class

''' <summary>The contact-centre server stand-in (stubs/ccserver) on a free loopback port.</summary>
Public Class CCServer
    Implements IDisposable

    Public ReadOnly nPort As Integer
    Public ReadOnly stUploads As String = Path.Combine(Path.GetTempPath(), "ccserver-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly p As Process

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        nPort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        p = Process.Start(New ProcessStartInfo("mono", Path.Combine(SydaNorProgram.stFolder, "ccserver.exe") & " " & nPort & " " & stUploads) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("listening", p.StandardOutput.ReadLine())
    End Sub

    ''' <summary>The site as typed on the sign-in panel.</summary>
    Public ReadOnly Property Site As String
        Get
            Return "127.0.0.1:" & nPort
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        p.Kill()
        p.WaitForExit()
        If Directory.Exists(stUploads) Then Directory.Delete(stUploads, True)
    End Sub
End Class
