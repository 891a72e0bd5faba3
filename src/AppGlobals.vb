Imports VideoShowerLib

Module AppGlobals

#Region "Global Delclarations"

    'Define Forms
    '*************************************************
    Public DownloadPanel As alvono.downloadPanel
    Public _browserPanel As BrowserPanel
    Public _mainWindow As DashboardControl
    Public IsLoading As Boolean
    Public CurrentVideo As video
    Public AutoResume As Boolean = True

    ''' <summary>
    ''' VB Collection indexes start at 1, not 0.
    ''' </summary>
    Public PendingQueue As Collection
    Public ActiveQueue As Collection
    Public CompletedQueue As Collection
    Public FailedQueue As Collection
    Public Playlists As Collection
    Public History As Collection

#End Region

    Public SavePath As String = StringTable.wl(2053689338)

#Region "Global Collections"
    Public DownloadList As New Collections.ArrayList

#End Region

    ''' <summary>
    ''' 650 MB is 681,574,400 bytes.
    ''' </summary>
    Public MaxFileSizeMb As Long = 650
    ''' <summary>
    ''' 128 KB is 131,072 bytes.
    ''' </summary>
    Public MinChunkKb As Long = 128

    Public ProxyAddress As String = String.Empty
    Public ProxyUser As String = String.Empty
    Public ProxyAuthToken As String = String.Empty
    Public UserAgent As String = String.Empty
    Public CookieData As String = String.Empty
    Public DefaultReferer As String = String.Empty
    Public ProxyPort As String = String.Empty

    ''' <summary>
    ''' Read once from the string table when the module is first used.
    ''' </summary>
    Public ApiBaseUrl As String = StringTable.wl(2053689328)
    Public ApiKeyName As String = StringTable.wl(2053689294)
    Public IsDebugMode As Boolean = False

    Private _cleanLog As String = String.Empty
    Private _encoderLog As String = String.Empty

    Public Sub Initialize()
        PendingQueue = New Collection
        ActiveQueue = New Collection
        CompletedQueue = New Collection
        FailedQueue = New Collection
        Playlists = New Collection
        History = New Collection
        DownloadList.Clear()
    End Sub

    ''' <summary>
    ''' Sets the conversion settings of one format. The nine fields keep their old names: ProxyAddress
    ''' the file extension, ProxyUser the video codec (empty for no video), ProxyAuthToken the audio
    ''' codec (empty for no audio), UserAgent and CookieData the video and audio bit rates,
    ''' DefaultReferer further ffmpeg options, ProxyPort the frame size (empty keeps it),
    ''' MaxFileSizeMb the audio sample rate and MinChunkKb the audio channels.
    ''' </summary>
    Private Sub SetPreset(ByVal extension As String, ByVal videoCodec As String, ByVal audioCodec As String, ByVal videoRate As String, ByVal audioRate As String, ByVal options As String, ByVal frameSize As String, ByVal sampleRate As Long, ByVal channels As Long)
        ProxyAddress = extension
        ProxyUser = videoCodec
        ProxyAuthToken = audioCodec
        UserAgent = videoRate
        CookieData = audioRate
        DefaultReferer = options
        ProxyPort = frameSize
        MaxFileSizeMb = sampleRate
        MinChunkKb = channels
    End Sub

    Public Sub ApplyFormatPreset1()
        SetPreset("avi", "mpeg4", "libmp3lame", "1200k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset2()
        SetPreset("mpg", "mpeg1video", "mp2", "1500k", "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset3()
        SetPreset("mp3", String.Empty, "libmp3lame", String.Empty, "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset4()
        SetPreset("m4a", String.Empty, "aac", String.Empty, "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset5()
        SetPreset("mp4", "libx264", "aac", "1000k", "128k", "-pix_fmt yuv420p", String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset6()
        SetPreset("flv", "flv", "libmp3lame", "800k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset7()
        SetPreset("mkv", "libx264", "aac", "1500k", "160k", "-pix_fmt yuv420p", String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyFormatPreset8()
        SetPreset("webm", "libvpx", "libvorbis", "1000k", "128k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyFormatPreset9()
        SetPreset("mov", "mpeg4", "aac", "1200k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset10()
        SetPreset("wmv", "wmv2", "wmav2", "1000k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset11()
        SetPreset("3gp", "h263", "aac", "200k", "32k", String.Empty, "176x144", 22050, 1)
    End Sub

    Public Sub ApplyFormatPreset12()
        SetPreset("ogv", "libtheora", "libvorbis", "1000k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFormatPreset13()
        SetPreset("vob", "mpeg2video", "ac3", "4000k", "192k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyFormatPreset14()
        SetPreset("ts", "mpeg2video", "mp2", "3000k", "192k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyFormatPreset15()
        SetPreset("gif", "gif", String.Empty, String.Empty, String.Empty, String.Empty, "320x240", 0, 0)
    End Sub

    Public Sub ApplyFormatPreset16()
        SetPreset("swf", "flv", "libmp3lame", "600k", "96k", String.Empty, String.Empty, 22050, 2)
    End Sub

    Public Sub ApplyFormatPreset17()
        SetPreset("asf", "wmv1", "wmav1", "800k", "96k", String.Empty, String.Empty, 44100, 2)
    End Sub

    ''' <summary>
    ''' Writes the description of the format whose preset was applied last: its video and audio
    ''' settings, read back by getCleanLog, or only the audio ones by getCleanEncoderLog.
    ''' </summary>
    Public Sub writeCleanLog(ByVal formatName As String)
        _encoderLog = ProxyAddress.ToUpper() & ": " & ProxyAuthToken & " " & CookieData & ", " & MaxFileSizeMb & " Hz"
        _cleanLog = ProxyAddress.ToUpper() & ": " & ProxyUser & " " & UserAgent
        If ProxyPort <> String.Empty Then _cleanLog &= " " & ProxyPort
        If ProxyAuthToken <> String.Empty Then _cleanLog &= ", " & ProxyAuthToken & " " & CookieData
    End Sub

    Public Function getCleanLog() As String
        Return _cleanLog
    End Function

    Public Function getCleanEncoderLog() As String
        Return _encoderLog
    End Function

    ''' <summary>
    ''' The ffmpeg options that turn any input into the chosen format's settings.
    ''' </summary>
    Public Function ConversionArguments() As String
        Dim args As String = String.Empty
        If ProxyUser = String.Empty Then args &= " -vn" Else args &= " -c:v " & ProxyUser
        If UserAgent <> String.Empty Then args &= " -b:v " & UserAgent
        If ProxyPort <> String.Empty Then args &= " -s " & ProxyPort
        If ProxyAuthToken = String.Empty Then
            args &= " -an"
        Else
            args &= " -c:a " & ProxyAuthToken & " -b:a " & CookieData & " -ar " & MaxFileSizeMb & " -ac " & MinChunkKb
        End If
        If DefaultReferer <> String.Empty Then args &= " " & DefaultReferer
        Return args.Trim()
    End Function

End Module
