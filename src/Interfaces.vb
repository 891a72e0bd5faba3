Namespace Global.Interfaces

    ''' <summary>
    ''' What a per-domain download script may call back into: the download panel.
    ''' </summary>
    Public Interface IHost
        ReadOnly Property myDownloader As videoDownloaderLib.DownloadLink
        ReadOnly Property myDownloaderAsync As videoDownloaderLib.DownloadLink
        Sub setMainLanguage()
        Sub ShowMessage(ByVal Message As String)
        Function HTMLdecoder(ByVal myString As String) As String
        Function replaceWrongCharacters(ByVal filename As String) As String
        Function HTMLtoString(ByRef VideoSource As String) As String
        Function strExtractString(ByRef MainString As String, ByRef StringBefore As String, ByRef StringAfter As String, Optional ByRef StringLoop As Short = 1, Optional ByRef CapsSensetive As Boolean = True) As String
        Function GetWebDataSource(ByVal URL As String) As String
    End Interface

    ''' <summary>
    ''' A per-domain download script: it turns a page URL into its download link and title.
    ''' </summary>
    Public Interface IScript
        Sub Initialize(ByVal host As IHost)
        Sub getDownloadLink(ByVal url As String, ByRef link As String, ByRef title As String)
    End Interface

End Namespace
