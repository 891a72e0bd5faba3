Imports System.Text

Public Class ExternalDownloader

#Region "Functions"

    Public BytesDone As Long
    Public BytesTotal As Long
    Public SpeedBytes As Long
    Public ElapsedTicks As Long

    Public FileName As String
    Public OutputPath As String
    Public Arguments As String
    Public WorkingDirectory As String

    Private myThread As Threading.Thread
    ''' <summary>
    ''' One Process object is created with each instance and reused for its run.
    ''' </summary>
    Private myProcess As Process = New Process()
    Public Succeeded As Boolean = False

    Private mintConversionProgress As Integer
    Public LogPath As String = StringTable.wl(2053688772)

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
    Public Delegate Sub ProgressHandler(ByVal progress As Integer, ByVal Seconds As Integer, ByVal duration As Long, ByVal bytes As Long)
    Public Delegate Sub StopHandler()
    Public Delegate Sub FinishHandler()

#End Region

End Class
