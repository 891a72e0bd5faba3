Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Downloads one link into a file on a worker thread, raising progress while it runs and one end
''' event with its status: 0 done, 1 server not reached, 2 not found, 3 file not written, 4
''' cancelled (NativeNetwork.GetErrorMessage gives their texts).
''' </summary>
Public Class rtmpDownload

    Public Event progressDownload(ByVal uid As String, ByVal urlSource As String, ByVal res As String, ByVal total As Double, ByVal done As Double, ByVal percent As Integer, ByVal kbps As Double, ByVal elapsedTime As Integer, ByVal remainingTime As Integer)
    Public Event endDownload(ByVal uid As String, ByVal url As String, ByVal status As Integer)

    Private _cancelled As Boolean

    Public Sub download(ByVal uid As String, ByVal url As String, ByVal file As String)
        ' Each call starts its own background thread, so the process can exit while the thread is
        ' still running, and both events are raised on that worker thread.
        Dim worker As New Thread(Sub() Transfer(uid, url, file))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub cancel()
        ' The flag is read only between buffer reads, so a blocked GetResponse or Read finishes
        ' before the loop stops and status 4 is set.
        _cancelled = True
    End Sub

    Private Sub Transfer(ByVal uid As String, ByVal url As String, ByVal file As String)
        Dim status As Integer = 0
        Try
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            If NativeNetwork.ProxyEnabled Then
                request.Proxy = New WebProxy(NativeNetwork.ProxyHost)
                ' Appending ":" makes sure user(1) exists: "name" splits into {"name", ""} and
                ' "name:pw" into {"name", "pw", ""}.
                Dim user() As String = (NativeNetwork.ProxyUserName & ":").Split(":"c)
                request.Proxy.Credentials = New NetworkCredential(user(0), user(1))
            End If
            Using response As WebResponse = request.GetResponse(), input As Stream = response.GetResponseStream(), output As New FileStream(file, FileMode.Create)
                ' ContentLength is -1 when the server sends no length, and Report then gives a
                ' percent and a remaining time of 0.
                Dim total As Long = response.ContentLength
                Dim done As Long = 0
                Dim buffer(65535) As Byte
                Dim started As Date = Date.Now
                ' Starting at MinValue makes the first chunk report at once, and later reports
                ' come at most every 250 ms.
                Dim lastReport As Date = Date.MinValue
                Dim count As Integer = input.Read(buffer, 0, buffer.Length)
                While count > 0 AndAlso Not _cancelled
                    output.Write(buffer, 0, count)
                    done += count
                    If (Date.Now - lastReport).TotalMilliseconds >= 250 Then
                        lastReport = Date.Now
                        Report(uid, url, total, done, started)
                    End If
                    count = input.Read(buffer, 0, buffer.Length)
                End While
                ' The closing Report sends the full byte count even when the last chunk fell
                ' inside the 250 ms gap.
                If _cancelled Then status = 4 Else Report(uid, url, total, done, started)
            End Using
        Catch ex As WebException When ex.Status = WebExceptionStatus.ProtocolError
            ' A ProtocolError means the server answered with an error status, for example 404;
            ' other web failures, such as no connection, fall through to status 1.
            status = 2
        Catch ex As IOException
            status = 3
        Catch ex As UnauthorizedAccessException
            status = 3
        Catch ex As Exception
            status = 1
        End Try
        ' Partial files from failed or cancelled downloads are removed before endDownload is
        ' raised.
        If status <> 0 AndAlso IO.File.Exists(file) Then IO.File.Delete(file)
        RaiseEvent endDownload(uid, url, status)
    End Sub

    Private Sub Report(ByVal uid As String, ByVal url As String, ByVal total As Long, ByVal done As Long, ByVal started As Date)
        ' The 0.001 floor keeps the rate from dividing by zero.
        Dim seconds As Double = Math.Max((Date.Now - started).TotalSeconds, 0.001)
        Dim rate As Double = done / seconds
        ' Integer division truncates the percent, for example done 512 of total 2048 gives 51200 \
        ' 2048 = 25.
        Dim percent As Integer = If(total > 0, CInt(done * 100 \ total), 0)
        ' For example, 1536 bytes left at 256 bytes per second gives 6 seconds.
        Dim remaining As Integer = If(total > 0 AndAlso rate > 0, CInt((total - done) / rate), 0)
        RaiseEvent progressDownload(uid, url, String.Empty, total, done, percent, rate / 1024, CInt(seconds), remaining)
    End Sub

End Class
