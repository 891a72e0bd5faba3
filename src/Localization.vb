Imports System.IO
Imports System.Reflection

''' <summary>
''' Every text the program shows. The fields hold English; LoadLanguage replaces those named in a
''' language file of key=value lines.
''' </summary>
Module Localization

    ''' <summary>
    ''' Each public shared String field is a text key: LoadLanguage finds fields by reflection, so a
    ''' language file line must use the field's exact name, and renaming a field changes its key.
    ''' </summary>
    Public AuthorText As String = "Author"
    Public CancelledText As String = "Cancelled"
    Public ChangeGroupText As String = "Open in browser"
    Public CheckAllText As String = "Check all"
    Public ClearAllText As String = "Clear all"
    Public ConvertDoneText As String = "Done"
    Public ConvertFailedText As String = "Conversion failed"
    Public ConvertProgressText As String = "Converting"
    Public ConvertWaitingText As String = "Waiting for conversion"
    Public ConvertingText As String = "converting"
    Public DescriptionText As String = "Description"
    Public DownloadLimitInfo As String = "The unregistered version downloads at most five videos at a time. Please register."
    Public DownloadLimitMessage As String = "The unregistered version downloads at most five videos at a time. Please register."
    Public DownloadLimitText As String = "The unregistered version downloads at most five videos at a time. Please register."
    Public DownloadText As String = "Download"
    Public DownloadingText As String = "downloading"
    Public DownloadFailedText As String = "Download failed"
    Public FileNotFoundText As String = "File not found on the server"
    Public FileNotWrittenText As String = "File cannot be written"
    Public ServerNotReachedText As String = "Server not reached"
    Public DurationText As String = "Duration"
    Public EnterKeywordsText As String = "Please enter keywords to search for."
    Public ExcludedLinksText As String = "links need the registered version and were left out."
    Public ExportDialogTitle As String = "Export links"
    Public FileOpenError As String = "The file cannot be opened"
    Public FileWriteError As String = "The file cannot be written."
    Public GalleryViewText As String = "Gallery"
    Public HeaderText As String = "Sites"
    Public IntroText As String = "Search videos on several sites at once."
    Public ItemsText As String = "items"
    Public KeywordsCaptionText As String = "Keywords"
    Public LimitCaptionText As String = "Results"
    Public LinkErrorText As String = "No video was found at"
    Public ListViewText As String = "List"
    Public MenuBlankScreen As String = "Blank preview"
    Public MenuBrowse As String = "Open folder"
    Public MenuCancel As String = "Cancel"
    Public MenuDownload As String = "Link details"
    Public MenuExport As String = "Export links"
    Public MenuFormat As String = "Conversion log"
    Public MenuOpenGroup As String = "Open page in browser"
    Public MenuRemove As String = "Remove"
    Public MenuResolve As String = "Remove failed"
    Public MenuStart As String = "Start"
    Public OpenPageText As String = "Open page"
    Public OptionAll As String = "All"
    Public OptionNone As String = "None"
    Public OutputMissingText As String = "Conversion failed: no file was written"
    Public PasteUrlInfo As String = "Please paste the address of a video page first."
    Public PublishedText As String = "Published"
    Public RatingText As String = "Rating"
    Public RelevanceText As String = "Relevance"
    Public RemoveItemText As String = "Remove"
    Public ScriptErrorText As String = "The download script has errors:"
    Public SearchButtonText As String = "Search"
    Public SearchingText As String = "Searching..."
    Public SortCaptionText As String = "Sort by"
    Public TitleText As String = "Title"
    Public UnavailableExtension As String = "Video unavailable"
    Public UnavailableTitle As String = "Unavailable video"
    Public UncheckAllText As String = "Uncheck all"
    Public UrlAlreadyProcessedInfo As String = "This address is already in the list."
    Public VideoCountSuffix As String = "videos"
    Public VideosText As String = "videos"
    Public btnClearEventGrid As String = "Keep the preview running"
    Public comboTooltip_InternalError As String = "Keep the file as downloaded"
    Public comboTooltip_download_notEnoughSpace As String = "Keep intermediate files"
    Public downloadSource As String = "Status"
    Public downloadStatus As String = "Time left"
    Public downloadTree As String = "Downloads"
    Public downloadUrl As String = "Title"
    Public eventExceptions As String = "Format"
    Public events As String = "Options"
    Public fileNameSaveAs As String = "Progress"
    Public lblDeleteRawAviFile As String = "Save to"

    ''' <summary>
    ''' Holds each field's starting value by field name, taken on the first LoadLanguage call before
    ''' any file has changed the fields.
    ''' </summary>
    Private _english As Dictionary(Of String, String)

    ''' <summary>
    ''' The folder of language files, beside the program.
    ''' </summary>
    Public ReadOnly Property LanguageFolder As String
        Get
            ' The folder is found from the executing assembly's location, not the current
            ' directory, so it stays the same whatever folder the program is started from.
            Return Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "languages")
        End Get
    End Property

    ''' <summary>
    ''' Sets every text to English, then to the file's value for each key the file names. A
    ''' missing file leaves English.
    ''' </summary>
    Public Sub LoadLanguage(ByVal name As String)
        ' Only public shared fields are listed, so the private _english and the LanguageFolder
        ' property are never copied or reset.
        Dim fields As FieldInfo() = GetType(Localization).GetFields(BindingFlags.Public Or BindingFlags.Static)
        If _english Is Nothing Then
            _english = New Dictionary(Of String, String)
            For Each field As FieldInfo In fields
                _english(field.Name) = CStr(field.GetValue(Nothing))
            Next
        End If
        For Each field As FieldInfo In fields
            ' Resetting every field before reading the file means a text missing from the new file
            ' falls back to English rather than keeping the previous language's value.
            field.SetValue(Nothing, _english(field.Name))
        Next
        Dim file As String = Path.Combine(LanguageFolder, name)
        ' When the file is missing the fields stay English from the reset above, and no error is
        ' raised.
        If Not IO.File.Exists(file) Then Return
        For Each line As String In IO.File.ReadAllLines(file)
            ' Only the first = splits the line, so a value may contain = itself: "MenuCancel=A=B"
            ' sets MenuCancel to "A=B".
            Dim pos As Integer = line.IndexOf("="c)
            ' A pos of -1 (no =) or 0 (empty key) skips the line, which also skips blank lines.
            If pos <= 0 Then Continue For
            ' The key is trimmed but the lookup has no IgnoreCase flag, so it must match the field
            ' name's case; an unknown key gives Nothing and the line is ignored.
            Dim field As FieldInfo = GetType(Localization).GetField(line.Substring(0, pos).Trim(), BindingFlags.Public Or BindingFlags.Static)
            ' The value is kept untrimmed, leading and trailing spaces included; when a key
            ' appears twice the later line wins.
            If field IsNot Nothing Then field.SetValue(Nothing, line.Substring(pos + 1))
        Next
    End Sub

End Module
