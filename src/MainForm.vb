Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

''' <summary>
''' The main window: a ribbon with the panels' commands, the search, download and browser panels
''' (one shown at a time, by changeGroup) and a status bar.
''' </summary>
Public Class MainForm
    Inherits RibbonForm

    Public Const SearchGroup As String = "Search"
    Public Const DownloadGroup As String = "Downloads"

    Public ReadOnly MainRibbon As New RibbonControl
    Public ReadOnly TweaksGroup As New RibbonPageGroup("Registration")
    Public ReadOnly ReadyNavItem As New BarStaticItem With {.Caption = "Ready"}
    Public ReadOnly BusyNavItem As New BarStaticItem With {.Caption = "Busy", .Visible = False}
    Public ReadOnly UpdateNavItem As New BarButtonItem With {.Caption = "Get the full version"}
    Private ReadOnly _videoCountItem As New BarStaticItem
    Private ReadOnly _pageItem As New BarStaticItem
    Private ReadOnly _errorItem As New BarStaticItem
    Private ReadOnly _panels As New Panel With {.Dock = DockStyle.Fill}
    Public ReadOnly Dashboard As DashboardControl
    Public ReadOnly DownloadView As downloadPanel
    Public ReadOnly Browser As BrowserPanel

    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(My.Forms.MainForm)
    End Sub

    Public Sub New()
        AppShell.Window = Me
        Text = Application.ProductName
        ClientSize = New Size(1000, 700)
        ' The download panel is made first: its setup loads the saved language, which the search
        ' panel's texts are set from.
        DownloadView = New downloadPanel With {.Dock = DockStyle.Fill, .Name = DownloadGroup}
        AppGlobals.DownloadPanel = DownloadView
        Dashboard = New DashboardControl With {.Dock = DockStyle.Fill, .Name = SearchGroup}
        Browser = New BrowserPanel With {.Dock = DockStyle.Fill, .Name = StringTable.GetString(2053688705)}
        AppGlobals._dashboard = Dashboard
        AppGlobals._browserPanel = Browser
        DownloadView.StatusItem = New BarStaticItem
        _panels.Controls.AddRange(New Control() {Dashboard, DownloadView, Browser})

        Dim page As New RibbonPage("Home")
        page.Groups.Add(NewGroup("View", Command(SearchGroup, Sub() changeGroup(SearchGroup)), Command(DownloadGroup, Sub() changeGroup(DownloadGroup)), Command("Browser", Sub() changeGroup(StringTable.GetString(2053688705)))))
        page.Groups.Add(NewGroup("Download", Command("Several links", Sub() DownloadView.launchMultipleDownload()), Command("Selected results", Sub() Dashboard.DownloadSelected()), Command("Cancel all", Sub() DownloadView.CancelEverything())))
        page.Groups.Add(NewGroup("Tools", Command("Accounts", Sub() AppShell.Forms.Accounts.ShowDialog(Me)), Command("Language", AddressOf ShowLanguages)))
        TweaksGroup.ItemLinks.Add(Command("Register", Sub() AppShell.Forms.RegisterForm.Show()))
        page.Groups.Add(TweaksGroup)
        MainRibbon.Pages.Add(page)
        MainRibbon.ApplicationCaption = Application.ProductName
        AddHandler UpdateNavItem.ItemClick, Sub() AppShell.Forms.RegisterForm.Show()

        Dim statusBar As New RibbonStatusBar With {.Ribbon = MainRibbon}
        For Each item As BarItem In New BarItem() {ReadyNavItem, BusyNavItem, _videoCountItem, _pageItem, DownloadView.StatusItem, _errorItem, UpdateNavItem}
            statusBar.ItemLinks.Add(item)
        Next
        Controls.Add(_panels)
        Controls.Add(statusBar)
        Controls.Add(MainRibbon)
        Ribbon = MainRibbon
        StatusBar = statusBar
        changeGroup(SearchGroup)
    End Sub

    Private Shared Function NewGroup(ByVal caption As String, ByVal ParamArray items As BarItem()) As RibbonPageGroup
        Dim group As New RibbonPageGroup(caption)
        For Each item As BarItem In items
            group.ItemLinks.Add(item)
        Next
        Return group
    End Function

    Private Shared Function Command(ByVal caption As String, ByVal action As Action) As BarButtonItem
        Dim item As New BarButtonItem With {.Caption = caption}
        AddHandler item.ItemClick, Sub() action()
        Return item
    End Function

    ''' <summary>
    ''' Shows the panel of the named group and hides the others.
    ''' </summary>
    Public Sub changeGroup(ByVal name As String)
        For Each panel As Control In _panels.Controls
            panel.Visible = panel.Name = name
        Next
    End Sub

    ''' <summary>
    ''' The status texts may be set from worker threads (the search's end event); they are written
    ''' on the window's own thread.
    ''' </summary>
    Public Sub changestatusNbVideoText(ByVal text As String)
        SetCaption(_videoCountItem, text)
    End Sub

    Public Sub changestatusPageText(ByVal text As String)
        SetCaption(_pageItem, text)
    End Sub

    Public Sub changeBarErrorText(ByVal text As String)
        SetCaption(_errorItem, text)
    End Sub

    Private Sub SetCaption(ByVal item As BarItem, ByVal text As String)
        If InvokeRequired Then
            BeginInvoke(Sub() item.Caption = text)
        Else
            item.Caption = text
        End If
    End Sub

    Private Sub ShowLanguages()
        Dim menu As New ContextMenuStrip
        menu.Items.AddRange(DownloadView.LanguageMenuItems())
        menu.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' The update notice, shown from the download panel's setup, gives the panel a window of its own
    ''' before it is placed here; it is placed again once the main window has its own.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        _panels.Controls.Remove(DownloadView)
        _panels.Controls.Add(DownloadView)
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Dashboard.InitializeView()
    End Sub

    ''' <summary>
    ''' Saves the panels' settings. The download panel ends by unloading the preview video, which
    ''' is missing when its setup stopped early (see downloadPanel.New), so that failure is not
    ''' shown.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        Dashboard.SaveSettings()
        Try
            DownloadView.FormClosing()
        Catch ex As NullReferenceException
        End Try
        MyBase.OnFormClosing(e)
    End Sub

End Class
