Imports System.Runtime.InteropServices
Imports System.Text

Module NativeNetwork

    Public DownloadFolder As String
    Public DownloadItems As DownloadItem()
    Public MultiLinkUrls As String()
    Public FailedLinks As String()
    Public ActivePanel As alvono.downloadPanel

    ''' <summary>
    ''' The A aliases pass strings in the ANSI code page, so characters outside it are replaced.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Returns 0 on failure; a non-zero handle must be released with InternetCloseHandle.
    ''' </summary>
    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer

    Private Declare Function InternetOpenUrl Lib "wininet.dll" Alias "InternetOpenUrlA" (ByVal hInternetSession As Integer, ByVal sURL As String, ByVal sHeaders As String, ByVal lHeadersLength As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer

    Private Declare Function InternetReadFile Lib "wininet.dll" (ByVal hFile As Integer, ByVal sBuffer As String, ByVal lNumBytesToRead As Integer, ByRef lNumberOfBytesRead As Integer) As Short

    Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Integer) As Short

    ''' <summary>
    ''' Returns an HRESULT; 0 means the file was written.
    ''' </summary>
    Private Declare Function URLDownloadToFile Lib "urlmon" Alias "URLDownloadToFileA" (ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer

    Private Declare Function URLDownloadToCacheFile Lib "urlmon.dll" Alias "URLDownloadToCacheFileA" (ByVal lpUnkcaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal cchFileName As Integer, ByVal dwReserved As Integer, ByVal IBindStatusCallback As Integer) As Integer

    Private Declare Function InternetSetOption Lib "wininet.dll" Alias "InternetSetOptionA" (ByVal hInternet As Integer, ByVal dwOption As Integer, ByRef lpBuffer As IntPtr, ByVal dwBufferLength As Integer) As Integer

    ''' <summary>
    ''' Returns the length written, 0 on failure, or the required size if the buffer is too small.
    ''' SetLastError lets Marshal.GetLastWin32Error read the cause.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Function GetShortPathName(ByVal lpszLongPath As String, ByVal lpszShortPath As StringBuilder, ByVal cchBuffer As Integer) As Integer
    End Function

    ''' <summary>
    ''' Counts items, not bytes.
    ''' </summary>
    Public MaxQueueSize As Long = 250
    ''' <summary>
    ''' 15 seconds between retry attempts.
    ''' </summary>
    Public RetryDelaySeconds As Long = 15
    Public TotalSpeedLimit As Long = 0
    Public ThreadCount As Integer = 2
    Public ParallelConversions As Integer = 1
    Public SlideDetails As Boolean = True
    Public ProxyHost As String = String.Empty
    Public ProxyUserName As String = String.Empty
    Public ProxyEnabled As Boolean = False
    Public IsUpdating As Boolean = False

    ''' <summary>
    ''' Makes sure the item array exists before an item is added to it.
    ''' </summary>
    Public Sub PrepareItems()
        If DownloadItems Is Nothing Then ReDim DownloadItems(0)
    End Sub

    ''' <summary>
    ''' Reads the download folder, ending in a separator, from the settings.
    ''' </summary>
    Public Sub LoadState()
        DownloadFolder = AppDataPaths.ReadIniString(StringTable.GetString(2053699093), StringTable.GetString(2053699168), String.Empty)
        If DownloadFolder = String.Empty Then DownloadFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If Not DownloadFolder.EndsWith(IO.Path.DirectorySeparatorChar) Then DownloadFolder &= IO.Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' A title made fit for a file name: each character a file name cannot hold becomes the
    ''' replacement.
    ''' </summary>
    Public Function FormatTitle(ByVal title As String, Optional ByVal replacement As String = "_") As String
        If title Is Nothing Then Return String.Empty
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            title = title.Replace(c, replacement)
        Next
        Return title
    End Function

    ''' <summary>
    ''' A file name from a title: the extension is dropped when the title ends in it, and the
    ''' characters a file name cannot hold become "_".
    ''' </summary>
    Public Function SanitizeFileName(ByVal title As String, ByVal extension As String) As String
        If title Is Nothing Then Return String.Empty
        If extension <> String.Empty AndAlso title.EndsWith(extension, StringComparison.OrdinalIgnoreCase) Then title = title.Substring(0, title.Length - extension.Length)
        Return FormatTitle(title)
    End Function

    ''' <summary>
    ''' The path itself when no file is there yet, else the first free "name (n).ext".
    ''' </summary>
    Public Function constrVideoLocation(ByVal path As String) As String
        Dim candidate As String = path
        Dim n As Integer = 1
        While IO.File.Exists(candidate)
            candidate = IO.Path.Combine(IO.Path.GetDirectoryName(path), IO.Path.GetFileNameWithoutExtension(path) & " (" & n & ")" & IO.Path.GetExtension(path))
            n += 1
        End While
        Return candidate
    End Function

    ''' <summary>
    ''' The text of a web page, or an empty string when it cannot be had.
    ''' </summary>
    Public Function GetWebData(ByVal url As String) As String
        Try
            Using client As New Net.WebClient()
                client.Encoding = Text.Encoding.UTF8
                Return client.DownloadString(url)
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Visits the page that lets a site skip its captcha, so the cookies it sets are held.
    ''' </summary>
    Public Sub SetSkipCaptcha(ByVal url As String)
        GetWebData(url)
    End Sub

    Public Function DecodeHtml(ByVal text As String) As String
        Return Net.WebUtility.HtmlDecode(text)
    End Function

    ''' <summary>
    ''' Text with its runs of white space made single spaces.
    ''' </summary>
    Public Function CleanText(ByVal text As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(If(text, String.Empty), "\s+", " ").Trim()
    End Function

    Public Function processUTF8_slashes(ByVal text As String) As String
        Return StringHelpers.ApplyReplacementTable(text)
    End Function

    Public Function processUTF8_others(ByVal text As String) As String
        Try
            Return Uri.UnescapeDataString(text)
        Catch ex As Exception
            Return text
        End Try
    End Function

    ''' <summary>
    ''' The text shown for a download that ended with the given status of rtmpDownload.
    ''' </summary>
    Public Function GetErrorMessage(ByVal status As Integer) As String
        Select Case status
            Case 1
                Return Localization.ServerNotReachedText
            Case 2
                Return Localization.FileNotFoundText
            Case 3
                Return Localization.FileNotWrittenText
            Case 4
                Return Localization.CancelledText
            Case Else
                Return Localization.DownloadFailedText
        End Select
    End Function

    Public Function FormatDuration(ByVal seconds As Integer) As String
        If seconds < 0 Then seconds = 0
        Return TimeSpan.FromSeconds(seconds).ToString("hh\:mm\:ss")
    End Function

    Public Function FormatRemaining(ByVal seconds As Long) As String
        Return FormatDuration(CInt(Math.Min(seconds, Integer.MaxValue)))
    End Function

End Module
