' Builds the download panel: it prepares the data folder, loads the interface language, restores
' network state and settings, creates the downloader links and starts a video preview drawn into
' PreviewPicture. The order matters: the language is loaded before setMainLanguage applies it,
' LoadState runs before DownloadFolder is read, and ActivePanel points at this instance before
' AppGlobals.Initialize runs. Any exception stops the remaining setup steps and is only reported
' in a message box.
Imports System.Threading
Imports System.Net
Imports System
Imports Microsoft.Win32
Imports Microsoft.VisualBasic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost

    Private _components As System.ComponentModel.IContainer

    Private _downloadThread As System.Threading.Thread
    Private _asyncRunning As Boolean
    Private _scriptSource As String = String.Empty
    Private _previewScript As Interfaces.IScript = Nothing
    ''' <summary>
    ''' Both colors are semi-transparent, with alpha 110 and 120 out of 255, so they blend with
    ''' whatever is drawn beneath them.
    ''' </summary>
    Private _accentColor As System.Drawing.Color = System.Drawing.Color.FromArgb(110, 60, 102, 141)
    Private _doneColor As System.Drawing.Color = System.Drawing.Color.FromArgb(120, 82, 114, 37)
    Private _excludedKeywords As New System.Collections.Generic.List(Of String)
    Private _excludedCount As Integer = 0
    Private _progressValues() As Integer
    Private _matchedCount As Integer = 0
    Private _formatMap As New System.Collections.Hashtable
    Private _cookieContainers As New System.Collections.Generic.Dictionary(Of Integer, System.Net.CookieContainer)

    Public Sub New()
        InitializeComponent()
        Try
            AppDataPaths.PrepareDataFolder()
            ResetState()
            Dim languageName As String = AppDataPaths.ReadIniString(StringTable.GetString(2053693680), StringTable.GetString(2053693635), String.Empty)
            ' An empty stored name falls back to a default; otherwise a suffix is appended before
            ' loading.
            If languageName.Length = 0 Then
                languageName = StringTable.GetString(2053696552)
            Else
                languageName &= StringTable.GetString(2053696574)
            End If
            Localization.LoadLanguage(languageName)
            setMainLanguage()
            NativeNetwork.LoadState()
            ' Read after LoadState, which reads the download folder into DownloadFolder.
            LocationTextBox.Text = NativeNetwork.DownloadFolder
            downloaderLink = New videoDownloaderLib.linkClass()
            myDownloader.setLicenceKey(0, 0, 0, 0)
            asyncDownloaderLink = New videoDownloaderLib.linkClass()
            myDownloaderAsync.setLicenceKey(0, 0, 0, 0)
            ' ReDim with upper bound 0 leaves one-element arrays, not empty ones, and discards any
            ' earlier contents.
            ReDim NativeNetwork.DownloadItems(0)
            ReDim NativeNetwork.FailedLinks(0)
            NativeNetwork.ActivePanel = Me
            AppGlobals.Initialize()
            Dim storedVersion As String = AppDataPaths.ReadIniString(StringTable.GetString(2053696538), StringTable.GetString(2053693635), String.Empty)
            ' The shell open runs only when the stored value differs from the expected one.
            If storedVersion <> StringTable.GetString(2053696617) Then
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696538), StringTable.GetString(2053693635), StringTable.GetString(2053696617))
                AppDataPaths.OpenWithShell(StringTable.GetString(2053696614), String.Empty, String.Empty)
            End If
            CheckForUpdate()
            ' Excluded keywords are loaded only when VerifyRemoteStatus returns False; otherwise
            ' the update item is hidden and IsUpdating is set.
            If Not VerifyRemoteStatus() Then
                LoadExcludedKeywords()
            Else
                AppShell.Forms.MainForm.UpdateNavItem.Visible = False
                NativeNetwork.IsUpdating = True
            End If
            LoadSettings()
            InitializeFormatList()
            PreviewPicture.Update()
            AppGlobals.CurrentVideo = New VideoShowerLib.videoClass()
            ' The window handle is narrowed to Integer before initSDL receives it.
            AppGlobals.CurrentVideo.initSDL(CInt(PreviewPicture.Handle))
            AppGlobals.CurrentVideo.blankScreen()
        Catch ex As Exception
            ' The exception is not rethrown, so the control is still created, possibly only partly
            ' set up.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, and Finally guarantees the base
            ' Dispose runs even if this throws.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
