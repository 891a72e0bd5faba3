''' <summary>
''' The work of one download row: the transfer, the conversion and the file they write. Its fields
''' are declared in globalModels.vb.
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
        MediaLink = link
        Me.Title = title
        Me.PageUrl = pageUrl
        Me.NeedsResolve = needsResolve
        RowId = "row" & Threading.Interlocked.Increment(_lastId).ToString()
        SetDestination(destination)
    End Sub

    ''' <summary>
    ''' Sets the file to write. While the transfer runs the file is moved there once it is done
    ''' (IsMovePending, with the new path in MovedPath).
    ''' </summary>
    Public Sub SetDestination(ByVal path As String)
        Destination = NativeNetwork.constrVideoLocation(path)
        If State = 1 Then
            MovedPath = Destination
            IsMovePending = True
        Else
            TransferPath = Destination
        End If
    End Sub

    Public Sub StartDownload()
        State = 1
        StartedAt = Date.Now
        myRtmpDownload = New rtmpDownload
        AddHandler myRtmpDownload.progressDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_progressDownload
        AddHandler myRtmpDownload.endDownload, AddressOf NativeNetwork.ActivePanel.myRtmpDownloader_endDownload
        myRtmpDownload.download(RowId, MediaLink, TransferPath)
    End Sub

    ''' <summary>
    ''' Queues a finished, failed or cancelled item to be downloaded again.
    ''' </summary>
    Public Sub Start()
        ReleaseResources()
        TransferPath = Destination
        IsMovePending = False
        IsStopped = False
        ConversionState = 0
        State = 0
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
        If State < 2 Then
            StopTransfer()
            State = 6
        End If
    End Sub

    ''' <summary>
    ''' Drops the part written by a cancelled transfer and points the item back at its own file.
    ''' </summary>
    Public Sub ResetDestinationPath()
        If State = 6 AndAlso IO.File.Exists(TransferPath) Then IO.File.Delete(TransferPath)
        TransferPath = Destination
        IsMovePending = False
    End Sub

    ''' <summary>
    ''' Converts the downloaded file to the chosen format. With no conversion chosen, or no format
    ''' applied yet, the file is done as it is.
    ''' </summary>
    Public Sub StartConversion()
        If AppGlobals.ChosenFormat = StringTable.GetString(2053699138) OrElse AppGlobals.FormatExtension = String.Empty Then
            ConversionState = 2
            Return
        End If
        Dim output As String = NativeNetwork.constrVideoLocation(IO.Path.ChangeExtension(TransferPath, AppGlobals.FormatExtension))
        myConverter = New ExternalDownloader
        HasConversion = True
        myConverter.Start(TransferPath, output, AppGlobals.ConversionArguments(), AddressOf OnConversionProgress, AddressOf OnConversionEnd, Nothing)
    End Sub

    Private Sub OnConversionProgress(ByVal progress As Integer, ByVal seconds As Integer, ByVal duration As Long, ByVal bytes As Long)
        ConvertedSeconds = seconds
        ConversionPercent = progress
        ConversionSecondsLeft = duration - seconds
    End Sub

    Private Sub OnConversionEnd()
        If myConverter.Succeeded AndAlso Not AppGlobals.KeepIntermediateFiles AndAlso IO.File.Exists(TransferPath) Then IO.File.Delete(TransferPath)
        ConversionState = 2
    End Sub

    Public Function GetSummary() As String
        Dim text As String = PageUrl & vbNewLine & MediaLink & vbNewLine & TransferPath & vbNewLine
        If myConverter IsNot Nothing Then text &= vbNewLine & myConverter.Log
        Return text
    End Function

End Class
