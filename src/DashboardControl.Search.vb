' Runs the search panel of the dashboard. InitializeView restores keywords, result limit, sort,
' view mode, site check items and download mode from one INI section, then builds the download
' drop-down. StartSearch collects those settings and passes them to _searchService. The service's
' SearchBegin, ResultFound, PageStatusChanged and SearchEnd events are handled below, and each UI
' update is sent to the control's thread through Invoke before any control is touched. Results are
' kept as rows of ResultsTree, which also act as the source that the gallery view is rebuilt from.
Imports System.Runtime.InteropServices
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList.Nodes

Partial Public NotInheritable Class DashboardControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every value here is read from the same INI section, and an empty string is the not-found
    ''' default, so a missing file or key falls to the else branches. SortCombo and ViewCombo must
    ''' already hold at least one item, because the fallbacks read Items(0). ApplyLocalizedText
    ''' refills SortCombo and resets its Text, so if it runs after this, the restored sort choice is
    ''' lost.
    ''' </summary>
    Public Sub InitializeView()
        ' Restores the last keywords as stored. A missing key leaves the box empty, and
        ' StartSearch will then refuse to search.
        SearchBox.Text = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673458), String.Empty)
        Dim index As Integer
        ' The limit is stored as text. An empty value is replaced with a fixed default from
        ' StringTable so the spin editor never starts blank.
        Dim value As String = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673411), String.Empty)
        If value.Length = 0 Then
            LimitSpin.Text = StringTable.GetString(2053688909)
        Else
            LimitSpin.Text = value
        End If

        ' The sort and view choices are restored by their displayed text, not by index. When
        ' nothing is stored, the first item of each list is used.
        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673425), String.Empty)
        If value.Length > 0 Then
            SortCombo.Text = value
        Else
            SortCombo.Text = CStr(SortCombo.Items(0))
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053672992), String.Empty)
        If value.Length > 0 Then
            ViewCombo.Text = value
        Else
            ViewCombo.Text = CStr(ViewCombo.Items(0))
        End If

        ' Val(value) = 1 checks the item, and any other stored text unchecks it. When the key is
        ' missing, only this first site item defaults to checked.
        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673009), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671439)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671439)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671439)).CheckState = CheckState.Checked
        End If

        ' This and each later site item use the same Val rule but default to unchecked when the
        ' key is missing. With no saved settings, the first site item above is the only one of
        ' these ten that starts checked.
        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053672965), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671449)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671449)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671449)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673067), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671498)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671498)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671498)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673087), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671492)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671492)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671492)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673026), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671535)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671535)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671535)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673046), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053669601)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053669601)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053669601)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673124), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671545)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671545)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671545)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673103), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053672577)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053672577)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053672577)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673107), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671370)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671370)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671370)).CheckState = CheckState.Unchecked
        End If

        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673191), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671057)).CheckState = CheckState.Checked
            Else
                SitesCombo.CheckBoxItems(StringTable.GetString(2053671057)).CheckState = CheckState.Unchecked
            End If
        Else
            SitesCombo.CheckBoxItems(StringTable.GetString(2053671057)).CheckState = CheckState.Unchecked
        End If

        ' The download mode is one key for both menu items. Val = 1 starts with download-all
        ' checked, any other stored text starts with audio-only checked, and a missing key behaves
        ' like 1. Both branches create the pair with opposite states, so exactly one is checked
        ' from the start, matching what the click handlers keep.
        value = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053673163), String.Empty)
        If value.Length > 0 Then
            If Val(value) = 1 Then
                _downloadAllItem = New DXMenuCheckItem(StringTable.GetString(2053673182), True, Nothing, AddressOf OnDownloadAllItemClick)
                _audioOnlyItem = New DXMenuCheckItem(StringTable.GetString(2053673767), False, Nothing, AddressOf OnAudioOnlyItemClick)
            Else
                _downloadAllItem = New DXMenuCheckItem(StringTable.GetString(2053673182), False, Nothing, AddressOf OnDownloadAllItemClick)
                _audioOnlyItem = New DXMenuCheckItem(StringTable.GetString(2053673767), True, Nothing, AddressOf OnAudioOnlyItemClick)
            End If
        Else
            _downloadAllItem = New DXMenuCheckItem(StringTable.GetString(2053673182), True, Nothing, AddressOf OnDownloadAllItemClick)
            _audioOnlyItem = New DXMenuCheckItem(StringTable.GetString(2053673767), False, Nothing, AddressOf OnAudioOnlyItemClick)
        End If

        ' Each call builds a new menu and new item instances and replaces the previous ones. Add
        ' returns the position of the item just added, and that position is used to set the Tag on
        ' that same item.
        _menuDownload = New DXPopupMenu()
        index = _menuDownload.Items.Add(_downloadAllItem)
        _menuDownload.Items(index).Tag = StringTable.GetString(2053673741)
        index = _menuDownload.Items.Add(_audioOnlyItem)
        _menuDownload.Items(index).Tag = StringTable.GetString(2053673746)
        ' The menu only shows once it is attached as the drop-down of the download button.
        DownloadCurrentButton.DropDownControl = _menuDownload
    End Sub

    ''' <summary>
    ''' The two check items behave as a radio pair, so exactly one stays checked after either is
    ''' clicked. _isUpdatingChecks is held True while Checked is changed here, so any call back into
    ''' either handler returns at once instead of recursing or undoing the change.
    ''' </summary>
    Private Sub OnDownloadAllItemClick(sender As Object, e As EventArgs)
        If _isUpdatingChecks Then
            Return
        End If
        _isUpdatingChecks = True
        If _audioOnlyItem.Checked Then
            _audioOnlyItem.Checked = False
        End If
        If Not _downloadAllItem.Checked Then
            _downloadAllItem.Checked = True
        End If
        _isUpdatingChecks = False
    End Sub

    ''' <summary>
    ''' Mirror of OnDownloadAllItemClick with the roles swapped. It uses the same _isUpdatingChecks
    ''' guard and ends with audio-only checked and download-all unchecked.
    ''' </summary>
    Private Sub OnAudioOnlyItemClick(sender As Object, e As EventArgs)
        If _isUpdatingChecks Then
            Return
        End If
        _isUpdatingChecks = True
        If _downloadAllItem.Checked Then
            _downloadAllItem.Checked = False
        End If
        If Not _audioOnlyItem.Checked Then
            _audioOnlyItem.Checked = True
        End If
        _isUpdatingChecks = False
    End Sub

    ''' <summary>
    ''' Requires ResultsTree to have at least five columns and ViewCombo to already hold two
    ''' items, since both are assigned by index. Setting SortCombo.Text here replaces any sort
    ''' restored by InitializeView.
    ''' </summary>
    Public Sub ApplyLocalizedText()
        IntroLabel.Text = Localization.IntroText
        SearchButton.Text = Localization.SearchButtonText
        KeywordsCaptionLabel.Text = Localization.KeywordsCaptionText
        SortCaptionLabel.Text = Localization.SortCaptionText
        LimitCaptionLabel.Text = Localization.LimitCaptionText
        ' Clearing first means repeated calls do not add duplicate entries. The add order fixes
        ' the SelectedIndex that StartSearch sends to the service: 0 for relevance, 1 for
        ' published, 2 for rating.
        SortCombo.Items.Clear()
        SortCombo.Items.Add(Localization.RelevanceText)
        SortCombo.Items.Add(Localization.PublishedText)
        SortCombo.Items.Add(Localization.RatingText)
        SortCombo.Text = Localization.RelevanceText
        SitesCaptionLabel.Text = Localization.HeaderText
        ' These column positions match the order of values in AddResultNode: 0 title, 1
        ' description, 2 duration, 3 published, 4 author. Renaming or reordering columns must keep
        ' the two in step.
        ResultsTree.Columns(0).Caption = Localization.TitleText
        ResultsTree.Columns(1).Caption = Localization.DescriptionText
        ResultsTree.Columns(2).Caption = Localization.DurationText
        ResultsTree.Columns(3).Caption = Localization.PublishedText
        ResultsTree.Columns(4).Caption = Localization.AuthorText
        ' Both detail captions join the localized word with the same StringTable suffix, so they
        ' stay alike in every language.
        DurationCaptionLabel.Text = Localization.DurationText & StringTable.GetString(2053688461)
        PublishedCaptionLabel.Text = Localization.PublishedText & StringTable.GetString(2053688461)
        DownloadCurrentButton.Text = Localization.DownloadText
        OpenPageButton.Text = Localization.OpenPageText
        ' Index 0 is the list view and index 1 is the gallery view. OnViewSelectionChanged and
        ' AddResultNode test SelectedIndex against exactly these two values.
        ViewCombo.Items(0) = Localization.ListViewText
        ViewCombo.Items(1) = Localization.GalleryViewText
    End Sub

    ''' <summary>
    ''' Only raises the service's cancel flag and stops nothing directly. With no service it does
    ''' nothing.
    ''' </summary>
    Public Sub CancelSearch()
        If _searchService IsNot Nothing Then
            _searchService.CancelRequested = True
        End If
    End Sub

    ''' <summary>
    ''' A click during a running search is ignored, so this control starts at most one search at a
    ''' time.
    ''' </summary>
    Public Sub StartSearch() Handles _buttonSearch.Click
        If _searchService IsNot Nothing AndAlso _searchService.IsSearching Then
            Return
        End If
        AppShell.GetInstance().GetMainForm().changeBarErrorText(String.Empty)
        ' Clears any cancel request left over from an earlier CancelSearch before the new search
        ' is prepared.
        _searchService.CancelRequested = False
        ' An empty keyword box returns before anything is cleared, so the previous results,
        ' details and count stay on screen.
        If SearchBox.Text.Length = 0 Then
            MsgBox(Localization.EnterKeywordsText, MsgBoxStyle.Information)
            Return
        End If
        ' The details, tree rows, count text and gallery are all cleared before the new search, so
        ' results from the old and new search never mix.
        ClearDetails()
        ResultsTree.Nodes.Clear()
        AppShell.GetInstance().GetMainForm().changestatusNbVideoText(String.Empty)
        If _gallery IsNot Nothing Then
            _gallery.ClearItems()
        End If

        ' Builds the site list from the checked site items in list order, joined by a separator.
        ' If nothing is checked, the list stays empty.
        Dim index As Integer
        Dim sites As String = String.Empty
        For index = 0 To SitesCombo.CheckBoxItems.Count - 1
            If SitesCombo.CheckBoxItems(index).CheckState = CheckState.Checked Then
                If sites.Length > 0 Then
                    sites &= StringTable.GetString(2053697595)
                End If
                sites &= SitesCombo.CheckBoxItems(index).Text
            End If
        Next
        ' The limit goes through Val and then CLng. Val reads leading numeric text and gives 0 for
        ' non-numeric text: "25abc" becomes 25 and "abc" becomes 0. CLng rounds to the nearest
        ' whole number, with halves going to even, so "12.6" becomes 13 and "12.5" becomes 12.
        _searchService.Search(SearchBox.Text, SortCombo.SelectedIndex, CLng(Val(LimitSpin.Text)), sites)
    End Sub

    ''' <summary>
    ''' Called from service events that may arrive on another thread. In that case it calls itself
    ''' again through Invoke with the same nine arguments and waits, so the else branch only runs on
    ''' the control's thread.
    ''' </summary>
    Private Sub AddResultNode(url As String, title As String, description As String, thumbnailUrl As String, author As String, published As String, duration As String, site As String, videoId As String)
        If Me.InvokeRequired Then
            Me.Invoke(New AddResultNodeHandler(AddressOf AddResultNode), New Object() {url, title, description, thumbnailUrl, author, published, duration, site, videoId})
        Else
            ' BeginUnboundLoad and EndUnboundLoad surround the append so the tree updates once per
            ' row. Any exception inside the Try is caught and dropped, and because EndUnboundLoad
            ' sits after the Try, it still runs.
            ResultsTree.BeginUnboundLoad()
            ' A Nothing parent makes every result a root node, so the tree is a flat list.
            Dim parentNode As TreeListNode = Nothing
            Try
                ' The value order is 0 title, 1 description, 2 duration, 3 published, 4 author, 5
                ' site (upper-cased), 6 thumbnail URL, 7 URL, 8 video id. OnViewSelectionChanged
                ' reads rows back by these positions.
                Dim node As TreeListNode = ResultsTree.AppendNode(New Object() {title, description, duration, published, author, site.ToUpper(), thumbnailUrl, url, videoId}, parentNode)
                ' The icon is picked by comparing the upper-cased site with StringTable names,
                ' setting both the normal and the selected image. The indexes used are 0 to 5, 7
                ' and 10 to 13. A site matching none of them keeps the node's default image index.
                If site.ToUpper() = StringTable.GetString(2053681798) Then
                    node.ImageIndex = 0
                End If
                If site.ToUpper() = StringTable.GetString(2053681798) Then
                    node.SelectImageIndex = 0
                End If
                If site.ToUpper() = StringTable.GetString(2053681808) Then
                    node.ImageIndex = 1
                End If
                If site.ToUpper() = StringTable.GetString(2053681808) Then
                    node.SelectImageIndex = 1
                End If
                If site.ToUpper() = StringTable.GetString(2053681894) Then
                    node.ImageIndex = 2
                End If
                If site.ToUpper() = StringTable.GetString(2053681894) Then
                    node.SelectImageIndex = 2
                End If
                If site.ToUpper() = StringTable.GetString(2053681904) Then
                    node.ImageIndex = 3
                End If
                If site.ToUpper() = StringTable.GetString(2053681904) Then
                    node.SelectImageIndex = 3
                End If
                If site.ToUpper() = StringTable.GetString(2053681857) Then
                    node.ImageIndex = 4
                End If
                If site.ToUpper() = StringTable.GetString(2053681857) Then
                    node.SelectImageIndex = 4
                End If
                If site.ToUpper() = StringTable.GetString(2053681874) Then
                    node.ImageIndex = 5
                End If
                If site.ToUpper() = StringTable.GetString(2053681874) Then
                    node.SelectImageIndex = 5
                End If
                If site.ToUpper() = StringTable.GetString(2053684536) Then
                    node.ImageIndex = 7
                End If
                If site.ToUpper() = StringTable.GetString(2053684536) Then
                    node.SelectImageIndex = 7
                End If
                If site.ToUpper() = StringTable.GetString(2053684500) Then
                    node.ImageIndex = 10
                End If
                If site.ToUpper() = StringTable.GetString(2053684500) Then
                    node.SelectImageIndex = 10
                End If
                If site.ToUpper() = StringTable.GetString(2053684576) Then
                    node.ImageIndex = 11
                End If
                If site.ToUpper() = StringTable.GetString(2053684576) Then
                    node.SelectImageIndex = 11
                End If
                If site.ToUpper() = StringTable.GetString(2053684594) Then
                    node.ImageIndex = 12
                End If
                If site.ToUpper() = StringTable.GetString(2053684594) Then
                    node.SelectImageIndex = 12
                End If
                If site.ToUpper() = StringTable.GetString(2053684556) Then
                    node.ImageIndex = 13
                End If
                If site.ToUpper() = StringTable.GetString(2053684556) Then
                    node.SelectImageIndex = 13
                End If
            Catch ex As Exception
            End Try
            ResultsTree.EndUnboundLoad()
            ' The gallery is only fed live while the gallery view is selected. In list view, rows
            ' are copied into it later by OnViewSelectionChanged.
            If ViewCombo.SelectedIndex = 1 Then
                _gallery.AddItem(url, title, description, thumbnailUrl, author, published, duration, site, videoId)
            End If
            ' The count is refreshed after every row. For example, after the third result it reads
            ' "3" followed by the StringTable separator and the localized videos word.
            AppShell.GetInstance().GetMainForm().changestatusNbVideoText(ResultsTree.Nodes.Count.ToString() & StringTable.GetString(2053693600) & Localization.VideosText)
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex 0 shows the tree and 1 shows the gallery. Any other index leaves visibility
    ''' unchanged.
    ''' </summary>
    Private Sub OnViewSelectionChanged(sender As Object, e As EventArgs) Handles _comboViewMode.SelectedIndexChanged
        If ViewCombo.SelectedIndex = 0 Then
            ResultsTree.Visible = True
            _gallery.Visible = False
        ElseIf ViewCombo.SelectedIndex = 1 Then
            ResultsTree.Visible = False
            _gallery.Visible = True
            ' Rebuilds the gallery from the tree rows, mapping the stored column positions back to
            ' AddItem's parameter order: 7 url, 0 title, 1 description, 6 thumbnail, 4 author, 3
            ' published, 2 duration, 5 site, 8 id. The site passed here is the upper-cased copy
            ' held in the row.
            If ResultsTree.Nodes.Count > 0 Then
                For index As Integer = 0 To ResultsTree.Nodes.Count - 1
                    _gallery.AddItem(CStr(ResultsTree.Nodes(index)(7)), CStr(ResultsTree.Nodes(index)(0)), CStr(ResultsTree.Nodes(index)(1)), CStr(ResultsTree.Nodes(index)(6)), CStr(ResultsTree.Nodes(index)(4)), CStr(ResultsTree.Nodes(index)(3)), CStr(ResultsTree.Nodes(index)(2)), CStr(ResultsTree.Nodes(index)(5)), CStr(ResultsTree.Nodes(index)(8)))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forwards to AddResultNode, which handles the thread marshalling itself.
    ''' </summary>
    Private Sub OnResultFound(url As String, title As String, description As String, thumbnailUrl As String, author As String, published As String, duration As String, site As String, videoId As String) Handles _searchService.ResultFound
        AddResultNode(url, title, description, thumbnailUrl, author, published, duration, site, videoId)
    End Sub

    ''' <summary>
    ''' The Finally block makes sure the idle state comes back even if the count update throws.
    ''' SetSearchState does not write the count text when enabling, so the final count set just
    ''' before it stays visible.
    ''' </summary>
    Private Sub FinishSearch() Handles _searchService.SearchEnd
        Try
            AppShell.GetInstance().GetMainForm().changestatusNbVideoText(ResultsTree.Nodes.Count.ToString() & StringTable.GetString(2053693600) & Localization.VideosText)
        Catch ex As Exception
        Finally
            SetSearchState(True, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the panel to its busy state and shows the searching text in both the page status
    ''' and the count status.
    ''' </summary>
    Private Sub BeginSearch() Handles _searchService.SearchBegin
        SetSearchState(False, Localization.SearchingText)
    End Sub

    ''' <summary>
    ''' Uses the same Invoke pattern as AddResultNode, because page status events may arrive from
    ''' the service's thread.
    ''' </summary>
    Private Sub SetPageStatus(text As String)
        If Me.InvokeRequired Then
            Me.Invoke(New SetPageStatusHandler(AddressOf SetPageStatus), New Object() {text})
        Else
            AppShell.GetInstance().GetMainForm().changestatusPageText(text)
        End If
    End Sub

    Private Sub OnPageStatusChanged(text As String) Handles _searchService.PageStatusChanged
        SetPageStatus(text)
    End Sub

    ''' <summary>
    ''' enabled = True is the idle state: the search button is enabled, the ready item is shown and
    ''' the busy item is hidden. False reverses all three. The status text always replaces the page
    ''' status.
    ''' </summary>
    Private Sub SetSearchState(enabled As Boolean, status As String)
        If Me.InvokeRequired Then
            Me.Invoke(New SetSearchStateHandler(AddressOf SetSearchState), New Object() {enabled, status})
        Else
            SearchButton.Enabled = enabled
            AppShell.GetInstance().GetMainForm().ReadyNavItem.Visible = enabled
            AppShell.GetInstance().GetMainForm().BusyNavItem.Visible = Not enabled
            AppShell.GetInstance().GetMainForm().changestatusPageText(status)
            ' The count text is overwritten only when going busy, so an idle transition keeps the
            ' result count that FinishSearch wrote.
            If Not enabled Then
                AppShell.GetInstance().GetMainForm().changestatusNbVideoText(status)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties the preview and text of the detail panel and hides its captions and action buttons,
    ''' so nothing from a previous result stays shown. StartSearch calls this before clearing the
    ''' tree.
    ''' </summary>
    Private Sub ClearDetails()
        PreviewPictureBox.Image = Nothing
        DetailTitleLabel.Text = String.Empty
        DetailDurationLabel.Text = String.Empty
        DetailPublishedLabel.Text = String.Empty
        DetailDescriptionLabel.Text = String.Empty
        DurationCaptionLabel.Visible = False
        PublishedCaptionLabel.Visible = False
        OpenPageButton.Visible = False
        DownloadCurrentButton.Visible = False
        PlayButton.Visible = False
    End Sub
End Class
