''' <summary>
''' Asks the search server for videos matching keywords on each chosen site, on a worker thread.
''' The server's address is the INI setting SEARCH/server.
''' </summary>
Public Class SearchService

    Public Event SearchBegin()
    Public Event ResultFound(ByVal url As String, ByVal title As String, ByVal description As String, ByVal thumbnailUrl As String, ByVal author As String, ByVal published As String, ByVal duration As String, ByVal site As String, ByVal videoId As String)
    Public Event PageStatusChanged(ByVal text As String)
    Public Event SearchEnd()

    ''' <summary>
    ''' Set to stop the running search after the result it is on.
    ''' </summary>
    Public CancelRequested As Boolean
    Private _isSearching As Boolean

    Public ReadOnly Property IsSearching As Boolean
        Get
            Return _isSearching
        End Get
    End Property

    ''' <summary>
    ''' sites holds the site names joined by the same separator StartSearch uses; sortIndex is 0
    ''' relevance, 1 published, 2 rating.
    ''' </summary>
    Public Sub Search(ByVal keywords As String, ByVal sortIndex As Integer, ByVal limit As Long, ByVal sites As String)
        _isSearching = True
        Dim worker As New Threading.Thread(Sub() RunSearch(keywords, sortIndex, limit, sites))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub RunSearch(ByVal keywords As String, ByVal sortIndex As Integer, ByVal limit As Long, ByVal sites As String)
        Try
            RaiseEvent SearchBegin()
            Dim server As String = AppDataPaths.ReadIniString("SEARCH", "server", "http://127.0.0.1:8765/")
            For Each site As String In Split(sites, StringTable.GetString(2053697595))
                If site = String.Empty Then Continue For
                RaiseEvent PageStatusChanged(site)
                Dim query As String = server.TrimEnd("/"c) & "/search?q=" & Uri.EscapeDataString(keywords) & "&sort=" & sortIndex & "&limit=" & limit & "&site=" & Uri.EscapeDataString(site)
                Dim answer As String
                Using client As New Net.WebClient()
                    client.Encoding = Text.Encoding.UTF8
                    answer = client.DownloadString(query)
                End Using
                For Each line As String In answer.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    If CancelRequested Then Return
                    Dim fields As String() = line.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)
                    If fields.Length >= 9 Then RaiseEvent ResultFound(fields(0), fields(1), fields(2), fields(3), fields(4), fields(5), fields(6), fields(7), fields(8))
                Next
            Next
        Catch ex As Exception
            RaiseEvent PageStatusChanged(ex.Message)
        Finally
            _isSearching = False
            RaiseEvent SearchEnd()
        End Try
    End Sub

End Class
