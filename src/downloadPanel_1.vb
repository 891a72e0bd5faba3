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
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextURL As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FB As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TimerClipBoard As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TimerAction As System.Windows.Forms.Timer
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveErrorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowFFmpegConversionLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents viewDownload As DevExpress.XtraTreeList.TreeList
    Friend WithEvents filename As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Status As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Progress As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Remaining As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents RepositoryItemProgressBarConvert As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents RepositoryItemProgressBarDownload As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents RepositoryItemProgressBarDone As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents TimerAsyncLink As System.Windows.Forms.Timer
    Friend WithEvents sfd1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textPath As System.Windows.Forms.TextBox
    Friend WithEvents fondConvertLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckPreview As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTimeLeft As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkpreview As System.Windows.Forms.CheckBox
    Friend WithEvents Button5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Button4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Button6 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Button3 As DevExpress.XtraEditors.SimpleButton

    Private _downloadThread As System.Threading.Thread
    Private _asyncRunning As Boolean
    Private _linkText As String = String.Empty
    Private _previewScript As Interfaces.IScript = Nothing
    ''' <summary>
    ''' Alpha 110 of 255 draws the colour at about 43% opacity.
    ''' </summary>
    Private _accentColor As System.Drawing.Color = System.Drawing.Color.FromArgb(110, 60, 102, 141)
    ''' <summary>
    ''' Alpha 120 of 255 gives about 47% opacity.
    ''' </summary>
    Private _doneColor As System.Drawing.Color = System.Drawing.Color.FromArgb(120, 82, 114, 37)
    Private _excludedKeywords As New System.Collections.Generic.List(Of String)
    Private _activeCount As Integer = 0
    Private _progressValues() As Integer
    Private _matchedCount As Integer = 0
    Private _downloadMap As New System.Collections.Hashtable
    Private _cookieContainers As New System.Collections.Generic.Dictionary(Of Integer, System.Net.CookieContainer)

    ''' <summary>
    ''' Runs every setup step inside one Try, so an exception shows its message in a box and skips
    ''' all later steps. The panel can then open only partly set up, for example without the video
    ''' preview.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Try
            ' The data folder is prepared first because the language and the stored value below
            ' are read from the ini settings.
            AppDataPaths.PrepareDataFolder()
            ResetState()
            Dim languageName As String = AppDataPaths.ReadIniString(StringTable.GetString(2053693680), StringTable.GetString(2053693635), String.Empty)
            ' An empty language setting falls back to a default name. A stored name instead gets a
            ' suffix appended before it is loaded.
            If languageName.Length = 0 Then
                languageName = StringTable.GetString(2053696552)
            Else
                languageName &= StringTable.GetString(2053696574)
            End If
            Localization.LoadLanguage(languageName)
            ' Runs after LoadLanguage, so the panel texts are set from the language just loaded.
            setMainLanguage()
            NativeNetwork.LoadState()
            ' Read after LoadState, which reads the download folder into DownloadFolder.
            LocationTextBox.Text = NativeNetwork.DownloadFolder
            downloaderLink = New videoDownloaderLib.linkClass()
            myDownloader.setLicenceKey(0, 0, 0, 0)
            asyncDownloaderLink = New videoDownloaderLib.linkClass()
            myDownloaderAsync.setLicenceKey(0, 0, 0, 0)
            ' ReDim with an upper bound of 0 leaves one element at index 0, not an empty array.
            ' Any previous contents are dropped.
            ReDim NativeNetwork.DownloadItems(0)
            ReDim NativeNetwork.FailedLinks(0)
            NativeNetwork.ActivePanel = Me
            AppGlobals.Initialize()
            Dim storedVersion As String = AppDataPaths.ReadIniString(StringTable.GetString(2053696538), StringTable.GetString(2053693635), String.Empty)
            ' This branch runs only when the stored value differs from the expected string. Once
            ' they match, later starts skip it.
            If storedVersion <> StringTable.GetString(2053696617) Then
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696538), StringTable.GetString(2053693635), StringTable.GetString(2053696617))
                Dim result As Long = AppDataPaths.OpenWithShell(StringTable.GetString(2053696614), String.Empty, String.Empty)
            End If
            CheckForUpdate()
            ' Excluded keywords load only when VerifyRemoteStatus returns False. Otherwise the
            ' update nav item is hidden and IsUpdating is set instead.
            If Not VerifyRemoteStatus() Then
                LoadExcludedKeywords()
            Else
                AppShell.Forms.MainForm.UpdateNavItem.Visible = False
                NativeNetwork.IsUpdating = True
            End If
            LoadSettings()
            InitializeLanguageList()
            ' Processes pending paints before the handle is passed to the video library.
            PreviewPicture.Update()
            AppGlobals.CurrentVideo = New VideoShowerLib.videoClass()
            ' initSDL takes the window handle as an Integer, so the IntPtr is narrowed with CInt.
            AppGlobals.CurrentVideo.initSDL(CInt(PreviewPicture.Handle))
            AppGlobals.CurrentVideo.blankScreen()
        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' The Finally block makes the base Dispose run even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
