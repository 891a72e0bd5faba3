' Sets up a dashboard user control for searching, playing and downloading videos. The constructor
' first builds the designer controls. It then creates a search service, a hidden player panel in
' the player layout, localized text, a downloader and the source list. Finally it docks a download
' gallery into the split container's first panel and hides the video tree. Dispose releases the
' designer component container before the base control, and native SetParent and BitBlt
' declarations are exposed for reparenting windows and copying device-context pixels.
Imports System.Runtime.InteropServices

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DashboardControl
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose; when disposing is False they
            ' are left alone.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Running in Finally lets the base control dispose even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents _buttonPlay As DevExpress.XtraEditors.SimpleButton

#Region "Declarations"
    Dim _playerPanel As PlayerPanel


    Dim _gallery As DownloadGallery
    Friend WithEvents _searchService As SearchService
    Private _thumbnailThread As System.Threading.Thread


    Friend WithEvents _downloader As videoDownloaderLib.link
    Private _isSlidingOut As Boolean
    Private _menuDownload As DevExpress.Utils.Menu.DXPopupMenu
    Private _downloadAllItem As DevExpress.Utils.Menu.DXMenuCheckItem
    Private _audioOnlyItem As DevExpress.Utils.Menu.DXMenuCheckItem

#End Region

#Region "Class"
    Private _isUpdatingChecks As Boolean = False

    <DllImport("user32.dll", EntryPoint:="SetParent")> _
    Public Shared Function SetParent(ByVal hW As System.IntPtr, ByVal hWp As IntPtr) As Integer
    End Function
    <System.Runtime.InteropServices.DllImport("GDI32.DLL", EntryPoint:="BitBlt", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Overloads Shared Function BitBlt(ByVal hDestDC As System.IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As System.IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Boolean
    End Function

    Public Sub New()
        ' This must come first, because the layout, search box, source combo and split container
        ' used below are set up by it.
        Me.InitializeComponent()

        Me._searchService = New SearchService

        Me._playerPanel = New PlayerPanel
        ' The panel goes into column 0, row 0 and fills that cell, but stays invisible until it is
        ' shown.
        Me._layoutPlayer.Controls.Add(Me._playerPanel, 0, 0)
        _playerPanel.Dock = DockStyle.Fill
        _playerPanel.Visible = False

        Me.ApplyLocalizedText()
        Me._textSearch.Focus()

        Me._downloader = New videoDownloaderLib.link
        Me._downloader.setLicenceKey(0, 0, 0, 0)

        'ComoSourceSearch
        Me._comboSources.Items.Clear()
        ' Twelve entries are added in total, and the All and None entries are later found by their
        ' text, so they must be added before the With block indexes them.
        Me._comboSources.Items.Add(Localization.OptionAll)
        Me._comboSources.Items.Add(StringTable.GetString(2053671439))
        Me._comboSources.Items.Add(StringTable.GetString(2053671449))
        Me._comboSources.Items.Add(StringTable.GetString(2053671535))
        Me._comboSources.Items.Add(StringTable.GetString(2053669601))
        Me._comboSources.Items.Add(StringTable.GetString(2053671545))
        Me._comboSources.Items.Add(Localization.OptionNone)
        Me._comboSources.Items.Add(StringTable.GetString(2053671498))
        Me._comboSources.Items.Add(StringTable.GetString(2053671492))
        Me._comboSources.Items.Add(StringTable.GetString(2053672577))
        Me._comboSources.Items.Add(StringTable.GetString(2053671370))
        Me._comboSources.Items.Add(StringTable.GetString(2053671057))

        With Me._comboSources
            ' All and None are unchecked and disabled so the user cannot toggle them; All is also
            ' grayed.
            .CheckBoxItems(Localization.OptionAll).Checked = False
            .CheckBoxItems(Localization.OptionAll).Enabled = False
            .CheckBoxItems(Localization.OptionAll).ForeColor = Color.Gray
            .CheckBoxItems(Localization.OptionNone).Checked = False
            .CheckBoxItems(Localization.OptionNone).Enabled = False
            ' Fifteen visible rows fit all twelve entries without scrolling.
            .MaxDropDownItems = 15
        End With

        'Docking SimplePlayer
        Me._gallery = New DownloadGallery
        Me._splitMain.Panel1.Controls.Add(Me._gallery)
        _gallery.Dock = DockStyle.Fill
        _gallery.Visible = True

        Me._treeVideos.Visible = False
    End Sub

#End Region

End Class
