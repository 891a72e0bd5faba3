Imports System.Runtime.InteropServices
Imports System.Text

Module NativeNetwork

    Public LastUrl As String
    Public DownloadItems As DownloadItem()
    Public ProxyList As String()
    Public FileFilters As String()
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
    Public DefaultPriority As Integer = 1
    Public UseProxy As Boolean = True
    Public ProxyHost As String = String.Empty
    Public ProxyUserName As String = String.Empty
    Public IsShuttingDown As Boolean = False
    Public IsUpdating As Boolean = False

End Module
