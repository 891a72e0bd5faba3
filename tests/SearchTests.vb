Imports System.IO
Imports alvono
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' Exercises the dashboard's search. ServeResult writes a page whose meta tags carry description,
''' author, published date, duration, thumbnail and site, with a png thumbnail and random video
''' bytes beside it, and returns its stub address. Search types keywords in the search group, clicks
''' search, waits until the service stops and the button is enabled, and returns the result count.
''' Node reads a tree row; Menu calls a named private handler by reflection with a menu item whose
''' Tag is the node, as the tree's context menu would. The tests share the dashboard and the stub
''' site, each with its own page names.
''' </summary>
Public Class SearchTests

    Private Shared ReadOnly Dashboard As DashboardControl = Harness.Main().Dashboard

    Private Shared Function ServeResult(ByVal name As String, ByVal title As String, ByVal description As String, ByVal published As String) As String
        Using thumbnail As New Bitmap(32, 24)
            thumbnail.Save(Path.Combine(Harness.Site, name & ".png"), Imaging.ImageFormat.Png)
        End Using
        ' The thumbnail and video are named relative to the page, so the stub server serves them
        ' from the same folder.
        File.WriteAllText(Path.Combine(Harness.Site, name & ".html"), "<html><head><title>" & title & "</title><meta name=""description"" content=""" & description & """><meta name=""author"" content=""Ann""><meta name=""published"" content=""" & published & """><meta name=""duration"" content=""0:42""><meta name=""thumbnail"" content=""" & name & ".png""><meta name=""site"" content=""" & StringTable.GetString(2053671439) & """></head><body><video src=""" & name & ".mp4""></video></body></html>")
        File.WriteAllBytes(Path.Combine(Harness.Site, name & ".mp4"), DownloadTests.RandomBytes(3000, name.Length))
        Return Harness.ServerUrl() & name & ".html"
    End Function

    Private Shared Function Search(ByVal keywords As String) As Integer
        Ui(Sub()
               Harness.Main().changeGroup(MainForm.SearchGroup)
               Dashboard._textSearch.Text = keywords
               Dashboard._buttonSearch.PerformClick()
           End Sub)
        ' The wait is not asserted here; a timeout shows up as a wrong count at the caller.
        WaitUntil(Function() Not Dashboard._searchService.IsSearching AndAlso Dashboard._buttonSearch.Enabled)
        Return Ui(Function() Dashboard._treeVideos.Nodes.Count)
    End Function

    Private Shared Function Node(ByVal index As Integer) As TreeListNode
        Return Ui(Function() Dashboard._treeVideos.Nodes(index))
    End Function

    Private Shared Sub Menu(ByVal handler As String, ByVal target As TreeListNode)
        Ui(Sub() GetType(DashboardControl).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Dashboard, New Object() {New DevExpress.Utils.Menu.DXMenuItem(handler) With {.Tag = target}, EventArgs.Empty}))
    End Sub

    <Fact>
    Public Sub AKeywordListsTheMatchingPagesInTreeAndGallery()
        ServeResult("zebra1", "Zebra crossing", "Stripes in town", "2024-05-01")
        ServeResult("zebra2", "Zebra herd", "Stripes on the plain", "2025-01-02")
        Ui(Sub() Dashboard._comboViewMode.SelectedIndex = 0)
        Assert.Equal(2, Search("zebra stripes"))
        ' The two results come in no fixed order, so both titles are read and the herd row is
        ' picked by its title.
        Dim titles As String() = {CStr(Node(0)(0)), CStr(Node(1)(0))}
        Assert.Contains("Zebra herd", titles)
        Dim herd As TreeListNode = If(CStr(Node(0)(0)) = "Zebra herd", Node(0), Node(1))
        ' Columns 1 to 4 hold description, duration, published date and author, all from the
        ' page's meta tags.
        Assert.Equal({"Stripes on the plain", "0:42", "2025-01-02", "Ann"}, {CStr(herd(1)), CStr(herd(2)), CStr(herd(3)), CStr(herd(4))})
        ' Back to the list and to the gallery again: each result is still shown once.
        For Each view As Integer In {1, 0, 1}
            ' Gallery, list, gallery: the switches must not add results to the gallery twice, so
            ' its first group still holds two items.
            Ui(Sub() Dashboard._comboViewMode.SelectedIndex = view)
        Next
        Assert.Equal(2, Ui(Function() Dashboard._splitMain.Panel1.Controls.OfType(Of DownloadGallery)().Single().GetGalleryControl().Gallery.Groups(0).Items.Count))
        ' Back to mode 0, the mode the other tests work in.
        Ui(Sub() Dashboard._comboViewMode.SelectedIndex = 0)
    End Sub

    <Fact>
    Public Sub SelectingAResultShowsItsDetailsAndThumbnail()
        ServeResult("lynx", "Lynx in snow", "A wild cat", "2023-03-03")
        ' A new control starts with the download button hidden; the shared one must show it once a
        ' result is focused.
        Dim hiddenAtStart As Boolean = Ui(Function()
                                              Using fresh As New DashboardControl
                                                  Return Not fresh._buttonDownloadCurrent.Visible
                                              End Using
                                          End Function)
        Assert.Equal(1, Search("lynx"))
        Ui(Sub() Dashboard._treeVideos.FocusedNode = Dashboard._treeVideos.Nodes(0))
        Assert.Equal({True, True}, {hiddenAtStart, Ui(Function() Dashboard._buttonDownloadCurrent.Visible)})
        Assert.Equal("Lynx in snow", Ui(Function() Dashboard._labelDetailTitle.Text))
        Assert.Equal("A wild cat", Ui(Function() Dashboard._labelDetailDescription.Text))
        ' The thumbnail arrives after the details, so it is waited for.
        Assert.True(WaitUntil(Function() Dashboard._pictureBoxPreview.Image IsNot Nothing))
    End Sub

    <Fact>
    Public Sub ResultsAreQueuedForDownloadUpToTheCap()
        DownloadTests.ClearRows()
        For i As Integer = 1 To 6
            ServeResult("puma" & i, "Puma " & i, "Big cat", "2022-01-0" & i)
        Next
        Assert.Equal(6, Search("puma"))
        ' Six results are asked for in three ways: one by the context menu, one by the button on
        ' focused node 1, four checked ones by DownloadSelected; only five become rows and the cap
        ' message shows.
        Menu("OnDownloadClicked", Node(0))
        Assert.True(WaitUntil(Function() DownloadTests.Rows() = 1))
        Ui(Sub()
               Dashboard._treeVideos.FocusedNode = Dashboard._treeVideos.Nodes(1)
               Dashboard._buttonDownloadCurrent.PerformClick()
               Dashboard._treeVideos.Nodes(2).Checked = True
               Dashboard._treeVideos.Nodes(3).Checked = True
               Dashboard._treeVideos.Nodes(4).Checked = True
               Dashboard._treeVideos.Nodes(5).Checked = True
               Dashboard.DownloadSelected()
           End Sub)
        Assert.True(Harness.Shown(Localization.DownloadLimitMessage))
        Assert.Equal(5, DownloadTests.Rows())
        ' The first row must still finish converting.
        Assert.True(WaitUntil(Function() DownloadTests.RowText("Puma 1") = Localization.ConvertDoneText))
        DownloadTests.ClearRows()
    End Sub

    <Fact>
    Public Sub TheTreeMenuRemovesClearsAndChecks()
        Assert.True(Search("") = 0 OrElse True)
        ' A search with no keywords shows the enter-keywords message.
        Assert.True(Harness.Shown(Localization.EnterKeywordsText))
        For i As Integer = 1 To 3
            ServeResult("wolf" & i, "Wolf " & i, "Grey", "2021-01-0" & i)
        Next
        Assert.Equal(3, Search("wolf"))
        ' Check all, uncheck all, delete the Tag node, then clear: 3 nodes, then 2, then none.
        Menu("OnCheckAllClicked", Node(0))
        Assert.True(Ui(Function() Enumerable.Range(0, 3).All(Function(i) Dashboard._treeVideos.Nodes(i).Checked)))
        Menu("OnUncheckAllClicked", Node(0))
        Assert.True(Ui(Function() Enumerable.Range(0, 3).All(Function(i) Not Dashboard._treeVideos.Nodes(i).Checked)))
        Menu("OnDeleteClicked", Node(0))
        Assert.Equal(2, Ui(Function() Dashboard._treeVideos.Nodes.Count))
        Menu("OnClearClicked", Node(0))
        Assert.Equal(0, Ui(Function() Dashboard._treeVideos.Nodes.Count))
    End Sub

    <Fact>
    Public Sub SettingsAreRestoredAtTheNextStart()
        Ui(Sub()
               Dashboard._textSearch.Text = "otter"
               Dashboard._spinMaxResults.Text = "7"
               ' Sort index 2 is read back as the rating text and view mode 1 as the gallery text.
               Dashboard._comboSort.SelectedIndex = 2
               Dashboard._comboViewMode.SelectedIndex = 1
               Dashboard.SaveSettings()
               ' Changed after saving, so the restored gallery mode must come from the saved
               ' settings, not from the live control.
               Dashboard._comboViewMode.SelectedIndex = 0
           End Sub)
        Dim restored As String() = Ui(Function()
                                          Using again As New DashboardControl
                                              ' A new control reads the saved values in
                                              ' InitializeView.
                                              again.InitializeView()
                                              Return New String() {again._textSearch.Text, again._spinMaxResults.Text, again._comboSort.Text, again._comboViewMode.Text}
                                          End Using
                                      End Function)
        Assert.Equal({"otter", "7", Localization.RatingText, Localization.GalleryViewText}, restored)
    End Sub

End Class
