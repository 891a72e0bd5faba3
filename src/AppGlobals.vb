Imports VideoShowerLib

Module AppGlobals

#Region "Global Declarations"

    'Define Forms
    '*************************************************
    Public DownloadPanel As alvono.downloadPanel
    Public _browserPanel As BrowserPanel
    Public _dashboard As DashboardControl
    Public IsLoading As Boolean
    Public CurrentVideo As video
    Public KeepPreview As Boolean = True

    ''' <summary>
    ''' VB Collection indexes start at 1, not 0.
    ''' </summary>
    Public PendingQueue As Collection
    ''' <summary>
    ''' ActiveQueue and the other queues, like PendingQueue, are declared without New and stay
    ''' Nothing until Initialize assigns them, so code must not use them before that call.
    ''' </summary>
    Public ActiveQueue As Collection
    Public CompletedQueue As Collection
    Public FailedQueue As Collection
    Public Playlists As Collection
    Public History As Collection

#End Region

    Public ChosenFormat As String = StringTable.wl(2053689338)

#Region "Global Collections"
    ''' <summary>
    ''' Created with the module and never replaced; Initialize only empties it, so references taken
    ''' to it earlier keep pointing at the live list.
    ''' </summary>
    Public DownloadList As New Collections.ArrayList

#End Region

    ''' <summary>
    ''' Start values only: every Apply*Preset passes a sample rate and a channel count, so these two
    ''' are overwritten as soon as any preset runs.
    ''' </summary>
    Public SampleRate As Long = 650
    Public AudioChannels As Long = 128

    ''' <summary>
    ''' These settings start empty, so ConversionArguments called before any preset returns just
    ''' "-vn -an", dropping both streams.
    ''' </summary>
    Public FormatExtension As String = String.Empty
    Public VideoCodec As String = String.Empty
    Public AudioCodec As String = String.Empty
    Public VideoBitRate As String = String.Empty
    Public AudioBitRate As String = String.Empty
    Public ExtraOptions As String = String.Empty
    Public FrameSize As String = String.Empty

    ''' <summary>
    ''' Read once from the string table when the module is first used.
    ''' </summary>
    Public Avi2OcxFolder As String = StringTable.wl(2053689328)
    Public FFmpegOutputFolder As String = StringTable.wl(2053689294)
    Public KeepIntermediateFiles As Boolean = False

    ''' <summary>
    ''' Set only by DescribeFormat; applying another preset afterwards does not refresh them, so
    ''' they describe the settings current at the last DescribeFormat call.
    ''' </summary>
    Private _formatDescription As String = String.Empty
    Private _audioDescription As String = String.Empty

    ''' <summary>
    ''' Assigns fresh, empty collections to every queue, Playlists and History, discarding earlier
    ''' items, and empties DownloadList in place; call it before touching the queues, and again to
    ''' reset them.
    ''' </summary>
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
    ''' Sets the conversion settings of one format. An empty VideoCodec or AudioCodec leaves out the
    ''' video or the audio, and an empty FrameSize keeps the size.
    ''' </summary>
    Private Sub SetPreset(ByVal extension As String, ByVal videoCodec As String, ByVal audioCodec As String, ByVal videoRate As String, ByVal audioRate As String, ByVal options As String, ByVal frameSize As String, ByVal sampleRate As Long, ByVal channels As Long)
        ' The qualifier is needed because Visual Basic names are case-insensitive: the parameters
        ' videoCodec, audioCodec, frameSize and sampleRate hide the module fields of the same
        ' name, and without AppGlobals. those assignments would set the parameters themselves.
        AppGlobals.FormatExtension = extension
        AppGlobals.VideoCodec = videoCodec
        AppGlobals.AudioCodec = audioCodec
        AppGlobals.VideoBitRate = videoRate
        AppGlobals.AudioBitRate = audioRate
        AppGlobals.ExtraOptions = options
        AppGlobals.FrameSize = frameSize
        AppGlobals.SampleRate = sampleRate
        AppGlobals.AudioChannels = channels
    End Sub

    Public Sub ApplyAviPreset()
        SetPreset("avi", "mpeg4", "libmp3lame", "1200k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyMpgPreset()
        SetPreset("mpg", "mpeg1video", "mp2", "1500k", "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyMp3Preset()
        SetPreset("mp3", String.Empty, "libmp3lame", String.Empty, "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyM4aPreset()
        SetPreset("m4a", String.Empty, "aac", String.Empty, "192k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyMp4Preset()
        ' The pixel-format option goes into ExtraOptions, which ConversionArguments appends after
        ' all codec and rate options, ending in "-ac 2 -pix_fmt yuv420p".
        SetPreset("mp4", "libx264", "aac", "1000k", "128k", "-pix_fmt yuv420p", String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyFlvPreset()
        SetPreset("flv", "flv", "libmp3lame", "800k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyMkvPreset()
        SetPreset("mkv", "libx264", "aac", "1500k", "160k", "-pix_fmt yuv420p", String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyWebmPreset()
        SetPreset("webm", "libvpx", "libvorbis", "1000k", "128k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyMovPreset()
        SetPreset("mov", "mpeg4", "aac", "1200k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyWmvPreset()
        SetPreset("wmv", "wmv2", "wmav2", "1000k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub Apply3gpPreset()
        ' The only preset with mono audio and, besides GIF, the only one with a fixed frame size;
        ' ConversionArguments gives "-c:v h263 -b:v 200k -s 176x144 -c:a aac -b:a 32k -ar 22050
        ' -ac 1".
        SetPreset("3gp", "h263", "aac", "200k", "32k", String.Empty, "176x144", 22050, 1)
    End Sub

    Public Sub ApplyOgvPreset()
        SetPreset("ogv", "libtheora", "libvorbis", "1000k", "128k", String.Empty, String.Empty, 44100, 2)
    End Sub

    Public Sub ApplyVobPreset()
        SetPreset("vob", "mpeg2video", "ac3", "4000k", "192k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyTsPreset()
        SetPreset("ts", "mpeg2video", "mp2", "3000k", "192k", String.Empty, String.Empty, 48000, 2)
    End Sub

    Public Sub ApplyGifPreset()
        ' No audio codec, so ConversionArguments emits -an and the zero sample rate and channel
        ' count never reach ffmpeg; the result is "-c:v gif -s 320x240 -an".
        SetPreset("gif", "gif", String.Empty, String.Empty, String.Empty, String.Empty, "320x240", 0, 0)
    End Sub

    Public Sub ApplySwfPreset()
        SetPreset("swf", "flv", "libmp3lame", "600k", "96k", String.Empty, String.Empty, 22050, 2)
    End Sub

    Public Sub ApplyAsfPreset()
        SetPreset("asf", "wmv1", "wmav1", "800k", "96k", String.Empty, String.Empty, 44100, 2)
    End Sub

    ''' <summary>
    ''' Writes the description of the format whose preset was applied last: its video and audio
    ''' settings, read back by GetFormatDescription, or only the audio ones by GetAudioDescription.
    ''' </summary>
    Public Sub DescribeFormat(ByVal formatName As String)
        ' Builds both texts from the module settings, so call it after the preset it should
        ' describe; after ApplyMp4Preset the audio text is "MP4: aac 128k, 44100 Hz" and the
        ' format text "MP4: libx264 1000k, aac 128k".
        _audioDescription = FormatExtension.ToUpper() & ": " & AudioCodec & " " & AudioBitRate & ", " & SampleRate & " Hz"
        _formatDescription = FormatExtension.ToUpper() & ": " & VideoCodec & " " & VideoBitRate
        ' Frame size and audio are added only when set: after Apply3gpPreset the text becomes
        ' "3GP: h263 200k 176x144, aac 32k".
        If FrameSize <> String.Empty Then _formatDescription &= " " & FrameSize
        If AudioCodec <> String.Empty Then _formatDescription &= ", " & AudioCodec & " " & AudioBitRate
    End Sub

    ''' <summary>
    ''' Returns an empty string until DescribeFormat has run.
    ''' </summary>
    Public Function GetFormatDescription() As String
        Return _formatDescription
    End Function

    Public Function GetAudioDescription() As String
        Return _audioDescription
    End Function

    ''' <summary>
    ''' The ffmpeg options that turn any input into the chosen format's settings.
    ''' </summary>
    Public Function ConversionArguments() As String
        ' Each option is added with a leading space and the whole string is trimmed once at the
        ' end; after ApplyMp3Preset the empty VideoCodec gives -vn, no video rate or size follows,
        ' so the result is "-vn -c:a libmp3lame -b:a 192k -ar 44100 -ac 2".
        Dim args As String = String.Empty
        If VideoCodec = String.Empty Then args &= " -vn" Else args &= " -c:v " & VideoCodec
        If VideoBitRate <> String.Empty Then args &= " -b:v " & VideoBitRate
        If FrameSize <> String.Empty Then args &= " -s " & FrameSize
        ' An audio codec always brings the bit rate, sample rate and channel count with it;
        ' without one, -an alone drops the audio.
        If AudioCodec = String.Empty Then
            args &= " -an"
        Else
            args &= " -c:a " & AudioCodec & " -b:a " & AudioBitRate & " -ar " & SampleRate & " -ac " & AudioChannels
        End If
        If ExtraOptions <> String.Empty Then args &= " " & ExtraOptions
        Return args.Trim()
    End Function

End Module
