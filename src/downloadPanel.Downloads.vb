Imports System.Threading
Imports DevExpress.XtraTreeList
Imports videoDownloaderLib
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.IO

Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl

#Region " Public methods"

    ''' <summary>
    ''' Download a URL
    ''' </summary>
    ''' <param name="inURL">The URL to be downloaded</param>
    ''' <remarks></remarks>
    Public Sub downloadURL(ByVal inURL As String)
        ' The flag is set on every call, including an empty URL and every early exit below.
        Me._showLinkErrors = True
        Select Case inURL
            Case String.Empty
                ' An empty string is the only input rejected here, with a prompt to paste a link.
                ' Nothing else is validated before the checks below.
                MsgBox(Localization.PasteUrlInfo, MsgBoxStyle.Information, Application.ProductName)
            Case Else
                If NativeNetwork.IsUpdating = False AndAlso IsExcluded(inURL) Then
                    ' IsExcluded is consulted only while NativeNetwork.IsUpdating is False.
                    ' AndAlso skips it entirely otherwise.
                    AppShell.Forms.RegisterForm.Show()
                    Exit Sub
                End If

                ' Verify if more than 5 downloads
                If NativeNetwork.IsUpdating = False And DownloadTree.Nodes.Count >= 5 Then
                    ' This is reached when the tree already holds five or more nodes, so at most
                    ' five entries are accepted while IsUpdating is False. The check uses And, so
                    ' both operands are evaluated.
                    MsgBox(Localization.DownloadLimitInfo, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
                    Exit Sub
                End If

                ' Verify if already processed
                If Me.IsUrlQueued(inURL) Then
                    ' Duplicates are rejected before any login prompt or network work, so a
                    ' repeated paste costs nothing.
                    MsgBox(Localization.UrlAlreadyProcessedInfo, MsgBoxStyle.Information, StringTable.GetString(2053694904))
                    Exit Sub
                End If

                ' check if login information has to be asked and asks if necessary 
                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053686077))) > 0 Then
                    ' Both values come from the same INI section. If either is empty, the login
                    ' dialog is shown modally. Processing continues after it closes whatever the
                    ' user entered.
                    Dim userID As String = AppDataPaths.ReadIniString("ACCOUNTS", "LOGIN", String.Empty)
                    Dim password As String = AppDataPaths.ReadIniString("ACCOUNTS", "PASSWORD", String.Empty)
                    If userID = String.Empty Or password = String.Empty Then
                        myDownloader.setAccountSettings(StringTable.GetString(2053686019), userID, password)
                        AppShell.Forms.Accounts.ShowDialog()
                    End If

                End If

                ' InStr returns 0 when the text is absent. Both sides are lower-cased, so the
                ' match ignores case. These checks are independent, so one URL can trigger several
                ' SetSkipCaptcha calls in this order.
                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053698113))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053698130))
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053698178))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053698193))
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053698246))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053700907))
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053700894))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053700969))
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053701034))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053701028))
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053701102))) > 0 Then
                    ' The URL is prefixed and the whole of it, path and query included, becomes
                    ' lower case. Every later check, the stored item and the list entry all use
                    ' the rewritten value.
                    inURL = StringTable.GetString(2053701107) & inURL.ToLower
                End If

                If InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053700643))) > 0 Then
                    NativeNetwork.SetSkipCaptcha(StringTable.GetString(2053700657))
                End If

                Dim scriptPath As String = String.Empty
                ' Only this branch and the getWebLinkVimeo branch add an item synchronously. Other
                ' URLs are resolved by myDownloader and added elsewhere.
                If TryFindLocalCopy(inURL, scriptPath) Then
                    If CompileScript(scriptPath) Then
                        Dim videoTitle As String = String.Empty
                        Dim mediaLink As String = String.Empty
                        If Not _downloadScript Is Nothing Then
                            ' mediaLink and videoTitle are filled by the script. If the script leaves
                            ' videoTitle empty, the fallback below applies.
                            _downloadScript.getDownloadLink(inURL, mediaLink, videoTitle)
                            ' add link to the download list
                            AppGlobals.IsLoading = True
                            Dim index As Long
                            ' index is taken before PrepareItems and the resize. For example, with
                            ' Length 3 the item goes into slot 2 and the ReDim adds slot 3. The
                            ' newest item therefore fills the old last slot, and a fresh last slot
                            ' is left behind.
                            index = NativeNetwork.DownloadItems.Length - 1

                            NativeNetwork.PrepareItems()
                            Dim newItem As New DownloadItem

                            videoTitle = NativeNetwork.FormatTitle(videoTitle, StringTable.GetString(2053686045))

                            ' Titles are capped at 255 characters before trimming. A 300-character
                            ' title keeps its first 255, and Trim may shorten it further.
                            If videoTitle.Length() > 255 Then

                                videoTitle = videoTitle.Substring(0, 255)

                            End If

                            videoTitle = videoTitle.Trim()

                            ' An empty or all-blank title would give an empty file name, so a
                            ' fixed name replaces it.
                            If videoTitle.Length() = 0 Then
                                videoTitle = StringTable.GetString(2053701170)
                            End If

                            ' The destination is DownloadFolder, then the title, then a fixed suffix. A
                            ' change to the title rules above changes the file path.
                            newItem.Initialize(mediaLink, videoTitle, NativeNetwork.DownloadFolder & videoTitle & StringTable.GetString(2053698042), inURL, False)

                            ' ReDim Preserve with upper bound Length grows the array by exactly
                            ' one element.
                            ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
                            NativeNetwork.DownloadItems(index) = newItem
                            NativeNetwork.DownloadItems(index).IsRowPending = False
                            AddListItem(inURL, videoTitle, mediaLink, NativeNetwork.DownloadItems(index))
                            AppGlobals.IsLoading = False


                        End If
                    End If
                ElseIf InStr(LCase(inURL.ToLower), LCase(StringTable.GetString(2053686189))) > 0 Then
                    Dim videoTitle As String = String.Empty
                    Dim mediaLink As String = String.Empty
                    ' The result can be Nothing when either response fails the status checks. The
                    ' item is still added in that case. mediaLink takes the same argument position
                    ' as in the script branch.
                    mediaLink = getWebLinkVimeo(inURL, videoTitle)

                    ' add link to the download list
                    AppGlobals.IsLoading = True
                    Dim index As Long
                    index = NativeNetwork.DownloadItems.Length - 1

                    NativeNetwork.PrepareItems()
                    Dim newItem As New DownloadItem

                    videoTitle = NativeNetwork.FormatTitle(videoTitle, StringTable.GetString(2053686045))

                    If videoTitle.Length() > 255 Then

                        videoTitle = videoTitle.Substring(0, 255)

                    End If

                    videoTitle = videoTitle.Trim()

                    If videoTitle.Length() = 0 Then
                        videoTitle = StringTable.GetString(2053701170)
                    End If

                    newItem.Initialize(mediaLink, videoTitle, NativeNetwork.DownloadFolder & videoTitle & StringTable.GetString(2053698042), inURL, False)

                    ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
                    NativeNetwork.DownloadItems(index) = newItem
                    NativeNetwork.DownloadItems(index).IsRowPending = False
                    AddListItem(inURL, videoTitle, mediaLink, NativeNetwork.DownloadItems(index))
                    AppGlobals.IsLoading = False

                Else
                    ' No item is added here. Completion is reported through myDownloader's events.
                    myDownloader.getVideoLinkAsync(inURL)
                End If

                ' The timer starts only for URLs that pass every check above. DisableOnKeyDown
                ' stops it again.
                ClipboardTimer.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Each managed thread gets its own container, created on first use, so requests on one thread
    ''' share a cookie session. The lock is on the type, so it is shared by all panel instances.
    ''' </summary>
    Private Function GetThreadCookies() As CookieContainer
        Dim threadId As Integer = Thread.CurrentThread.ManagedThreadId
        Dim container As CookieContainer
        SyncLock GetType(downloadPanel)
            If Not _cookieContainers.ContainsKey(threadId) Then
                container = New CookieContainer()
                _cookieContainers.Add(threadId, container)
            End If
            container = _cookieContainers(threadId)
        End SyncLock
        Return container
    End Function

    Public Function CreateRequest(ByVal url As String) As HttpWebRequest
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        ' Cookies collected earlier on the same thread are sent with this request.
        request.CookieContainer = GetThreadCookies()
        Return request
    End Function

    Public Function GetResponse(ByVal request As HttpWebRequest) As HttpWebResponse
        ' HttpWebRequest.GetResponse throws WebException for error statuses. That exception
        ' propagates to the caller unhandled.
        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
        ' Response cookies go into the calling thread's container, so later requests on the same
        ' thread send them back.
        GetThreadCookies().Add(response.Cookies)
        Return response
    End Function

    ''' <summary>
    ''' The title is set through the ByRef parameter before the second request. A caller receiving
    ''' Nothing may therefore still get a title.
    ''' </summary>
    Public Function getWebLinkVimeo(ByVal pageUrl As String, ByRef title As String) As String
        Dim request As HttpWebRequest = CreateRequest(pageUrl)
        ' Automatic redirects are off so that the second response's 302 Location header can be
        ' read instead of followed.
        request.AllowAutoRedirect = False
        request.UserAgent = StringTable.GetString(2053686205)
        request.Accept = StringTable.GetString(2053686222)
        request.Headers(HttpRequestHeader.AcceptLanguage) = StringTable.GetString(2053685760)
        request.Headers(HttpRequestHeader.AcceptEncoding) = StringTable.GetString(2053685881)
        request.KeepAlive = True
        ' The timeout is 20000 ms, that is 20 seconds per request.
        request.Timeout = 20000
        ' Decompression matches the Accept-Encoding header, so ReadToEnd yields plain text for the
        ' regexes.
        request.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        Using response As HttpWebResponse = GetResponse(request)
            ' Only a 200 page is parsed. Any other status falls through to Return Nothing.
            If response.StatusCode = HttpStatusCode.OK Then
                Dim html As String = New StreamReader(response.GetResponseStream()).ReadToEnd()
                Dim clipId As String = Nothing
                ' Two patterns are tried in order. If neither matches, clipId stays Nothing, and
                ' String.Format inserts it as empty text.
                If Regex.Match(html, StringTable.GetString(2053685837), RegexOptions.Singleline).Success Then
                    clipId = Regex.Match(html, StringTable.GetString(2053685837), RegexOptions.Singleline).Groups(1).ToString()
                ElseIf Regex.Match(html, StringTable.GetString(2053685841), RegexOptions.Singleline).Success Then
                    clipId = Regex.Match(html, StringTable.GetString(2053685841), RegexOptions.Singleline).Groups(1).ToString()
                End If
                ' Groups(1) of a failed match is an empty string, so a missing signature or
                ' timestamp gives empty values rather than an exception.
                Dim signature As String = Regex.Match(html, StringTable.GetString(2053685933), RegexOptions.Singleline).Groups(1).ToString()
                Dim timestamp As String = Regex.Match(html, StringTable.GetString(2053685899), RegexOptions.Singleline).Groups(1).ToString()
                Dim playUrl As String = String.Format(StringTable.GetString(2053685907), clipId, signature, timestamp)
                title = StringHelpers.ExtractBetween(html, StringTable.GetString(2053688686), StringTable.GetString(2053697705), 1, True)

                request = CreateRequest(playUrl)
                request.AllowAutoRedirect = False
                request.UserAgent = StringTable.GetString(2053686205)
                request.Accept = StringTable.GetString(2053686222)
                request.Headers(HttpRequestHeader.AcceptLanguage) = StringTable.GetString(2053685760)
                request.Headers(HttpRequestHeader.AcceptEncoding) = StringTable.GetString(2053685881)
                request.KeepAlive = True
                ' The Referer is sent only on the second request.
                request.Referer = StringTable.GetString(2053688692)
                request.Timeout = 20000
                request.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
                Using redirectResponse As HttpWebResponse = GetResponse(request)
                    ' Only 302 Found is accepted. 301, 303 and 307 responses return Nothing.
                    If redirectResponse.StatusCode = HttpStatusCode.Found Then
                        Return redirectResponse.Headers(HttpResponseHeader.Location)
                    End If
                End Using
            End If
        End Using
        Return Nothing
    End Function

#End Region

#Region "Message handlers"

#Region "Treeview list"

    Private Sub ClearAndDisableInput(ByVal sender As Object, ByVal e As System.EventArgs)

        InputTextBox.Enabled = False
        InputTextBox.Text = String.Empty


    End Sub


    Private Sub DisableOnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles InputTextBox.KeyDown

        ClipboardTimer.Enabled = False

    End Sub

    Private Sub SetCellEditor(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellEditEventArgs) Handles DownloadTree.CustomNodeCellEdit
        ' Items are matched by comparing RowId with the node's Tag. The failure states 1 and 6
        ' are tested before ConversionState, so a failed item always shows the failed editor.
        If e.Column.FieldName = StringTable.GetString(2053697076) Then
            Dim i As Integer = 0
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If e.Node.Tag = NativeNetwork.DownloadItems(i).RowId Then
                    If NativeNetwork.DownloadItems(i).State = 1 Or NativeNetwork.DownloadItems(i).State = 6 Then
                        e.RepositoryItem = IdleEditor
                    ElseIf NativeNetwork.DownloadItems(i).ConversionState = 1 Then
                        e.RepositoryItem = Me.ProgressEditor
                    Else
                        e.RepositoryItem = EtaEditor
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub CancelSelectedItems()
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            ' Every item whose RowId matches a selected node's Tag is handled, not just the
            ' first one. The work grows with selection count times item count.
            For i = 0 To DownloadTree.Selection.Count - 1
                Dim j As Integer = 0
                For j = 0 To NativeNetwork.DownloadItems.Length - 1
                    If Not NativeNetwork.DownloadItems(j) Is Nothing Then
                        If NativeNetwork.DownloadItems(j).RowId = DownloadTree.Selection.Item(i).Tag Then
                            NativeNetwork.DownloadItems(j).Unblock()
                            NativeNetwork.DownloadItems(j).ResetDestinationPath()
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub CancelAllItems()
        ' A non-empty selection is required, even though all nodes are processed, not just the
        ' selected ones.
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            For i = 0 To DownloadTree.Nodes.Count - 1
                Dim j As Integer = 0
                For j = 0 To NativeNetwork.DownloadItems.Length - 1
                    If Not NativeNetwork.DownloadItems(j) Is Nothing Then
                        If NativeNetwork.DownloadItems(j).RowId = DownloadTree.Nodes(i).Tag Then
                            NativeNetwork.DownloadItems(j).Unblock()
                            NativeNetwork.DownloadItems(j).ResetDestinationPath()
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub ShowContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownloadTree.MouseDown

        If e.Button = MouseButtons.Right Then
            Dim menu As DevExpress.XtraTreeList.Menu.TreeListMenu
            Dim removeEntry As DevExpress.Utils.Menu.DXMenuItem
            Dim cancelEntry As DevExpress.Utils.Menu.DXMenuItem
            Dim removeFailedEntry As DevExpress.Utils.Menu.DXMenuItem
            Dim logEntry As DevExpress.Utils.Menu.DXMenuItem
            Dim blankScreenEntry As DevExpress.Utils.Menu.DXMenuItem

            Dim selectedNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
            ' All menu entries carry this first selected node, so with several nodes selected
            ' every action applies to that node only.
            selectedNode = Me.DownloadTree.Selection.Item(0)

            If selectedNode Is Nothing Then
                Exit Sub
            End If

            menu = New DevExpress.XtraTreeList.Menu.TreeListMenu(TryCast(sender, DevExpress.XtraTreeList.TreeList))
            removeEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuRemove, New System.EventHandler(AddressOf Me.HandleRemoveClick))
            removeEntry.Tag = selectedNode
            removeEntry.Image = ImageResources.GetBitmap55()
            menu.Items.Add(removeEntry)

            cancelEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuCancel, New System.EventHandler(AddressOf Me.HandleCancelClick))
            cancelEntry.Tag = selectedNode
            menu.Items.Add(cancelEntry)

            removeFailedEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuResolve, New System.EventHandler(AddressOf Me.HandleRemoveFailedClick))
            removeFailedEntry.Tag = selectedNode
            removeFailedEntry.Image = ImageResources.GetBitmap20()
            menu.Items.Add(removeFailedEntry)

            logEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuFormat, New System.EventHandler(AddressOf Me.HandleLogClick))
            logEntry.Tag = selectedNode
            menu.Items.Add(logEntry)

            blankScreenEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuBlankScreen, New System.EventHandler(AddressOf Me.HandleBlankScreenClick))
            blankScreenEntry.Tag = selectedNode
            blankScreenEntry.BeginGroup = True
            blankScreenEntry.Image = ImageResources.GetBitmap56()
            menu.Items.Add(blankScreenEntry)

            ' Download and Browse are offered only for a single selection.
            If DownloadTree.Selection.Count = 1 Then
                Dim linkDetailsEntry As DevExpress.Utils.Menu.DXMenuItem
                linkDetailsEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuDownload, New System.EventHandler(AddressOf Me.HandleLinkDetailsClick))
                linkDetailsEntry.Tag = selectedNode
                linkDetailsEntry.BeginGroup = True
                linkDetailsEntry.Image = ImageResources.GetBitmap41()
                menu.Items.Add(linkDetailsEntry)

                Dim openFolderEntry As DevExpress.Utils.Menu.DXMenuItem
                openFolderEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuBrowse, New System.EventHandler(AddressOf Me.OpenDownloadFolder))
                openFolderEntry.Tag = selectedNode
                openFolderEntry.Image = ImageResources.GetBitmap40()
                menu.Items.Add(openFolderEntry)
            End If

            Dim openPageEntry As DevExpress.Utils.Menu.DXMenuItem
            openPageEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuOpenGroup, New System.EventHandler(AddressOf Me.OpenItemPage))
            openPageEntry.Tag = selectedNode
            openPageEntry.Image = ImageResources.GetBitmap67()
            menu.Items.Add(openPageEntry)


            If DownloadTree.Selection.Count = 1 Then
                Dim i As Integer = 0
                ' The loop does not stop at the first match, so each matching item with State
                ' above 2 and ConversionState not 1 adds its own Start entry.
                For i = 0 To NativeNetwork.DownloadItems.Length - 1
                    If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = selectedNode.Tag Then
                        If NativeNetwork.DownloadItems(i).State > 2 And Not NativeNetwork.DownloadItems(i).ConversionState = 1 Then
                            Dim startEntry As DevExpress.Utils.Menu.DXMenuItem
                            startEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuStart, New System.EventHandler(AddressOf Me.StartItem))
                            startEntry.Tag = selectedNode
                            startEntry.Image = ImageResources.GetBitmap57()
                            startEntry.BeginGroup = True
                            menu.Items.Add(startEntry)
                        End If
                    End If
                Next
            End If


            Dim exportEntry As DevExpress.Utils.Menu.DXMenuItem
            exportEntry = New DevExpress.Utils.Menu.DXMenuItem(Localization.MenuExport, New System.EventHandler(AddressOf Me.ExportLinks))
            exportEntry.Tag = selectedNode
            exportEntry.Image = ImageResources.GetBitmap28()
            exportEntry.BeginGroup = True
            menu.Items.Add(exportEntry)

            ' e.Location is relative to the tree, where the click happened.
            menu.Show(e.Location)

        End If


    End Sub

    Private Sub OpenItemPage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim entry As DevExpress.Utils.Menu.DXMenuItem
        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim i As Integer = 0
        Try
            entry = TryCast(sender, DevExpress.Utils.Menu.DXMenuItem)
            If entry Is Nothing Then
                Exit Sub
            End If
            node = TryCast(entry.Tag, DevExpress.XtraTreeList.Nodes.TreeListNode)
            If node Is Nothing Then
                Exit Sub
            End If
            ' The group is switched before the item search, so it changes even when no item
            ' matches. Any exception ends the method without a message.
            AppShell.Forms.MainForm.changeGroup(StringTable.GetString(2053688705))
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = node.Tag.ToString() Then
                    AppGlobals._browserPanel.Navigate(NativeNetwork.DownloadItems(i).PageUrl)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StartItem(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim entry As DevExpress.Utils.Menu.DXMenuItem
        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim i As Integer = 0
        Try
            entry = TryCast(sender, DevExpress.Utils.Menu.DXMenuItem)
            If entry Is Nothing Then
                Exit Sub
            End If
            node = TryCast(entry.Tag, DevExpress.XtraTreeList.Nodes.TreeListNode)
            If node Is Nothing Then
                Exit Sub
            End If
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                ' Only the first item with a matching RowId is started. Exceptions are
                ' swallowed.
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = node.Tag.ToString() Then
                    NativeNetwork.DownloadItems(i).Start()
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExportLinks(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fileName As String
        Dim writer As StreamWriter = Nothing
        Dim i As Integer
        Try
            ' Export is gated the opposite way from downloadURL's limits: it proceeds only when
            ' IsUpdating is True.
            If Not NativeNetwork.IsUpdating Then
                AppShell.Forms.RegisterForm.Show()
                Exit Sub
            End If
            SaveDialog.Title = Localization.ExportDialogTitle
            SaveDialog.Filter = StringTable.GetString(2053688725)
            SaveDialog.ShowDialog()
            fileName = SaveDialog.FileNames(0)
            Try
                ' Append mode is used, so exporting again adds lines to an existing file instead
                ' of replacing it.
                writer = New StreamWriter(fileName, True)
            Catch ex As Exception
                MessageBox.Show(Localization.FileOpenError & StringTable.GetString(2053688824))
                Exit Sub
            End Try
            Try
                For i = 0 To NativeNetwork.DownloadItems.Length - 1
                    ' Empty slots and failed items are skipped. Each PageUrl is followed by the same
                    ' separator string.
                    If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso Not NativeNetwork.DownloadItems(i).IsRemoved Then
                        writer.Write(NativeNetwork.DownloadItems(i).PageUrl)
                        writer.Write(StringTable.GetString(2053698019))
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(Localization.FileWriteError)
            End Try
            ' Close runs after a write error too, because the inner Catch does not exit.
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveFailedItems()
        ' A selection is required, but the nodes chosen do not matter. Every item in state 6 or 11
        ' that has a node in the tree is marked for removal.
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso (NativeNetwork.DownloadItems(i).State = 6 Or NativeNetwork.DownloadItems(i).State = 11) Then
                    Dim j As Integer = 0
                    For j = 0 To DownloadTree.Nodes.Count - 1
                        If NativeNetwork.DownloadItems(i).RowId = DownloadTree.Nodes(j).Tag Then
                            NativeNetwork.DownloadItems(i).RemoveRequested = True
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Private Sub ShowItemSummary()
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                ' Only the first selected node is used, and only the first matching item is shown.
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = DownloadTree.Selection.Item(0).Tag Then
                    AppShell.Forms.FFmpegLog.ContentTextBox.Text = NativeNetwork.DownloadItems(i).GetSummary()
                    AppShell.Forms.FFmpegLog.Show()
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ShowLinkDetails()
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                ' There is no Exit For, so each matching item opens the modal dialog in turn. The
                ' dialog's edits are not read back here.
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = DownloadTree.Selection.Item(0).Tag Then
                    AppShell.Forms.LinkEditForm.UrlTextBox.Text = NativeNetwork.DownloadItems(i).PageUrl
                    AppShell.Forms.LinkEditForm.LinkTextBox.Text = NativeNetwork.DownloadItems(i).MediaLink
                    AppShell.Forms.LinkEditForm.ShowDialog()
                End If
            Next
        End If
    End Sub

    Private Sub OpenItemFile(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownloadTree.MouseDoubleClick
        If DownloadTree.Selection Is Nothing Then
            Exit Sub
        ElseIf DownloadTree.Selection.Count = 0 Then
            Exit Sub
        Else
            Dim i As Integer = 0
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).RowId = DownloadTree.Selection.Item(0).Tag Then
                    ' Only the first matching item is considered. If its ConversionState is not 2,
                    ' nothing opens.
                    If NativeNetwork.DownloadItems(i).ConversionState <> 2 Then
                        Exit For
                    End If
                    Try
                        ' The TransferPath value is handed to the shell. A launch failure is ignored.
                        Process.Start(NativeNetwork.DownloadItems(i).TransferPath)
                    Catch ex As Exception

                    End Try
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region

#End Region

    Public Sub downloadURLAsync(ByVal title As String, ByVal pageUrl As String, Optional ByVal formatTitle As Boolean = True)

        ' check if link already exists. If it exists, download is not viable
        Dim i As Integer = 0
        ' The duplicate test compares PageUrl exactly with each stored item. Unlike downloadURL, there
        ' is no five-item limit, no IsExcluded check and no timer start.
        For i = 0 To NativeNetwork.DownloadItems.Length - 1
            If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                If NativeNetwork.DownloadItems(i).PageUrl = pageUrl Then
                    Exit Sub
                End If
            End If
        Next

        ' All clear, proceed
        AppGlobals.IsLoading = True
        Dim index As Long
        index = NativeNetwork.DownloadItems.Length - 1

        NativeNetwork.PrepareItems()
        Dim newItem As New DownloadItem

        ' With formatTitle False the title is kept verbatim. It is then neither capped at 255
        ' characters nor replaced when empty.
        If formatTitle Then
            title = NativeNetwork.FormatTitle(title, StringTable.GetString(2053701601))

            If title.Length() > 255 Then

                title = title.Substring(0, 255)

            End If

            title = title.Trim()
            If title.Length() = 0 Then
                title = StringTable.GetString(2053701170)
            End If
        End If

        ' The first argument is empty and the last is True, where both downloadURL branches pass
        ' False.
        newItem.Initialize(String.Empty, title, NativeNetwork.DownloadFolder & title & StringTable.GetString(2053698042), pageUrl, True)

        ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
        NativeNetwork.DownloadItems(index) = newItem
        NativeNetwork.DownloadItems(index).IsRowPending = False
        AddListItem(pageUrl, title, String.Empty, NativeNetwork.DownloadItems(index))

    End Sub

    ''' <summary>
    ''' Only the first item whose PageUrl matches is changed.
    ''' </summary>
    Private Sub OnAsyncLinkResolved(ByVal status As Integer, ByVal pageUrl As String, ByVal title As String, ByVal mediaLink As String) Handles asyncDownloaderLink.linkResolved
        Dim i As Integer = 0
        For i = 0 To NativeNetwork.DownloadItems.Length - 1
            If Not NativeNetwork.DownloadItems(i) Is Nothing AndAlso NativeNetwork.DownloadItems(i).PageUrl = pageUrl Then
                title = NativeNetwork.FormatTitle(title, StringTable.GetString(2053701601))
                If title.Length() > 255 Then
                    title = title.Substring(0, 255)
                End If
                title = title.Trim()
                If title.Length() = 0 Then
                    title = StringTable.GetString(2053701170)
                End If
                ' An empty mediaLink marks the item unavailable. The formatted title is discarded
                ' for the fixed unavailable title.
                If mediaLink.Length = 0 Then
                    title = Localization.UnavailableTitle
                    NativeNetwork.DownloadItems(i).Title = title
                    NativeNetwork.DownloadItems(i).SetDestination(NativeNetwork.DownloadFolder & title & StringTable.GetString(2053698042))
                    modifyListItemTitle(NativeNetwork.DownloadItems(i).RowId, title)
                    NativeNetwork.DownloadItems(i).StatusText = Localization.UnavailableExtension
                    NativeNetwork.DownloadItems(i).IsStopped = True
                    ' State is 6 while modifyListItem runs and 11 afterwards. That is the
                    ' value RemoveFailedItems and SetCellEditor later see.
                    NativeNetwork.DownloadItems(i).State = 6
                    NativeNetwork.DownloadItems(i).IsResolving = False
                    NativeNetwork.DownloadItems(i).NeedsResolve = False
                    modifyListItem(NativeNetwork.DownloadItems(i).RowId, 4, NativeNetwork.DownloadItems(i).StatusText, StringTable.GetString(2053698078), 0, _accentColor, String.Empty, String.Empty)
                    NativeNetwork.DownloadItems(i).State = 11
                    Exit For
                End If
                ' For a normal rename, the destination follows the formatted title, while MediaLink
                ' takes mediaLink, so the two can differ.
                NativeNetwork.DownloadItems(i).Title = title
                NativeNetwork.DownloadItems(i).SetDestination(NativeNetwork.DownloadFolder & title & StringTable.GetString(2053698042))
                modifyListItemTitle(NativeNetwork.DownloadItems(i).RowId, title)
                NativeNetwork.DownloadItems(i).MediaLink = mediaLink
                NativeNetwork.DownloadItems(i).IsResolving = False
                NativeNetwork.DownloadItems(i).NeedsResolve = False
                Exit For
            End If
        Next
    End Sub

End Class
