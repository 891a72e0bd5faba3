''' <summary>
''' Plain data holders for downloads. DownloadItem carries one download's link, paths, progress
''' counters, state flags and conversion figures, plus a converter and an rtmpDownload bound
''' WithEvents. DownloadCallbacks keeps one handler per kind of notice and a last message.
''' </summary>
Public Class DownloadItem
    Public MediaLink As String
    Public PageUrl As String
    Public Title As String
    Public TransferPath As String
    Public Size As Long
    Public State As Long = 0
    Public IsStopped As Boolean = False
    Public StatusText As String
    Public RowId As String
    Public Speed As Long
    Public ElapsedSeconds As Long
    Public BytesDone As Long
    Public Destination As String
    Public Percent As Long
    Public StartedAt As Date
    Public RemoveRequested As Boolean = False
    Public IsRemoved As Boolean = False
    Public IsRowPending As Boolean = True
    Public IsMovePending As Boolean = False
    Public MovedPath As String = String.Empty
    Public ConversionState As Integer = 0
    ''' <summary>
    ''' The default save folder is taken from the string table when each item is created.
    ''' </summary>
    Public SaveFolder As String = StringTable.wl(2053689218)
    Public AutoStart As Boolean = True
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive events from the converter and RTMP
    ''' download assigned here.
    ''' </summary>
    Friend WithEvents myConverter As ExternalDownloader
    Friend WithEvents myRtmpDownload As rtmpDownload
    Public ConvertedSeconds As Integer
    Public ConversionPercent As Integer
    Public BytesRead As Long
    Public ConversionSecondsLeft As Long
    Public HasConversion As Boolean
    Private strTitle As String
    Private blnHaveTitle As Boolean = False
    Public NeedsResolve As Boolean = False
    Public IsResolving As Boolean = False

    Private Delegate Sub StatusHandler(ByVal input_file As String, ByVal output_file As String)
End Class

Public Class DownloadCallbacks
    ''' <summary>
    ''' Each field holds a handler of the matching delegate type declared below, for size, bytes
    ''' read, completion or an error.
    ''' </summary>
    Private myDel_Size As SizeHandler
    Private myDel_Bytes As BytesHandler
    Private myDel_Complete As CompleteHandler
    Private myDel_Error As ErrorHandler

    Private strLastMessage As String = String.Empty
    Private blnStarted As Boolean = False

    Public Delegate Sub SizeHandler(ByVal size As Long)
    Public Delegate Sub CompleteHandler()
    Public Delegate Sub ErrorHandler(ByVal ex As Exception)
    Public Delegate Sub BytesHandler(ByVal bytes As Long)
End Class
