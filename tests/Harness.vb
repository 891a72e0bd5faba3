Imports System.IO
Imports System.Threading

''' <summary>
''' What the tests share: a settings folder of their own, the stub server on a free port serving a
''' folder of pages, and the program's main window running on a UI thread of its own, as the
''' program starts it. Message boxes are answered and their texts kept.
''' </summary>
Public Module Harness

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "alvono-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly Site As String = Path.Combine(Root, "site")
    Private _server As Process
    Private _port As Integer
    Private _main As alvono.MainForm

    ''' <summary>
    ''' The texts of the message boxes the program showed.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Run on the next modal dialog that opens (other than a message box), from inside its loop.
    ''' </summary>
    Public DialogAction As Action(Of Form)

    Sub New()
        Directory.CreateDirectory(Site)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        Directory.CreateDirectory(Path.Combine(Root, "downloads"))
        Environment.CurrentDirectory = Root
        alvono.AppDataPaths.ReadIniObject(alvono.StringTable.GetString(2053699093), alvono.StringTable.GetString(2053699168), Path.Combine(Root, "downloads"))
        alvono.AppDataPaths.ReadIniObject("SEARCH", "server", ServerUrl())
    End Sub

    ''' <summary>
    ''' The stub server's address, started on first use.
    ''' </summary>
    Public Function ServerUrl() As String
        If _server Is Nothing Then
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            _port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            listener.Stop()
            Dim exe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "..", "..", "..", "..", "stubs", "server", "bin", "Debug", "net48", "stubserver.exe"))
            _server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & _port & " """ & Site & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            _server.BeginOutputReadLine()
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() _server.Kill()
            Dim up As Boolean = False
            For i As Integer = 1 To 100
                Try
                    Using client As New Net.Sockets.TcpClient("127.0.0.1", _port)
                    End Using
                    Exit For
                Catch ex As Exception
                    Thread.Sleep(100)
                End Try
            Next
        End If
        Return "http://127.0.0.1:" & _port & "/"
    End Function

    ''' <summary>
    ''' The program's main window, started once on its own UI thread; the licence message it
    ''' shows at start is answered like any other.
    ''' </summary>
    Public Function Main() As alvono.MainForm
        If _main Is Nothing Then
            Dim shown As New ManualResetEvent(False)
            Dim ui As New Thread(
                Sub()
                    Dim answerer As New Windows.Forms.Timer With {.Interval = 100}
                    AddHandler answerer.Tick, AddressOf Answer
                    ' A fault on the UI thread is written out, as Mono's own dialog would stop the run.
                    AddHandler Application.ThreadException, Sub(sender, e) Console.WriteLine(e.Exception)
                    answerer.Start()
                    _main = alvono.AppShell.Forms.MainForm
                    AddHandler _main.Shown, Sub() shown.Set()
                    Application.Run(_main)
                End Sub)
            ui.SetApartmentState(ApartmentState.STA)
            ui.IsBackground = True
            ui.Start()
            shown.WaitOne(60000)
            ' Mono waits at unload for a thread still in its message loop, so the loop is ended first.
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                                _main.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
                                                                ui.Join(10000)
                                                            End Sub
        End If
        Return _main
    End Function

    ''' <summary>
    ''' Runs the action on the UI thread and waits for it.
    ''' </summary>
    Public Sub Ui(ByVal action As Action)
        Ui(Function()
               action()
               Return True
           End Function)
    End Sub

    ''' <summary>
    ''' Fails, naming the open windows, when the UI thread does not get to the call in two minutes.
    ''' </summary>
    Public Function Ui(Of T)(ByVal read As Func(Of T)) As T
        If Not Main().InvokeRequired Then Return read()
        Dim call_ As IAsyncResult = Main().BeginInvoke(read)
        If Not call_.AsyncWaitHandle.WaitOne(120000) Then
            Throw New TimeoutException("UI thread busy; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & " " & f.Text)))
        End If
        Return CType(Main().EndInvoke(call_), T)
    End Function

    ''' <summary>
    ''' Waits, reading on the UI thread, until the condition holds or the time is up.
    ''' </summary>
    Public Function WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < deadline
            If Ui(condition) Then Return True
            Thread.Sleep(100)
        End While
        Return Ui(condition)
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If open.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open)))
                End SyncLock
                open.Close()
            ElseIf open.Modal AndAlso DialogAction IsNot Nothing Then
                Dim action As Action(Of Form) = DialogAction
                DialogAction = Nothing
                action(open)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Whether a message box with the text was shown since the list was last cleared.
    ''' </summary>
    Public Function Shown(ByVal text As String) As Boolean
        SyncLock Messages
            Return Messages.Any(Function(m) m.Contains(text))
        End SyncLock
    End Function

End Module
