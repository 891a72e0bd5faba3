' Handles the download panel's user input and a timer that turns queued page URLs into media
' links. On each ResolveTimer tick, items in NativeNetwork.DownloadItems that need resolving get a
' title, a destination path and a link. These come from a locally found script, from a synchronous
' lookup for one URL pattern, or from an asynchronous lookup started on myDownloaderAsync. The
' destination uses NativeNetwork.DownloadFolder, which BrowseFolder sets, and AppGlobals.IsLoading
' is held True while an item is rewritten. The quality combo sets AppGlobals.ChosenFormat and
' KeepIntermediateFiles and decides whether FormatOptionsButton is enabled.
Imports Microsoft.Win32
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports Interfaces

Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraBars

Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl

    Implements IHost


#Region "THREADING"

    ''' <summary>
    ''' The item is passed ByRef, so a method of this shape can hand a different DownloadItem back
    ''' to its caller.
    ''' </summary>
    Private Delegate Sub AddListItemHandler(ByVal pageUrl As String, ByVal title As String, ByVal mediaLink As String, ByRef item As DownloadItem)

    Private Delegate Sub FlagChangedHandler(ByVal value As Boolean)

    Private Delegate Sub ChangeUidCallback(ByVal oldRowId As String, ByVal newRowId As String)

    Private Delegate Sub ModifyTitleHandler(ByVal rowId As String, ByVal title As String)


#End Region

#Region "DELEGATE ADD TO LIST"


    ''' <summary>
    ''' Carries everything one row shows, keyed by its row id: image index, status and percent text,
    ''' progress value, bar colour and remaining text.
    ''' </summary>
    Private Delegate Sub ModifyItemHandler(ByVal rowId As String, ByVal imageIndex As Integer, ByVal statusText As String, ByVal percentText As String, ByVal progress As Long, ByVal barColor As Color, ByVal remainingText As String)

#End Region

#Region "EVENTS"

#Region "INPUT"

    Private Sub OnFocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)

    End Sub


    Private Sub OnDeleteKeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DownloadTree.KeyDown
        ' Only the Delete key removes the selected items; every other key is ignored here.
        If (e.KeyCode = Keys.Delete) Then
            RemoveSelectedItems()
        End If
    End Sub


    Private Sub OnPanelPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub


    ''' <summary>
    ''' Resolves links for queued items flagged NeedsResolve. Items with a local script are all
    ''' handled in one pass. Otherwise at most one other item is handled per call.
    ''' </summary>
    Private Sub ResolveAllLinks(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResolveTimer.Tick
        Dim i As Integer
        ' Counts flagged items across the whole array: one item resolving gives 1, so this tick
        ' may start another; two give 2 and the tick does nothing.
        Dim resolvingCount As Integer = 0
        Dim scriptPath, linkUrl, title As String
        Dim vimeoLink, vimeoTitle As String

        ' Null slots in NativeNetwork.DownloadItems are skipped here and in the loop below.
        For i = 0 To NativeNetwork.DownloadItems.Length - 1
            If NativeNetwork.DownloadItems(i) IsNot Nothing AndAlso NativeNetwork.DownloadItems(i).IsResolving Then
                resolvingCount = resolvingCount + 1
            End If
        Next

        ' Nothing is resolved while two or more items are resolving. That count includes items
        ' waiting on the async lookup started below.
        If resolvingCount < 2 Then
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                ' An item qualifies only when NeedsResolve is True and IsResolving is False.
                If NativeNetwork.DownloadItems(i) IsNot Nothing AndAlso (NativeNetwork.DownloadItems(i).NeedsResolve And Not NativeNetwork.DownloadItems(i).IsResolving) Then
                    scriptPath = String.Empty
                    ' Without a local script the item goes to the Else branch. If a script is
                    ' found but fails to compile, or _downloadScript is Nothing, the item keeps
                    ' its flags and is retried on a later tick, while the loop moves on to the
                    ' next item.
                    If TryFindLocalCopy(NativeNetwork.DownloadItems(i).PageUrl, scriptPath) Then
                        If CompileScript(scriptPath) Then
                            ' Both outputs are reset for each item, so values from an earlier item
                            ' in this loop cannot carry over if the script leaves them unchanged.
                            title = String.Empty
                            linkUrl = String.Empty
                            If _downloadScript IsNot Nothing Then
                                _downloadScript.getDownloadLink(NativeNetwork.DownloadItems(i).PageUrl, linkUrl, title)
                                ' IsLoading stays True from PrepareItems until the item's fields
                                ' and flags are rewritten, and is set False again at the end of
                                ' this branch.
                                AppGlobals.IsLoading = True
                                NativeNetwork.PrepareItems()
                                title = NativeNetwork.FormatTitle(title, StringTable.wl(2053686045))
                                ' Cap, then trim, then default: a 300-character title keeps its
                                ' first 255 characters, and trimming may shorten it further. A
                                ' title that ends up empty is replaced by a fixed string-table
                                ' title.
                                If title.Length > 255 Then
                                    title = title.Substring(0, 255)
                                End If
                                title = title.Trim()
                                If title.Length = 0 Then
                                    title = StringTable.wl(2053688776)
                                End If
                                ' The path is NativeNetwork.DownloadFolder (the folder chosen in BrowseFolder),
                                ' then the title, then a fixed suffix.
                                NativeNetwork.DownloadItems(i).SetDestination(NativeNetwork.DownloadFolder & title & StringTable.wl(2053698042))
                                modifyListItemTitle(NativeNetwork.DownloadItems(i).RowId, title)
                                NativeNetwork.DownloadItems(i).Title = title
                                NativeNetwork.DownloadItems(i).MediaLink = linkUrl
                                ' Clearing both flags marks the item done, so neither loop in this
                                ' method selects it again.
                                NativeNetwork.DownloadItems(i).IsResolving = False
                                NativeNetwork.DownloadItems(i).NeedsResolve = False
                                AppGlobals.IsLoading = False
                            End If
                        End If
                    Else
                        ' This is a case-insensitive substring test of the page URL against a
                        ' string-table entry. A match is resolved synchronously by getWebLinkVimeo
                        ' and then handled like the script branch.
                        If InStr(LCase(NativeNetwork.DownloadItems(i).PageUrl.ToLower()), LCase(StringTable.wl(2053686189))) > 0 Then
                            vimeoTitle = String.Empty
                            vimeoLink = String.Empty
                            vimeoLink = getWebLinkVimeo(NativeNetwork.DownloadItems(i).PageUrl, vimeoTitle)
                            AppGlobals.IsLoading = True
                            NativeNetwork.PrepareItems()
                            vimeoTitle = NativeNetwork.FormatTitle(vimeoTitle, StringTable.wl(2053686045))
                            If vimeoTitle.Length > 255 Then
                                vimeoTitle = vimeoTitle.Substring(0, 255)
                            End If
                            vimeoTitle = vimeoTitle.Trim()
                            If vimeoTitle.Length = 0 Then
                                vimeoTitle = StringTable.wl(2053688776)
                            End If
                            NativeNetwork.DownloadItems(i).SetDestination(NativeNetwork.DownloadFolder & vimeoTitle & StringTable.wl(2053698042))
                            modifyListItemTitle(NativeNetwork.DownloadItems(i).RowId, vimeoTitle)
                            NativeNetwork.DownloadItems(i).Title = vimeoTitle
                            NativeNetwork.DownloadItems(i).MediaLink = vimeoLink
                            NativeNetwork.DownloadItems(i).IsResolving = False
                            NativeNetwork.DownloadItems(i).NeedsResolve = False
                            AppGlobals.IsLoading = False
                            ' Ends the pass after one synchronous lookup, which also skips
                            ' starting the async lookup below for this item.
                            Exit For
                        End If
                        ' The item is flagged resolving before the async call, so later passes
                        ' skip it and it counts toward the limit above. The loop then stops, so
                        ' only one lookup starts per call.
                        NativeNetwork.DownloadItems(i).IsResolving = True
                        myDownloaderAsync.getVideoLinkAsync(NativeNetwork.DownloadItems(i).PageUrl)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub


    Private Sub UpdateFormatState(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityCombo.SelectedIndexChanged, QualityCombo.TextChanged
        ' NativeNetwork.IsUpdating stops the window from opening while an update is in progress. This
        ' branch returns before the setting is saved.
        If Not NativeNetwork.IsUpdating And QualityCombo.Text.ToUpper() = StringTable.wl(2053697805) Then
            QualityCombo.Text = StringTable.wl(2053699443)
            MainApp.aus().avg().Show()
            Return
        End If
        ' Only an exact match is copied into AppGlobals.ChosenFormat and disables FormatOptionsButton. Any other
        ' value fetches the format instead.
        If QualityCombo.Text = StringTable.wl(2053699138) Then
            AppGlobals.ChosenFormat = QualityCombo.Text
            FormatOptionsButton.Enabled = False
        Else
            FormatOptionsButton.Enabled = True
            retrieveFormat()
        End If
        ' KeepIntermediateFiles is True only for an exact match with this entry; every other value
        ' sets it False.
        If QualityCombo.Text = StringTable.wl(2053697903) Then
            AppGlobals.KeepIntermediateFiles = True
        Else
            AppGlobals.KeepIntermediateFiles = False
        End If
        ' This runs on every change that gets past the early return, even when AppGlobals.ChosenFormat
        ' was not changed above.
        AppDataPaths.ReadIniObject(StringTable.wl(2053696777), StringTable.wl(2053699424), AppGlobals.ChosenFormat)
    End Sub


    Private Sub OnKeepPreviewChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeepPreviewCheck.CheckedChanged
        ' Unchecking blanks the current video's screen if one exists; checking only updates the
        ' flag.
        AppGlobals.KeepPreview = KeepPreviewCheck.Checked
        If Not AppGlobals.KeepPreview AndAlso AppGlobals.CurrentVideo IsNot Nothing Then
            AppGlobals.CurrentVideo.blankScreen()
        End If
    End Sub


#End Region



#Region "MENU"

    Private Sub OnDownloadRequested(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles StartButton.Click
        ' The input box text is passed as typed, with no trimming or check for empty text here.
        downloadURL(InputTextBox.Text)
    End Sub


    Private Sub BrowseFolder(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles SelectFolderButton.Click
        ' Exceptions are discarded. If one occurs after DownloadFolder is set, LocationTextBox still shows
        ' the old folder.
        Try
            FolderDialog.ShowDialog()
            ' An empty SelectedPath leaves the folder, the stored setting and the text box
            ' unchanged.
            If (FolderDialog.SelectedPath <> String.Empty) Then
                ' Appending the separator lets later code join folder and title directly. A
                ' selected C:\Videos becomes C:\Videos\, so a title Clip yields C:\Videos\Clip
                ' plus the fixed suffix.
                NativeNetwork.DownloadFolder = FolderDialog.SelectedPath & IO.Path.DirectorySeparatorChar
                NativeNetwork.FormatTitle(NativeNetwork.DownloadFolder)
                AppDataPaths.ReadIniObject(StringTable.wl(2053699093), StringTable.wl(2053699168), NativeNetwork.DownloadFolder)
                LocationTextBox.Text = NativeNetwork.DownloadFolder
            End If

        Catch ex As Exception

        End Try
    End Sub



    Private Sub OpenDownloadFolder(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles OpenFolderButton.Click
        AppDataPaths.OpenWithShell(NativeNetwork.DownloadFolder, NativeNetwork.DownloadFolder, String.Empty)
    End Sub

    Private Sub ShowFormatOptions(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles FormatOptionsButton.Click
        ' UpdateFormatState disables FormatOptionsButton when QualityCombo holds the exact entry
        ' it copies into ChosenFormat, so this form opens for the other format choices.
        MainApp.aus().GetFormatOptionsForm().Show()

    End Sub


#End Region


#End Region

End Class
