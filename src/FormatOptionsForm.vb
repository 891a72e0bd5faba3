''' <summary>
''' Edits the conversion settings of the chosen format, kept in the INI section that
''' downloadPanel.retrieveFormat reads them from.
''' </summary>
Public Class FormatOptionsForm
    Inherits Form

    ' The keys in retrieveFormat's order, and what each setting means (AppGlobals.SetPreset).
    Private ReadOnly _keys As Integer() = {2053701438, 2053701389, 2053701405, 2053701475, 2053701500, 2053701441, 2053701456, 2053701563, 2053701512}
    ''' <summary>
    ''' Each caption pairs by index with _keys and with the values array in OnShown; all three,
    ''' _boxes and the 0 To 8 loops assume nine settings, so adding one means growing each of them
    ''' together.
    ''' </summary>
    Private ReadOnly _captions As String() = {"Extension", "Audio codec", "Video bit rate", "Audio bit rate", "Sample rate", "Video codec", "Options", "Frame size", "Channels"}
    Private ReadOnly _boxes(8) As TextBox
    Private ReadOnly _layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
    Private WithEvents _saveButton As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Format options"
        ClientSize = New Size(360, 300)
        StartPosition = FormStartPosition.CenterParent
        ' Row i of the two-column layout holds caption i in column 0 and its box in column 1.
        For i As Integer = 0 To 8
            _boxes(i) = New TextBox With {.Dock = DockStyle.Fill}
            _layout.Controls.Add(New Label With {.Text = _captions(i), .AutoSize = True}, 0, i)
            _layout.Controls.Add(_boxes(i), 1, i)
        Next
        Controls.Add(_layout)
        Controls.Add(_saveButton)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' The values are read on each showing rather than once in New, so the boxes reflect the
        ' current AppGlobals; SampleRate and AudioChannels are turned into text with CStr.
        Dim values As String() = {AppGlobals.FormatExtension, AppGlobals.AudioCodec, AppGlobals.VideoBitRate, AppGlobals.AudioBitRate, CStr(AppGlobals.SampleRate), AppGlobals.VideoCodec, AppGlobals.ExtraOptions, AppGlobals.FrameSize, CStr(AppGlobals.AudioChannels)}
        For i As Integer = 0 To 8
            _boxes(i).Text = values(i)
        Next
    End Sub

    Private Sub OnSave(ByVal sender As Object, ByVal e As EventArgs) Handles _saveButton.Click
        For i As Integer = 0 To 8
            ' The section name is the chosen format joined with a StringTable suffix, so each
            ' format keeps its own settings; each box's text goes under the key at the same index
            ' in _keys.
            AppDataPaths.ReadIniObject(AppGlobals.ChosenFormat & StringTable.wl(2053696777), StringTable.wl(_keys(i)), _boxes(i).Text)
        Next
        ' retrieveFormat runs only after all nine values are handed over, so the panel reloads the
        ' edited settings before the form closes.
        NativeNetwork.ActivePanel.retrieveFormat()
        Close()
    End Sub

End Class
