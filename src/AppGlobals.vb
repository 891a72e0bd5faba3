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

End Module
