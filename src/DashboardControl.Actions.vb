' Handles the actions of the results dashboard: saving search settings, showing a chosen row's
' details, playing, downloading and the tree's context-menu commands. Selecting a row, whether by
' focus change or by SelectNodeByTag, goes through DisplayNode. DisplayNode fills the detail
' labels, keeps the row's column 7 value in the preview picture box Tag and column 8 in the
' download button Tag, and starts a background thumbnail load. The play, open-page and
' download-current commands read those Tags and labels back, so they act on whatever row
' DisplayNode showed last. _thumbnailThread is shared by DisplayNode and LoadThumbnail so that
' only the newest load changes the picture, and _isSlidingOut links DisplayNode to the
' timer-driven slide in AnimatePanelSlide.
Imports System.Threading
Imports System.IO
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.Utils.Menu

Partial Public NotInheritable Class DashboardControl
    Inherits UserControl

    ''' <summary>
    ''' Writes the search text, limit, sort and view, one flag per known sites-combo item, then the
    ''' download-all flag. All values go to the same section.
    ''' </summary>
    Public Sub SaveSettings()

        ' Every call uses the same section string and passes the control's current Text as the
        ' value, so an empty search box or combo is passed on as an empty string.
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673458), SearchBox().Text)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673411), LimitSpin().Text)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673425), SortCombo().Text)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053672992), ViewCombo().Text)

        Dim i As Integer = 0

        ' Items are matched by their displayed text against ten fixed strings. An item whose text
        ' matches none of them produces no call, and each key gets one value from two fixed
        ' strings, depending on the item's state.
        While (i < SitesCombo().CheckBoxItems.Count)

            ' Only CheckState.Checked takes the first value. Unchecked and Indeterminate items
            ' both fall to the Else branch and take the second value.
            If SitesCombo().CheckBoxItems(i).CheckState = CheckState.Checked Then

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671439) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673009), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671449) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053672965), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671498) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673067), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671492) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673087), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671535) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673026), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053669601) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673046), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671545) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673124), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053672577) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673103), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671370) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673107), StringTable.GetString(2053699101))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671057) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673191), StringTable.GetString(2053699101))
                End If

            Else

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671439) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673009), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671449) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053672965), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671498) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673067), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671492) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673087), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671535) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673026), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053669601) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673046), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671545) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673124), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053672577) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673103), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671370) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673107), StringTable.GetString(2053699146))
                End If

                If SitesCombo().CheckBoxItems(i).Text = StringTable.GetString(2053671057) Then
                    AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673191), StringTable.GetString(2053699146))
                End If

            End If

            i = i + 1

        End While

        ' The download-all flag uses the same pair of values as the site flags, so a reader can
        ' parse all flags the same way.
        If _downloadAllItem.Checked Then
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673163), StringTable.GetString(2053699101))
        Else
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), StringTable.GetString(2053673163), StringTable.GetString(2053699146))
        End If

    End Sub

    Public Sub UpdateSplitterPosition()

        ' A height of 0 means the toolbar has not been laid out yet. Returning here keeps the
        ' splitter from being set from zero heights.
        If GetToolbarLayout().Height = 0 Then Return

        ' The split is the toolbar-to-footer height gap scaled by about 5/3. For example, a
        ' toolbar of 300 and a footer of 60 give 240 × 1.666666 = 399.99984, which CInt rounds to
        ' 400.
        GetDetailSplitter().SplitterPosition = CInt((GetToolbarLayout().Height - GetFooterLayout().Height) * 1.666666)

    End Sub

    Private Sub OnContainerResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Resize, SizeChanged and Layout all recompute the split, so it follows the control
        ' however its size changes.
        UpdateSplitterPosition()

    End Sub

    Private Sub OnContainerSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        UpdateSplitterPosition()

    End Sub

    Private Sub OnContainerLayout(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Layout

        UpdateSplitterPosition()

    End Sub

    'load image

    Private Sub LoadThumbnail(ByVal e As Object)

        Try
            ' Runs on the "THUMBNAIL" thread started by DisplayNode, with the link built there
            ' passed as the thread argument.
            Dim imageUrl As String = CStr(e)
            Dim webClient As New System.Net.WebClient()
            Dim bytes As Byte() = webClient.DownloadData(imageUrl)
            webClient.Dispose()
            Dim ms As New System.IO.MemoryStream(bytes)
            Dim original As New System.Drawing.Bitmap(ms)

            Dim resizer As ImageResizer = New ImageResizer
            ' The image is scaled to the picture box's current size with a corner radius of 5, so
            ' a box resized later shows a bitmap made for the old size.
            Dim img As Bitmap = resizer.CreateRoundedCorners(original, PreviewPictureBox().Width, PreviewPictureBox().Height, 5)
            original.Dispose()
            ms.Dispose()

            ' Shown on the window's thread, and only while this is still the latest selection's load.
            Dim loader As Thread = Thread.CurrentThread
            ' Invoke runs the assignment on the UI thread. If DisplayNode has started another load
            ' meanwhile, _thumbnailThread no longer refers to this thread, so the stale image is
            ' dropped. Any failure before this point is caught below, leaving the picture blank on
            ' the black background DisplayNode set.
            PreviewPictureBox().Invoke(Sub() If _thumbnailThread Is loader Then PreviewPictureBox().Image = img)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnSelectionPlay(ByVal sender As Object, ByVal e As System.EventArgs) Handles _treeVideos.DoubleClick

        ' A double-click with no selected row does nothing, so PlayCurrentVideo only runs after a
        ' row has been shown.
        If ResultsTree().Selection.Count = 0 Then : Return : End If
        PlayCurrentVideo()

    End Sub

    Private Sub AnimatePanelSlide(ByVal sender As Object, ByVal e As System.EventArgs) Handles _timerAnimate.Tick

        GetAnimationTimer().Enabled = True

        ' Each tick moves the panel by a tenth of its width. For a width of 500, the step is 50.
        ' About ten ticks take the left edge from 0 to -500, where it jumps to +500 and the
        ' slide-out ends. About ten more bring it back to 0.
        Dim stepWidth As Integer = CInt(GetDetailSplitter().Width / 10)

        GetDetailSplitter().Left -= stepWidth
        ' Once the panel is fully off the left edge, it is moved to just past the right edge, and
        ' the same timer then slides it back in.
        If (GetDetailSplitter().Left) <= (GetDetailSplitter().Width * -1) Then
            GetDetailSplitter().Left = GetDetailSplitter().Width
            _isSlidingOut = False
        End If

        If (_isSlidingOut = False) Then
            ' The 10-pixel margin catches a last step that would overshoot. The panel is then
            ' snapped to 0 and docked to fill again, undoing the undock done in DisplayNode, and
            ' the timer stops.
            If GetDetailSplitter().Left <= 10 Then
                GetDetailSplitter().Left = 0
                GetDetailSplitter().Dock = DockStyle.Fill
                GetAnimationTimer().Enabled = False

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only root nodes are searched. All of them are deselected first, so when no column 7 value
    ''' equals url nothing stays selected and the details are left unchanged.
    ''' </summary>
    Public Sub SelectNodeByTag(ByVal url As String)

        If ResultsTree() Is Nothing Then : Return : End If
        If ResultsTree().Nodes.Count = 0 Then : Return : End If

        Dim i As Integer = 0

        While (i < ResultsTree().Nodes.Count)
            ResultsTree().Nodes.Item(i).Selected = False
            i = i + 1
        End While

        Dim j As Integer = 0

        While (j < ResultsTree().Nodes.Count)

            ' Column 7 holds the same value that DisplayNode puts in the picture box Tag, so the
            ' search uses the address that the open-page and download commands use.
            If ResultsTree().Nodes.Item(j).Item(7) = url Then

                DisplayNode(ResultsTree().Nodes.Item(j))

                Exit While
            End If

            j = j + 1
        End While

        ' After Exit While, j still indexes the match. When nothing matched, j equals the count,
        ' so no row is selected.
        If j < ResultsTree().Nodes.Count Then
            ResultsTree().Nodes.Item(j).Selected = True
            ResultsTree().MakeNodeVisible(ResultsTree().Nodes.Item(j))
        End If

    End Sub

    Public Sub DisplayNode(ByVal node As TreeListNode)

        Try

            ' The slide starts before the empty and Nothing checks below, so the panel also
            ' animates when the details end up cleared.
            If NativeNetwork.SlideDetails = True Then

                _isSlidingOut = True

                GetDetailSplitter().Width = GetMainSplitter().Panel2.Width
                GetDetailSplitter().Height = GetMainSplitter().Panel2.Height

                ' The splitter is sized to Panel2 and then undocked, because a docked control
                ' ignores changes to Left. AnimatePanelSlide docks it again when the slide ends.
                GetDetailSplitter().Dock = DockStyle.None

                GetAnimationTimer().Enabled = True

            End If

            ' An empty tree or a Nothing node, as a focus change can report, clears the details
            ' instead of reading columns.
            If ResultsTree().Nodes.Count = 0 Then : ClearDetails() : Return : End If
            If node Is Nothing Then : ClearDetails() : Return : End If

            Dim link As String

            If node.Item(5).ToString = "S" Then
                If node.Item(6).ToString.StartsWith("!!") Then

                    link = "old://" & node.Item(6).ToString

                Else

                    link = node.Item(6).ToString

                End If
            Else
                link = node.Item(6).ToString
            End If

            ' The player is reset and hidden and the picture is blanked before the new load, so a
            ' previous row's video or image is not left showing.
            _playerPanel.ResetPlayer()
            PreviewPictureBox().Visible = True

            _playerPanel.Visible = False
            PreviewPictureBox().Image = Nothing
            PreviewPictureBox().BackColor = Color.Black
            ' These Tags carry the row to later commands: the picture Tag (column 7) is used by
            ' open-page, play and download-current, the title Tag (column 5) chooses the play
            ' path, and the download button Tag (column 8) goes to the player.
            PreviewPictureBox().Tag = node.Item(7).ToString

            ' Every call starts a new thread and replaces the shared reference. Earlier loads
            ' still run to the end, but LoadThumbnail discards their result.
            _thumbnailThread = New Thread(AddressOf LoadThumbnail)
            _thumbnailThread.Name = "THUMBNAIL"
            _thumbnailThread.Start(link)

            DetailTitleLabel().Text = node.Item(0).ToString
            DetailTitleLabel().Tag = node.Item(5).ToString
            DownloadCurrentButton().Tag = node.Item(8).ToString
            DetailDurationLabel().Text = node.Item(2).ToString
            DetailPublishedLabel().Text = node.Item(3).ToString
            DetailDescriptionLabel().Text = node.Item(1).ToString

            DurationCaptionLabel().Visible = True
            PublishedCaptionLabel().Visible = True
            OpenPageButton().Visible = True
            DownloadCurrentButton().Visible = True
            PlayButton().Visible = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnFocusedNodeChanged(ByVal sender As Object, ByVal e As FocusedNodeChangedEventArgs) Handles _treeVideos.FocusedNodeChanged

        ' Clearing the tree can raise this event, and the empty check sends it to ClearDetails
        ' instead of DisplayNode.
        If ResultsTree().Nodes.Count = 0 Then : ClearDetails() : Return : End If
        DisplayNode(e.Node)

    End Sub

    Private Sub OnFormShown(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub OnTreeMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _treeVideos.MouseDown

        If e.Button = MouseButtons.Right Then

            Dim selectedNode As TreeListNode = Nothing
            ' The menu is built for the first selected row, not for the row under the mouse.
            selectedNode = ResultsTree().Selection.Item(0)
            If selectedNode Is Nothing Then : Exit Sub : End If

            ' Each item below stores the node in its Tag, and the Click handlers read it back with
            ' TryCast. Clear-all and check/uncheck-all ignore it and act on the whole tree.
            Dim menu As New TreeListMenu(TryCast(sender, TreeList))

            Dim removeMenuItem As New DXMenuItem(Localization.RemoveItemText)
            removeMenuItem.Tag = selectedNode
            removeMenuItem.Image = ImageResources.GetBitmap55()
            AddHandler removeMenuItem.Click, AddressOf OnDeleteClicked
            menu.Items.Add(removeMenuItem)

            Dim clearAllMenuItem As New DXMenuItem(Localization.ClearAllText)
            clearAllMenuItem.Tag = selectedNode
            clearAllMenuItem.Image = ImageResources.GetBitmap26()
            AddHandler clearAllMenuItem.Click, AddressOf OnClearClicked
            menu.Items.Add(clearAllMenuItem)

            Dim checkAllMenuItem As New DXMenuItem(Localization.CheckAllText)
            checkAllMenuItem.Tag = selectedNode
            checkAllMenuItem.BeginGroup = True
            checkAllMenuItem.Image = ImageResources.GetBitmap22()
            AddHandler checkAllMenuItem.Click, AddressOf OnCheckAllClicked
            menu.Items.Add(checkAllMenuItem)

            Dim uncheckAllMenuItem As New DXMenuItem(Localization.UncheckAllText)
            uncheckAllMenuItem.Tag = selectedNode
            uncheckAllMenuItem.Image = ImageResources.GetBitmap64()
            AddHandler uncheckAllMenuItem.Click, AddressOf OnUncheckAllClicked
            menu.Items.Add(uncheckAllMenuItem)

            Dim changeGroupMenuItem As New DXMenuItem(Localization.ChangeGroupText)
            changeGroupMenuItem.Tag = selectedNode
            changeGroupMenuItem.Image = ImageResources.GetBitmap67()
            changeGroupMenuItem.BeginGroup = True
            AddHandler changeGroupMenuItem.Click, AddressOf OnChangeGroupClicked
            menu.Items.Add(changeGroupMenuItem)

            Dim downloadMenuItem As New DXMenuItem(Localization.DownloadText)
            downloadMenuItem.Tag = selectedNode
            downloadMenuItem.Image = ImageResources.GetBitmap25()
            AddHandler downloadMenuItem.Click, AddressOf OnDownloadClicked
            menu.Items.Add(downloadMenuItem)

            ' BeginGroup on the check-all and change-group items draws separators, giving three
            ' groups: remove/clear, check/uncheck, change-group/download.
            menu.Show(e.Location)

        End If

    End Sub

    Private Sub OnDeleteClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim item As DXMenuItem = TryCast(sender, DXMenuItem)
        If item Is Nothing Then
            Return
        End If

        Dim node As TreeListNode = TryCast(item.Tag, TreeListNode)
        If node Is Nothing Then
            Return
        End If

        ' The node is removed from the tree that owns it. The status count then reflects the root
        ' nodes left in ResultsTree.
        node.TreeList.DeleteNode(node)
        AppShell.GetInstance().GetMainForm().changestatusNbVideoText(ResultsTree().Nodes.Count.ToString & StringTable.GetString(2053693600) & Localization.VideoCountSuffix)

    End Sub

    Private Sub OnChangeGroupClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim item As DXMenuItem = TryCast(sender, DXMenuItem)
            If item Is Nothing Then : Return : End If

            Dim node As TreeListNode = TryCast(item.Tag, TreeListNode)
            If node Is Nothing Then : Return : End If

            ' The main form's group is switched before navigating, so the browser panel is
            ' presumably the one shown when the address loads.
            AppShell.GetInstance().GetMainForm().changeGroup(StringTable.GetString(2053688705))

            AppGlobals._browserPanel.Navigate(node(7).ToString)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnOpenPageClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles _buttonOpenPage.Click

        AppShell.GetInstance().GetMainForm().changeGroup(StringTable.GetString(2053688705))

        ' This uses the column 7 value DisplayNode stored, so it opens the row last shown, not
        ' necessarily the selected one.
        AppGlobals._browserPanel.Navigate(CStr(PreviewPictureBox().Tag))

    End Sub

    Private Sub OnDownloadClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim item As DXMenuItem = TryCast(sender, DXMenuItem)
        If item Is Nothing Then : Return : End If

        Dim node As TreeListNode = TryCast(item.Tag, TreeListNode)
        If node Is Nothing Then : Return : End If

        ' Downloads are refused once the download list holds 5 or more entries, unless
        ' NativeNetwork.IsUpdating is set. And does not short-circuit, so the list is counted even
        ' while updating.
        If (NativeNetwork.IsUpdating = False) And AppGlobals.DownloadPanel.GetDownloadList().Nodes.Count >= 5 Then
            MsgBox(Localization.DownloadLimitMessage, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
            Return
        End If

        ' Column 0 and column 7 of the node are passed, matching the picture box Tag and title
        ' label used by OnDownloadCurrentClicked.
        AppGlobals.DownloadPanel.downloadURLAsync(node(0).ToString, node(7).ToString, True)

    End Sub

    Private Sub OnCheckAllClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Only root nodes are visited, so child nodes keep their check state.
            If ResultsTree().Nodes.Count = 0 Then : Return : End If

            Dim i As Integer
            Dim node As TreeListNode

            ' Setting Checked here marks the rows DownloadSelected queues along with selected
            ' rows.
            For i = 0 To ResultsTree().Nodes.Count - 1

                node = ResultsTree().Nodes(i)
                node.Checked = True

            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnUncheckAllClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            If ResultsTree().Nodes.Count = 0 Then : Return : End If

            Dim i As Integer
            Dim node As TreeListNode

            For i = 0 To ResultsTree().Nodes.Count - 1
                node = ResultsTree().Nodes(i)
                node.Checked = False
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnDownloadCurrentClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles _buttonDownloadCurrent.Click

        If (NativeNetwork.IsUpdating = False) And AppGlobals.DownloadPanel.GetDownloadList().Nodes.Count >= 5 Then
            MsgBox(Localization.DownloadLimitMessage, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
            Return
        End If

        ' Passes the shown row's title and column 7 value, the same pair OnDownloadClicked passes
        ' for a menu row.
        AppGlobals.DownloadPanel.downloadURLAsync(DetailTitleLabel().Text, CStr(PreviewPictureBox().Tag), True)

    End Sub

    Public Sub DownloadSelected() Handles _buttonDownload.Click

        Try
            ' Index 0 of the view combo means the tree view. Any other index downloads from the
            ' gallery's checked items instead.
            If ViewCombo().SelectedIndex = 0 Then

                If ResultsTree().Nodes.Count = 0 Then : Return : End If

                Dim i As Integer

                For i = 0 To ResultsTree().Nodes.Count - 1

                    ' The limit is checked again before every row, even rows that are not queued.
                    ' A run can stop partway, with the earlier rows already handed to the download
                    ' panel.
                    If (NativeNetwork.IsUpdating = False) And AppGlobals.DownloadPanel.GetDownloadList().Nodes.Count >= 5 Then
                        MsgBox(Localization.DownloadLimitMessage, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
                        Return
                    End If

                    Dim currentVideoNode As TreeListNode = ResultsTree().Nodes(i)
                    ' A row is queued when it is checked or selected, so with nothing checked the
                    ' current selection alone is downloaded.
                    If currentVideoNode.Checked Or currentVideoNode.Selected Then
                        AppGlobals.DownloadPanel.downloadURLAsync(currentVideoNode(0).ToString, currentVideoNode(7).ToString, True)

                    End If

                Next

            Else

                For Each item As GalleryItem In _gallery.GetGalleryControl().Gallery.GetCheckedItems
                    If (NativeNetwork.IsUpdating = False) And AppGlobals.DownloadPanel.GetDownloadList().Nodes.Count >= 5 Then
                        MsgBox(Localization.DownloadLimitMessage, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
                        Return
                    End If
                    Dim link, title As String
                    link = String.Empty
                    title = String.Empty
                    ' The gallery item's caption is parsed with Val and passed as a number, so a
                    ' caption that is not numeric gives 0. link and title start empty, and
                    ' whatever GetItemLink leaves in them is queued.
                    _gallery.GetItemLink(CInt(Val(item.Caption)), link, title)
                    AppGlobals.DownloadPanel.downloadURLAsync(title, link, True)
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnClearClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ClearDetails()

        ' Details are cleared before the nodes, and the focus change that Clear may raise is
        ' handled by the empty-tree check in OnFocusedNodeChanged.
        ResultsTree().Nodes.Clear()

        ' An empty status text replaces the count, instead of showing zero.
        AppShell.GetInstance().GetMainForm().changestatusNbVideoText(String.Empty)

        If _gallery IsNot Nothing Then
            _gallery.ClearItems()
        End If

    End Sub

    Private Sub OnEnterKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _textSearch.KeyDown

        ' Only Enter starts a search; other keys go on to the text box as usual.
        If e.KeyCode = Keys.Enter Then
            StartSearch()
        End If

    End Sub

    Private Sub OnPlayButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles _buttonPlay.Click
        OnPlayRequested(sender, e)
    End Sub

    Private Sub ShowResolvedLink(ByVal link As String)

        ' This can be reached from a thread other than the UI thread. If so, it calls itself again
        ' on the UI thread through the delegate, and only the Else branch touches the controls.
        If Me.InvokeRequired Then

            ' Invoke blocks the calling thread until the UI thread has shown the link.
            Me.Invoke(New ShowResolvedLinkHandler(AddressOf ShowResolvedLink), New Object() {link})

        Else
            PreviewPictureBox().Visible = False
            _playerPanel.Visible = True
            _playerPanel.ShowQualities(link)

        End If

    End Sub

    Private Sub LaunchProcess(ByVal maQualite As Integer, ByVal ss As String, ByVal by As String, ByVal arguments As String)

        Try
            ' viXy.exe is started from the startup folder with arguments as its parameters. It runs
            ' without a window, its output is not captured, and it is not waited for.
            Dim vixy As New Process()

            vixy.StartInfo.UseShellExecute = False
            vixy.StartInfo.RedirectStandardOutput = False
            vixy.StartInfo.RedirectStandardError = False
            vixy.StartInfo.CreateNoWindow = True
            vixy.StartInfo.FileName = "viXy.exe"
            vixy.StartInfo.Arguments = arguments
            vixy.StartInfo.WorkingDirectory = Application.StartupPath
            ' If the start fails, for example because the file is not in the startup folder, the
            ' exception is caught and ignored, and the caller gets no result either way.
            vixy.Start()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PlayCurrentVideo()

        ' Site tags "F" and "D", or the audio-only option, ask the downloader for the link
        ' asynchronously. Other rows open the player's quality list directly from the stored tags.
        If (DetailTitleLabel().Tag = "F" Or _audioOnlyItem.Checked Or DetailTitleLabel().Tag = "D") Then

            Try
                ' The downloader is cast to videoDownloaderLib.Ilink and given the picture Tag
                ' (column 7). The call only starts the request, and nothing here shows the result.
                Dim resolver As videoDownloaderLib.Ilink = CType(GetDownloader(), videoDownloaderLib.Ilink)
                resolver.getVideoLinkAsync(CStr(PreviewPictureBox().Tag))
            Catch ex As Exception

            End Try

        Else

            PreviewPictureBox().Visible = False
            _playerPanel.Visible = True
            ' Passes column 7, the site tag from column 5 and the column 8 value, all stored by
            ' DisplayNode.
            _playerPanel.ShowQualities(CStr(PreviewPictureBox().Tag), CStr(DetailTitleLabel().Tag), CStr(DownloadCurrentButton().Tag))

        End If

    End Sub

    Private Sub OnPlayRequested(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Play button and a double-click on the tree both end here.
        PlayCurrentVideo()
    End Sub

End Class
