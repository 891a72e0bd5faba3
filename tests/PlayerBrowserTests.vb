Imports alvono

''' <summary>
''' Drives the dashboard's play, open-page and browser paths through the shared main window, with
''' most tests first finding one stub page by a keyword search. SearchOne serves a page, types its
''' keyword, starts the search on the UI thread, waits for one result with the search button enabled
''' again, and focuses that result. Player reads the lone PlayerPanel from the player layout, and
''' its renderer reports the link it was handed and whether it plays. The tests share the dashboard,
''' the download list and the global current video, and put back the drop-down choice, current video
''' and group they change.
''' </summary>
Public Class PlayerBrowserTests

    ''' <summary>
    ''' Read once for the class, and reading Harness.Main starts the main window if no earlier test
    ''' has.
    ''' </summary>
    Private Shared ReadOnly Dashboard As DashboardControl = Harness.Main().Dashboard

    Private Shared Function SearchOne(ByVal name As String, ByVal title As String) As String
        ' The last argument is the same text typed into the search box below, so the search has
        ' this page to find.
        Dim page As String = DownloadTests.ServePage(name, title, DownloadTests.RandomBytes(3000, 20), name & " keyword")
        Ui(Sub()
               Harness.Main().changeGroup(MainForm.SearchGroup)
               Dashboard._textSearch.Text = name & " keyword"
               Dashboard.StartSearch()
           End Sub)
        ' Waiting for the enabled button as well as the single node keeps the next step from
        ' running while the search is still going.
        Assert.True(WaitUntil(Function() Dashboard._treeVideos.Nodes.Count = 1 AndAlso Dashboard._buttonSearch.Enabled))
        Ui(Sub() Dashboard._treeVideos.FocusedNode = Dashboard._treeVideos.Nodes(0))
        Return page
    End Function

    Private Shared Function Player() As PlayerPanel
        ' Single fails the test when the layout holds no PlayerPanel or more than one.
        Return Ui(Function() Dashboard._layoutPlayer.Controls.OfType(Of PlayerPanel)().Single())
    End Function

    <Fact>
    Public Sub PlayingAResultHandsItsVideoToTheRenderer()
        Dim page As String = SearchOne("heron", "Heron fishing")
        Ui(Sub() Dashboard._buttonPlay.PerformClick())
        Assert.True(Ui(Function() Player().Visible))
        ' The renderer is given the page's own address with .html turned into .mp4.
        Assert.Equal(page.Replace(".html", ".mp4"), Player().Renderer.CurrentLink)
        Assert.True(Player().Renderer.IsPlaying)
    End Sub

    <Fact>
    Public Sub AudioOnlyAsksTheDownloaderForTheLink()
        Dim page As String = SearchOne("crane", "Crane dance")
        Ui(Sub()
               ' Items(1) of the download button's drop-down is the audio-only check item, and
               ' with it the link reaches the renderer later, so it is waited for below.
               Dim audioOnly As DevExpress.Utils.Menu.DXMenuCheckItem = DirectCast(Dashboard._buttonDownloadCurrent.DropDownControl, DevExpress.Utils.Menu.DXPopupMenu).Items(1)
               audioOnly.Checked = True
               Dashboard._buttonPlay.PerformClick()
           End Sub)
        Assert.True(WaitUntil(Function() Player().Renderer.CurrentLink = page.Replace(".html", ".mp4")))
        ' Puts the drop-down back on its first choice for later tests on the same dashboard.
        Ui(Sub() DirectCast(DirectCast(Dashboard._buttonDownloadCurrent.DropDownControl, DevExpress.Utils.Menu.DXPopupMenu).Items(0), DevExpress.Utils.Menu.DXMenuCheckItem).Checked = True)
    End Sub

    <Fact>
    Public Sub PlayingWithNothingSelectedDoesNothing()
        Ui(Sub()
               Dashboard._treeVideos.Nodes.Clear()
               Player().ResetPlayer()
               ' The handler is called by reflection with the tree as sender, so the
               ' empty-selection path runs whatever the button's state; after the reset any link
               ' would have come from it.
               GetType(DashboardControl).GetMethod("OnSelectionPlay", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Dashboard, New Object() {Dashboard._treeVideos, EventArgs.Empty})
           End Sub)
        Assert.Equal(String.Empty, Player().Renderer.CurrentLink)
    End Sub

    <Fact>
    Public Sub TheBlankScreenCheckBoxReachesTheRenderer()
        Dim panel As downloadPanel = Harness.Main().DownloadView
        Ui(Sub()
               AppGlobals.CurrentVideo = New VideoShowerLib.videoClass()
               ' The box ends unchecked, and the renderer's video must then report blank.
               panel.KeepPreviewCheck.Checked = True
               panel.KeepPreviewCheck.Checked = False
           End Sub)
        Assert.True(AppGlobals.CurrentVideo.IsBlank)
        ' Cleared so later tests don't see this video object.
        AppGlobals.CurrentVideo = Nothing
    End Sub

    <Fact>
    Public Sub TheAddressBarAndBothJumpsReachTheBrowser()
        Dim main As MainForm = Harness.Main()
        Dim address As String = Harness.ServerUrl() & "heron.html"
        Ui(Sub()
               main.Browser.txtNavigate.Text = address
               main.Browser.GoButton.PerformClick()
           End Sub)
        Assert.Equal(address, Ui(Function() main.Browser.txtNavigate.Text))
        Dim page As String = SearchOne("stork", "Stork nest")
        ' First jump: the change-group handler, given a menu item whose Tag is the result node,
        ' must show the browser on the result's page.
        Ui(Sub() GetType(DashboardControl).GetMethod("OnChangeGroupClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Dashboard, New Object() {New DevExpress.Utils.Menu.DXMenuItem("x") With {.Tag = Dashboard._treeVideos.Nodes(0)}, EventArgs.Empty}))
        Assert.True(Ui(Function() main.Browser.Visible))
        Assert.Equal(page, Ui(Function() main.Browser.txtNavigate.Text))
        ' Second jump: in the search group with the bar emptied, the open-page button must fill it
        ' with the focused result's page.
        Ui(Sub()
               main.changeGroup(MainForm.SearchGroup)
               main.Browser.txtNavigate.Text = String.Empty
               Dashboard._buttonOpenPage.PerformClick()
           End Sub)
        Assert.True(Ui(Function() main.Browser.Visible))
        Assert.Equal(page, Ui(Function() main.Browser.txtNavigate.Text))
        ' The download list's open-page handler is checked the same way, with the one pasted row's
        ' node as Tag.
        DownloadTests.ClearRows()
        DownloadTests.Paste(DownloadTests.ServePage("swan", "Swan lake", DownloadTests.RandomBytes(3000, 21)))
        Assert.True(WaitUntil(Function() DownloadTests.Rows() = 1))
        DownloadTests.SelectRow("Swan lake")
        Ui(Sub() GetType(downloadPanel).GetMethod("OpenItemPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.DownloadView, New Object() {New DevExpress.Utils.Menu.DXMenuItem("x") With {.Tag = main.DownloadView.DownloadTree.Nodes(0)}, EventArgs.Empty}))
        Assert.True(Ui(Function() main.Browser.Visible))
        Assert.Equal(Harness.ServerUrl() & "swan.html", Ui(Function() main.Browser.txtNavigate.Text))
        Ui(Sub() main.changeGroup(MainForm.SearchGroup))
    End Sub

End Class
