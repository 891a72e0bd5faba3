''' <summary>
''' The work of one download row: the transfer, the conversion and the file they write. The fields
''' in globalModels.vb keep their old names; NOTES in the README's folder say what each holds.
''' </summary>
Partial Public Class DownloadItem

    Private Shared _lastId As Integer

    Public ReadOnly Property Converter As ExternalDownloader
        Get
            Return myConverter
        End Get
    End Property

    ''' <summary>
    ''' link is the media link (empty while needsResolve), title the row's title, destination the
    ''' file to write and pageUrl the page the link comes from. Each item gets its own row id.
    ''' </summary>
    Public Sub Initialize(ByVal link As String, ByVal title As String, ByVal destination As String, ByVal pageUrl As String, ByVal needsResolve As Boolean)
        Name = link
        Referer = title
        Url = pageUrl
        IsRetrying = needsResolve
        Quality = "row" & Threading.Interlocked.Increment(_lastId).ToString()
        SetDestination(destination)
    End Sub

    ''' <summary>
    ''' Sets the file to write. While the transfer runs the file is moved there once it is done
    ''' (IsQueued, with the new path in ErrorMessage).
    ''' </summary>
    Public Sub SetDestination(ByVal path As String)
        Destination = NativeNetwork.constrVideoLocation(path)
        If Downloaded = 1 Then
            ErrorMessage = Destination
            IsQueued = True
        Else
            Cookie = Destination
        End If
    End Sub

    Public Sub StartDownload()
        Downloaded = 1
        StartedAt = Date.Now
        myRtmpDownload = New rtmpDownload
        AddHandler myRtmpDownload.progressDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_progressDownload
        AddHandler myRtmpDownload.endDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_endDownload
        myRtmpDownload.download(Quality, Name, Cookie)
    End Sub

    ''' <summary>
    ''' Queues a finished, failed or cancelled item to be downloaded again.
    ''' </summary>
    Public Sub Start()
        ReleaseResources()
        Cookie = Destination
        IsQueued = False
        IsPaused = False
        Priority = 0
        Downloaded = 0
    End Sub

    Public Sub StopTransfer()
        If myRtmpDownload IsNot Nothing Then myRtmpDownload.cancel()
    End Sub

    Public Sub CancelTransfer()
        If myConverter IsNot Nothing Then myConverter.Cancel()
    End Sub

    Public Sub StopDownload()
        StopTransfer()
        CancelTransfer()
    End Sub

    Public Sub ReleaseResources()
        If myRtmpDownload IsNot Nothing Then
            RemoveHandler myRtmpDownload.progressDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_progressDownload
            RemoveHandler myRtmpDownload.endDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_endDownload
        End If
        myRtmpDownload = Nothing
    End Sub

    ''' <summary>
    ''' Cancels an item that is waiting or downloading; the row then shows it cancelled.
    ''' </summary>
    Public Sub Unblock()
        If Downloaded < 2 Then
            StopTransfer()
            Downloaded = 6
        End If
    End Sub

    ''' <summary>
    ''' Drops the part written by a cancelled transfer and points the item back at its own file.
    ''' </summary>
    Public Sub ResetDestinationPath()
        If Downloaded = 6 AndAlso IO.File.Exists(Cookie) Then IO.File.Delete(Cookie)
        Cookie = Destination
        IsQueued = False
    End Sub

    ''' <summary>
    ''' Converts the downloaded file to the chosen format. With no conversion chosen, or no format
    ''' applied yet, the file is done as it is.
    ''' </summary>
    Public Sub StartConversion()
        If AppGlobals.SavePath = StringTable.GetString(2053699138) OrElse AppGlobals.ProxyAddress = String.Empty Then
            Priority = 2
            Return
        End If
        Dim output As String = NativeNetwork.constrVideoLocation(IO.Path.ChangeExtension(Cookie, AppGlobals.ProxyAddress))
        myConverter = New ExternalDownloader
        IsResumable = True
        myConverter.Start(Cookie, output, AppGlobals.ConversionArguments(), AddressOf OnConversionProgress, AddressOf OnConversionEnd, Nothing)
    End Sub

    Private Sub OnConversionProgress(ByVal progress As Integer, ByVal seconds As Integer, ByVal duration As Long, ByVal bytes As Long)
        Retries = seconds
        MaxRetries = progress
        BytesWritten = duration - seconds
    End Sub

    Private Sub OnConversionEnd()
        If myConverter.Succeeded AndAlso Not AppGlobals.IsDebugMode AndAlso IO.File.Exists(Cookie) Then IO.File.Delete(Cookie)
        Priority = 2
    End Sub

    Public Function GetSummary() As String
        Dim text As String = Url & vbNewLine & Name & vbNewLine & Cookie & vbNewLine
        If myConverter IsNot Nothing Then text &= vbNewLine & myConverter.Log
        Return text
    End Function

End Class
