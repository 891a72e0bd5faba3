Imports System.Text

''' <summary>
''' Runs one ffmpeg conversion per instance on a background thread, reading ffmpeg's error stream
''' for progress and reporting through the delegates passed to Start.
''' </summary>
Public Class ExternalDownloader

#Region "Functions"

    Public BytesDone As Long
    Public BytesTotal As Long
    Public SpeedBytes As Long
    Public ElapsedTicks As Long

    Public InputPath As String
    Public OutputPath As String
    Public Arguments As String
    Public WorkingDirectory As String

    Private myThread As Threading.Thread
    ''' <summary>
    ''' One Process object is created with each instance and reused for its run.
    ''' </summary>
    Private myProcess As Process = New Process()
    ''' <summary>
    ''' Stays False until Convert ends; it becomes True only when ffmpeg exited with code 0.
    ''' </summary>
    Public Succeeded As Boolean = False

    Private myConversionProgress As Integer
    Public LogPath As String = StringTable.wl(2053688772)

    ''' <summary>
    ''' Stored by Start; the progress and finish handlers are invoked on the worker thread, so
    ''' handlers that touch the UI must marshal back themselves.
    ''' </summary>
    Private myDel_Stop As StopHandler
    Private myDel_Progress As ProgressHandler
    Private myDel_Finish As FinishHandler

#Region "Windows File Manipulations"
    ''' <summary>
    ''' Auto picks the Unicode entry point, unlike the ANSI aliases in NativeNetwork.
    ''' </summary>
    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" (ByVal lpszLongPath As String, ByVal _
    lpszShortPath As StringBuilder, ByVal cchBuffer As Integer) As Integer

    Private Declare Auto Function GetLongPathName Lib "kernel32.dll" (ByVal lpszShortPath As String, ByVal _
    lpszLongPath As StringBuilder, ByVal cchBuffer As Integer) As Integer
#End Region

    ''' <summary>
    ''' Byte counts are Long so progress over 2 GB does not overflow.
    ''' </summary>
    Public Delegate Sub ProgressHandler(ByVal progress As Integer, ByVal seconds As Integer, ByVal duration As Long, ByVal bytes As Long)
    Public Delegate Sub StopHandler()
    Public Delegate Sub FinishHandler()

#End Region

    ''' <summary>
    ''' What ffmpeg wrote while converting.
    ''' </summary>
    Public Log As String = String.Empty

    ''' <summary>
    ''' Converts input into output with ffmpeg on a worker thread, reporting progress from ffmpeg's
    ''' own lines and calling finish when it ends; Succeeded tells how.
    ''' </summary>
    Public Sub Start(ByVal input As String, ByVal output As String, ByVal options As String, ByVal progress As ProgressHandler, ByVal finish As FinishHandler, ByVal stopped As StopHandler)
        InputPath = input
        OutputPath = output
        ' The paths are quoted so spaces survive, -y lets ffmpeg overwrite an existing output, and
        ' the options sit between input and output so they apply to the output, e.g. -y -i "a.flv"
        ' -vn ... "a.mp3".
        Arguments = "-y -i """ & input & """ " & options & " """ & output & """"
        myDel_Progress = progress
        myDel_Finish = finish
        myDel_Stop = stopped
        myThread = New Threading.Thread(AddressOf Convert)
        ' A background thread does not keep the application alive if it exits during a conversion.
        myThread.IsBackground = True
        myThread.Start()
    End Sub

    ''' <summary>
    ''' Kills ffmpeg, ignoring the exception thrown when the process never started, then calls the
    ''' stop handler on the caller's thread; Convert's read loop then reaches end of stream and the
    ''' finish handler still runs.
    ''' </summary>
    Public Sub Cancel()
        Try
            If Not myProcess.HasExited Then myProcess.Kill()
        Catch ex As Exception
        End Try
        If myDel_Stop IsNot Nothing Then myDel_Stop()
    End Sub

    Private Sub Convert()
        Dim started As Date = Date.Now
        Try
            myProcess.StartInfo = New ProcessStartInfo("ffmpeg", Arguments)
            myProcess.StartInfo.UseShellExecute = False
            ' Only stderr is redirected because ffmpeg writes its stream info and status lines
            ' there; redirection requires UseShellExecute to be False.
            myProcess.StartInfo.RedirectStandardError = True
            myProcess.StartInfo.CreateNoWindow = True
            If WorkingDirectory <> String.Empty Then myProcess.StartInfo.WorkingDirectory = WorkingDirectory
            myProcess.Start()
            Dim duration As Double = 0
            Dim line As New StringBuilder
            ' Reads one character at a time and splits on both CR and LF, since ffmpeg rewrites
            ' its status line with CR; a CR LF pair adds an empty line to Log.
            Dim c As Integer = myProcess.StandardError.Read()
            While c >= 0
                If c = 13 OrElse c = 10 Then
                    Dim text As String = line.ToString()
                    Log &= text & vbNewLine
                    line.Clear()
                    ' Duration comes from the input header before any time= line; while it is 0 or
                    ' unreadable, no progress is reported.
                    If text.Contains("Duration: ") Then duration = ReadTime(text, "Duration: ")
                    If text.Contains("time=") AndAlso duration > 0 Then
                        Dim seconds As Double = ReadTime(text, "time=")
                        ' Example: a duration of 200 s and time=00:00:50.00 give 50 * 100 / 200 =
                        ' 25; Math.Min caps the value at 100.
                        myConversionProgress = CInt(Math.Min(100, seconds * 100 / duration))
                        ElapsedTicks = (Date.Now - started).Ticks
                        ' BytesDone is the output file's current size on disk, not a count of
                        ' bytes read.
                        If IO.File.Exists(OutputPath) Then BytesDone = New IO.FileInfo(OutputPath).Length
                        If myDel_Progress IsNot Nothing Then myDel_Progress(myConversionProgress, CInt(seconds), CLng(duration), BytesDone)
                    End If
                Else
                    line.Append(ChrW(c))
                End If
                c = myProcess.StandardError.Read()
            End While
            myProcess.WaitForExit()
            Succeeded = myProcess.ExitCode = 0
        Catch ex As Exception
            Log &= ex.Message & vbNewLine
            Succeeded = False
        End Try
        ' A failed run leaves no partial output file behind.
        If Not Succeeded AndAlso IO.File.Exists(OutputPath) Then IO.File.Delete(OutputPath)
        ' Called on every path, success or not, so callers learn the result from Succeeded.
        If myDel_Finish IsNot Nothing Then myDel_Finish()
    End Sub

    ''' <summary>
    ''' The seconds of the hh:mm:ss.xx time that follows the label in an ffmpeg line.
    ''' </summary>
    Private Shared Function ReadTime(ByVal text As String, ByVal label As String) As Double
        ' Takes the text after the label up to the first space or comma: "Duration: 00:03:20.50,
        ' start: 0" gives "00:03:20.50", which parses to 200.5 seconds; text that does not parse,
        ' such as N/A, gives 0.
        Dim value As String = text.Substring(text.IndexOf(label) + label.Length).Split(" "c, ","c)(0)
        Dim span As TimeSpan
        If TimeSpan.TryParse(value, Globalization.CultureInfo.InvariantCulture, span) Then Return span.TotalSeconds
        Return 0
    End Function

End Class
