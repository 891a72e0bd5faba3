' Runs the panel's download queue. retrieveFormat turns the format chosen in QualityCombo into
' encoding settings in AppGlobals. launchMultipleDownload takes URLs from a dialog, drops those
' that match the keyword list and starts StartQueuedDownloads on a worker thread. Resolved links
' return through QueueDownload, which appends a DownloadItem to NativeNetwork.DownloadItems and
' adds a list row, or else records the page in FailedLinks. The progress and end handlers find
' items by RowId, update Size, BytesDone, Percent or State, and redraw the row through
' modifyListItem. QueueDownload, UpdateItemStatus and myRtmpDownloader_endDownload first wait in
' 50 ms steps while AppGlobals.IsLoading is True.
#Region "Imports"
Imports System.Threading
Imports DevExpress.XtraTreeList.Nodes
#End Region

Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost
    ''' <summary>
    ''' Holds the worker thread most recently started by launchMultipleDownload. Each launch
    ''' replaces the reference with a new thread and does not wait for the previous one.
    ''' </summary>
    Private _queueThread As Threading.Thread
    Private _showLinkErrors As Boolean

    ''' <summary>
    ''' Copies the format chosen in QualityCombo into the shared encoding settings in AppGlobals. A
    ''' matching case runs that format's preset method. Then each non-empty value from the format's
    ''' INI section overrides the matching AppGlobals field. If no case matches, no preset runs, and
    ''' only the INI values change the fields.
    ''' </summary>
    Sub retrieveFormat()
        ' Swaps this combo entry for the text matched by the ApplyMp4Preset case. From then on
        ' both the Select below and the INI section name use the replaced text.
        If QualityCombo.Text = StringTable.wl(2053695130) Then
            QualityCombo.Text = StringTable.wl(2053699443)
        End If
        AppGlobals.ChosenFormat = QualityCombo.Text
        ' Only the upper-cased copy is compared with the cases. ChosenFormat keeps the combo text
        ' in its original casing.
        Select Case AppGlobals.ChosenFormat.ToUpper
            Case StringTable.wl(2053699443)
                AppGlobals.ApplyMp4Preset()
            Case StringTable.wl(2053699158)
                AppGlobals.ApplyFlvPreset()
            Case StringTable.wl(2053699244)
                AppGlobals.ApplyWebmPreset()
            Case StringTable.wl(2053699256)
                AppGlobals.ApplyMkvPreset()
            Case StringTable.wl(2053699252)
                AppGlobals.ApplyMovPreset()
            Case StringTable.wl(2053699202)
                AppGlobals.ApplySwfPreset()
            Case StringTable.wl(2053699224)
                AppGlobals.ApplyAsfPreset()
            Case StringTable.wl(2053699222)
                AppGlobals.ApplyWmvPreset()
            Case StringTable.wl(2053699299)
                AppGlobals.ApplyOgvPreset()
            Case StringTable.wl(2053699314)
                AppGlobals.ApplyVobPreset()
            Case StringTable.wl(2053699279)
                AppGlobals.Apply3gpPreset()
            Case StringTable.wl(2053699290)
                AppGlobals.ApplyTsPreset()
            Case StringTable.wl(2053699280)
                AppGlobals.ApplyGifPreset()
            Case StringTable.wl(2053697838)
                AppGlobals.ApplyAviPreset()
            Case StringTable.wl(2053697854)
                AppGlobals.ApplyMpgPreset()
            Case StringTable.wl(2053697805)
                AppGlobals.ApplyMp3Preset()
            Case StringTable.wl(2053697822)
                AppGlobals.ApplyM4aPreset()
        End Select
        ' All nine values come from one INI section, named by the combo text plus a fixed suffix.
        ' Each read defaults to an empty string when its key is missing.
        Dim formatExtension As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701438), String.Empty)
        Dim audioCodec As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701389), String.Empty)
        Dim videoBitRate As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701405), String.Empty)
        Dim audioBitRate As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701475), String.Empty)
        Dim sampleRate As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701500), String.Empty)
        Dim videoCodec As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701441), String.Empty)
        Dim extraOptions As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701456), String.Empty)
        Dim frameSize As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701563), String.Empty)
        Dim audioChannels As String = AppDataPaths.ReadIniString(QualityCombo.Text & StringTable.wl(2053696777), StringTable.wl(2053701512), String.Empty)
        ' An empty value leaves the field as the preset set it. For example, if only the audio bit
        ' rate key has a value, only AppGlobals.AudioBitRate changes, and the other eight fields
        ' keep their preset values.
        If formatExtension <> String.Empty Then
            AppGlobals.FormatExtension = formatExtension
        End If
        If videoCodec <> String.Empty Then
            AppGlobals.VideoCodec = videoCodec
        End If
        If audioCodec <> String.Empty Then
            AppGlobals.AudioCodec = audioCodec
        End If
        If videoBitRate <> String.Empty Then
            AppGlobals.VideoBitRate = videoBitRate
        End If
        If audioBitRate <> String.Empty Then
            AppGlobals.AudioBitRate = audioBitRate
        End If
        If extraOptions <> String.Empty Then
            AppGlobals.ExtraOptions = extraOptions
        End If
        If frameSize <> String.Empty Then
            AppGlobals.FrameSize = frameSize
        End If
        If sampleRate <> String.Empty Then
            ' Val reads the leading number and ignores blanks, so "44100 Hz" gives 44100 and text
            ' with no leading digits gives 0. CLng then stores that number as a Long.
            AppGlobals.SampleRate = CLng(Val(sampleRate))
        End If
        If audioChannels <> String.Empty Then
            AppGlobals.AudioChannels = CLng(Val(audioChannels))
        End If
        ' The combo text is passed to ReadIniObject with a section and key from StringTable. Any
        ' result of that call is discarded.
        AppDataPaths.ReadIniObject(StringTable.wl(2053696777), StringTable.wl(2053699424), QualityCombo.Text)
    End Sub

    ''' <summary>
    ''' Collects several links from the multi-link dialog and hands them to a background thread.
    ''' Nothing starts if MultiLinkUrls is Nothing or empty after the dialog. Keyword filtering runs
    ''' only while NativeNetwork.IsUpdating is False; otherwise the list reaches the thread
    ''' unfiltered.
    ''' </summary>
    Sub launchMultipleDownload()
        ' Cleared on each launch. While it is True, QueueDownload shows a message for every
        ' rejected page URL.
        _showLinkErrors = False
        Dim linkDialog As Form = AppShell.Forms.MultiLinkForm
        ' ShowDialog blocks until the dialog closes. MultiLinkUrls is read only after that, so it must
        ' be filled by the time the dialog returns.
        linkDialog.ShowDialog()
        If NativeNetwork.MultiLinkUrls Is Nothing Then
            Exit Sub
        End If
        If NativeNetwork.MultiLinkUrls.Length > 0 Then
            If Not NativeNetwork.IsUpdating Then
                ' RemoveExcludedUrls adds each dropped URL to _excludedCount. If every URL is
                ' dropped it returns Nothing, so MultiLinkUrls becomes Nothing and the thread
                ' below is still started.
                NativeNetwork.MultiLinkUrls = RemoveExcludedUrls(NativeNetwork.MultiLinkUrls)
                If _excludedCount > 0 Then
                    ' Reports how many links were dropped and then resets the count, so the next
                    ' launch starts from zero. When nothing was dropped, no message appears.
                    MsgBox(_excludedCount.ToString & StringTable.wl(2053693600) & Localization.ExcludedLinksText, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, StringTable.wl(2053695034))
                    _excludedCount = 0
                End If
            End If
            ' StartQueuedDownloads runs on this new thread, so the UI thread returns from
            ' launchMultipleDownload at once. The name only labels the thread.
            _queueThread = New Threading.Thread(AddressOf StartQueuedDownloads)
            _queueThread.Name = StringTable.wl(2053701533)
            _queueThread.Start()
        End If
    End Sub
    ''' <summary>
    ''' Handles each linkResolved event from downloaderLink. With status 1, the title becomes a file
    ''' name and a new DownloadItem is stored and given a list row. Any other status records pageUrl
    ''' as failed.
    ''' </summary>
    Private Sub QueueDownload(ByVal status As Integer, ByVal pageUrl As String, ByVal title As String, ByVal link As String) Handles downloaderLink.linkResolved
        ' Blocks the calling thread while another add holds AppGlobals.IsLoading. The loop has no
        ' timeout. The status 1 branch then sets the flag itself.
        While AppGlobals.IsLoading = True
            Thread.Sleep(50)
        End While
        If status = 1 Then
            AppGlobals.IsLoading = True

            Dim itemIndex As Long
            itemIndex = NativeNetwork.DownloadItems.Length - 1
            NativeNetwork.PrepareItems()
            Dim item As New DownloadItem()
            Dim extension As String = StringTable.wl(2053701601)
            title = NativeNetwork.SanitizeFileName(title, extension)
            ' The title is cut before it is trimmed. A 300-character sanitized title keeps its
            ' first 255 characters, and then any blanks at either end are removed. A title with
            ' nothing left takes the StringTable default.
            If title.Length > 255 Then title = title.Substring(0, 255)
            title = title.Trim
            If title.Length = 0 Then title = StringTable.wl(2053701170)
            ' The target path joins DownloadFolder, the title and a fixed StringTable suffix with
            ' no separator added, so DownloadFolder must already end with one for the file to land
            ' inside that folder.
            item.Initialize(link, title, NativeNetwork.DownloadFolder & title & StringTable.wl(2053698042), pageUrl, False)
            ' The index was taken from the length before PrepareItems and this ReDim, so
            ' the item goes into the slot at the old length minus one. The slot added here is left
            ' as Nothing, and every lookup loop skips Nothing entries.
            ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
            NativeNetwork.DownloadItems(CInt(itemIndex)) = item
            NativeNetwork.DownloadItems(CInt(itemIndex)).IsRowPending = False
            ' AddListItem receives the same object that sits in DownloadItems. Later changes the
            ' handlers make through the array apply to that object.
            AddListItem(pageUrl, title, link, NativeNetwork.DownloadItems(CInt(itemIndex)))
        Else
            ' FailedLinks.Length is read first, so the array must exist before this runs. Example:
            ' with 3 entries, lastPos is 3, the array grows to indices 0 to 3, and index 3 takes
            ' pageUrl.
            Dim lastPos As Long
            lastPos = NativeNetwork.FailedLinks.Length
            ReDim Preserve NativeNetwork.FailedLinks(CInt(lastPos))
            NativeNetwork.FailedLinks(CInt(lastPos)) = pageUrl
            If _showLinkErrors Then
                MsgBox(Localization.LinkErrorText & StringTable.wl(2053693600) & pageUrl)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the end of a transfer for the item whose RowId equals uid. With status 0 it only
    ''' changes State and leaves the list row untouched. With any other status it also removes the
    ''' partial file and redraws the row with code 4, the text from GetErrorMessage(status) and the
    ''' item's last Percent. The url parameter is not read.
    ''' </summary>
    Private Sub UpdateItemStatus(ByVal uid As String, ByVal url As String, ByVal status As Integer)
        Dim i As Integer
        While AppGlobals.IsLoading = True
            Thread.Sleep(50)
        End While
        If status = 0 Then
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                    ' Items are matched by their RowId value against the id the downloader
                    ' reports. Only the first match is updated.
                    If NativeNetwork.DownloadItems(i).RowId = uid Then
                        ' Status 0 stores 2. Any other status stores 6 and deletes the file at the
                        ' item's TransferPath path if it exists.
                        NativeNetwork.DownloadItems(i).State = 2
                        ' Exit For stops the scan at the first item whose RowId matches.
                        Exit For
                    End If
                End If
            Next
        Else
            ' If the scan or the delete throws, the handler instead deletes the file at
            ' TransferPath of the item at the current index, but only when that file is under 1024
            ' bytes. A 500-byte leftover is removed; a 2 MB one is kept.
            Try
                For i = 0 To NativeNetwork.DownloadItems.Length - 1
                    If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                        If NativeNetwork.DownloadItems(i).RowId = uid Then
                            NativeNetwork.DownloadItems(i).State = 6
                            ' FileInfo only tests whether the file exists. File.Delete removes it
                            ' by the same path.
                            Dim transferFile As New IO.FileInfo(NativeNetwork.DownloadItems(i).TransferPath)
                            If transferFile.Exists Then
                                IO.File.Delete(NativeNetwork.DownloadItems(i).TransferPath)
                            End If
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
                Dim leftoverFile As New IO.FileInfo(NativeNetwork.DownloadItems(i).TransferPath)
                If leftoverFile.Length < 1024 Then
                    IO.File.Delete(NativeNetwork.DownloadItems(i).TransferPath)
                End If
            End Try
            ' After Exit For, i is the index of the item whose RowId matched uid. Its Percent is
            ' shown next to the error text.
            modifyListItem(uid, 4, NativeNetwork.GetErrorMessage(status), StringTable.wl(2053698078), NativeNetwork.DownloadItems(i).Percent, _accentColor, String.Empty, String.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Stores a progress report in the item whose RowId equals uid and refreshes its list row. It
    ''' does not wait on AppGlobals.IsLoading. The percent text and the value passed after it are
    ''' computed by FormatPercent and CalculatePercent from total and done; the percent argument
    ''' itself is used only to fill Percent.
    ''' </summary>
    Private Sub UpdateProgress(ByVal uid As String, ByVal urlSource As String, ByVal res As String, _
                   ByVal total As Double, ByVal done As Double, ByVal percent As Integer, _
                   ByVal kbps As Double, ByVal elapsedTime As Integer, ByVal remainingTime As Integer)

        Dim i As Integer
        For i = 0 To NativeNetwork.DownloadItems.Length - 1
            If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                If NativeNetwork.DownloadItems(i).RowId = uid Then
                    ' total is stored in Size and done in BytesDone. The text shows done first, then total,
                    ' then the speed.
                    NativeNetwork.DownloadItems(i).Size = CLng(total)
                    ' CLng rounds the Double values to whole numbers, and halves go to the even
                    ' neighbour. A done value of 2.5 is stored as 2, and 3.5 as 4.
                    NativeNetwork.DownloadItems(i).BytesDone = CLng(done)
                    NativeNetwork.DownloadItems(i).Percent = percent
                    Exit For
                End If
            End If
        Next


        ' The list row is only redrawn once total is above 150. The item fields above are updated on
        ' every call.
        If total > 150 Then
            ' kbps goes through the same CLng rounding before FormatBytes. For example, 512.5
            ' becomes 512 and 513.5 becomes 514.
            modifyListItem(uid, 0, FormatMegabytes(CLng(done)) & StringTable.wl(2053701134) & FormatMegabytes(CLng(total)) & StringTable.wl(2053701124) & FormatBytes(CLng(kbps)) & StringTable.wl(2053698086), _
                   FormatPercent(CLng(total), CLng(done)), CalculatePercent(CLng(total), CLng(done)), _accentColor, _
                   NativeNetwork.FormatDuration(remainingTime), String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Stores progress in the item whose RowId equals uid, as UpdateProgress does. It differs in
    ''' three ways: it redraws the row on every call, with no size threshold; the text shows done
    ''' and speed but not total; and the percent argument is used directly for both the percent text
    ''' and the value passed after it.
    ''' </summary>
    Public Sub myRtmpDownloader_progressDownload(uid As String, urlSource As String, res As String, total As Double, done As Double, percent As Integer, kbps As Double, elapsedTime As Integer, remainingTime As Integer)
        Dim i As Integer
        For i = 0 To NativeNetwork.DownloadItems.Length - 1
            If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                If NativeNetwork.DownloadItems(i).RowId = uid Then
                    ' total goes to Size, done goes to BytesDone, and the percent is kept in
                    ' Percent. The failure row later shows that Percent value.
                    NativeNetwork.DownloadItems(i).Size = CLng(total)
                    NativeNetwork.DownloadItems(i).BytesDone = CLng(done)
                    NativeNetwork.DownloadItems(i).Percent = percent
                    Exit For
                End If
            End If
        Next

        modifyListItem(uid, 0, FormatMegabytes(CLng(done)) & StringTable.wl(2053701124) & FormatBytes(CLng(kbps)) & StringTable.wl(2053698086), percent.ToString & StringTable.wl(2053698055), _
                      percent, _accentColor, NativeNetwork.FormatDuration(remainingTime), String.Empty)
    End Sub

    ''' <summary>
    ''' Ends a transfer with the same State values as UpdateItemStatus, 2 for status 0 and 6
    ''' otherwise. On failure it deletes no file, and it swallows any exception from the row update.
    ''' </summary>
    Public Sub myRtmpDownloader_endDownload(uid As String, url As String, status As Integer)
        While AppGlobals.IsLoading = True
            Thread.Sleep(50)
        End While
        If status = 0 Then
            Dim i As Integer
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                    If NativeNetwork.DownloadItems(i).RowId = uid Then
                        NativeNetwork.DownloadItems(i).State = 2
                        Exit For
                    End If
                End If
            Next
        Else
            ' After a match, Exit For leaves i on the matched index for the row update. With no
            ' match, the loop ends with i equal to DownloadItems.Length, and the Try below catches
            ' the exception that index raises.
            Dim i As Integer
            For i = 0 To NativeNetwork.DownloadItems.Length - 1
                If NativeNetwork.DownloadItems(i) IsNot Nothing Then
                    If NativeNetwork.DownloadItems(i).RowId = uid Then
                        NativeNetwork.DownloadItems(i).State = 6
                        Exit For
                    End If
                End If
            Next
            Try
                ' The failed row gets code 4, the same StringTable label as in UpdateItemStatus,
                ' and the item's last stored Percent.
                modifyListItem(uid, 4, NativeNetwork.GetErrorMessage(status), StringTable.wl(2053698078), NativeNetwork.DownloadItems(i).Percent, _accentColor, String.Empty, String.Empty)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For each selected tree node, cancels and stops the transfer of the item whose RowId equals
    ''' the node's Tag, then flags that item with RemoveRequested. Rows and items are not removed
    ''' here. Nodes with no matching item are skipped. An empty or missing selection returns at
    ''' once.
    ''' </summary>
    Private Sub RemoveSelectedItems()
        If DownloadTree.Selection Is Nothing Then Exit Sub
        If DownloadTree.Selection.Count = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To DownloadTree.Selection.Count - 1

            Dim k As Integer
            For k = 0 To NativeNetwork.DownloadItems.Length - 1
                If NativeNetwork.DownloadItems(k) IsNot Nothing Then
                    Dim node As TreeListNode
                    node = DownloadTree.Selection(i)
                    ' A tree node's Tag is compared with the item's RowId. Each selected node
                    ' cancels at most one item.
                    If NativeNetwork.DownloadItems(k).RowId = node.Tag Then
                        ' The transfer is cancelled and stopped before RemoveRequested is set, so the
                        ' item is already halted once it is marked.
                        NativeNetwork.DownloadItems(k).CancelTransfer()
                        NativeNetwork.DownloadItems(k).StopTransfer()
                        NativeNetwork.DownloadItems(k).RemoveRequested = True
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills _excludedKeywords with the StringTable entries that IsExcluded searches for. It
    ''' appends without clearing, so a second call adds every entry again. A keyword can only match
    ''' if it is lower case, because IsExcluded lower-cases the URL but not the keyword.
    ''' </summary>
    Private Sub LoadExcludedKeywords()
        _excludedKeywords.Add(StringTable.wl(2053701139))
        _excludedKeywords.Add(StringTable.wl(2053700894))
        _excludedKeywords.Add(StringTable.wl(2053701229))
        _excludedKeywords.Add(StringTable.wl(2053701247))
        _excludedKeywords.Add(StringTable.wl(2053701193))
        _excludedKeywords.Add(StringTable.wl(2053701189))
        _excludedKeywords.Add(StringTable.wl(2053701204))
        _excludedKeywords.Add(StringTable.wl(2053701305))
        _excludedKeywords.Add(StringTable.wl(2053701259))
        _excludedKeywords.Add(StringTable.wl(2053701252))
        _excludedKeywords.Add(StringTable.wl(2053701264))
        _excludedKeywords.Add(StringTable.wl(2053701345))
        _excludedKeywords.Add(StringTable.wl(2053701372))
        _excludedKeywords.Add(StringTable.wl(2053701326))
        _excludedKeywords.Add(StringTable.wl(2053701342))
        _excludedKeywords.Add(StringTable.wl(2053699880))
        _excludedKeywords.Add(StringTable.wl(2053699896))
        _excludedKeywords.Add(StringTable.wl(2053701034))
        _excludedKeywords.Add(StringTable.wl(2053699850))
        _excludedKeywords.Add(StringTable.wl(2053699867))
        _excludedKeywords.Add(StringTable.wl(2053699860))
        _excludedKeywords.Add(StringTable.wl(2053699941))
        _excludedKeywords.Add(StringTable.wl(2053699917))
        _excludedKeywords.Add(StringTable.wl(2053699934))
        _excludedKeywords.Add(StringTable.wl(2053700007))
        _excludedKeywords.Add(StringTable.wl(2053700016))
        _excludedKeywords.Add(StringTable.wl(2053699974))
        _excludedKeywords.Add(StringTable.wl(2053699989))
        _excludedKeywords.Add(StringTable.wl(2053700066))
        _excludedKeywords.Add(StringTable.wl(2053700093))
        _excludedKeywords.Add(StringTable.wl(2053700040))
        _excludedKeywords.Add(StringTable.wl(2053700062))
        _excludedKeywords.Add(StringTable.wl(2053699619))
        _excludedKeywords.Add(StringTable.wl(2053699632))
        _excludedKeywords.Add(StringTable.wl(2053699591))
        _excludedKeywords.Add(StringTable.wl(2053699607))
        _excludedKeywords.Add(StringTable.wl(2053699681))
        _excludedKeywords.Add(StringTable.wl(2053699698))
        _excludedKeywords.Add(StringTable.wl(2053699663))
        _excludedKeywords.Add(StringTable.wl(2053699672))
        _excludedKeywords.Add(StringTable.wl(2053699669))
        _excludedKeywords.Add(StringTable.wl(2053699751))
        _excludedKeywords.Add(StringTable.wl(2053699761))
        _excludedKeywords.Add(StringTable.wl(2053699724))
        _excludedKeywords.Add(StringTable.wl(2053699741))
        _excludedKeywords.Add(StringTable.wl(2053699821))
        _excludedKeywords.Add(StringTable.wl(2053699833))
        _excludedKeywords.Add(StringTable.wl(2053699784))
        _excludedKeywords.Add(StringTable.wl(2053699803))
        _excludedKeywords.Add(StringTable.wl(2053698178))
        _excludedKeywords.Add(StringTable.wl(2053700395))
        _excludedKeywords.Add(StringTable.wl(2053698246))
        _excludedKeywords.Add(StringTable.wl(2053700388))
        _excludedKeywords.Add(StringTable.wl(2053700361))
        _excludedKeywords.Add(StringTable.wl(2053700379))
        _excludedKeywords.Add(StringTable.wl(2053700372))
        _excludedKeywords.Add(StringTable.wl(2053700455))
        _excludedKeywords.Add(StringTable.wl(2053700466))
        _excludedKeywords.Add(StringTable.wl(2053700423))
        _excludedKeywords.Add(StringTable.wl(2053700439))
        _excludedKeywords.Add(StringTable.wl(2053700515))
        _excludedKeywords.Add(StringTable.wl(2053700534))
        _excludedKeywords.Add(StringTable.wl(2053700486))
        _excludedKeywords.Add(StringTable.wl(2053700503))
        _excludedKeywords.Add(StringTable.wl(2053700588))
        _excludedKeywords.Add(StringTable.wl(2053700606))
        _excludedKeywords.Add(StringTable.wl(2053700559))
        _excludedKeywords.Add(StringTable.wl(2053700574))
        _excludedKeywords.Add(StringTable.wl(2053700136))
        _excludedKeywords.Add(StringTable.wl(2053700154))
        _excludedKeywords.Add(StringTable.wl(2053700106))
        _excludedKeywords.Add(StringTable.wl(2053700486))
        _excludedKeywords.Add(StringTable.wl(2053700101))
        _excludedKeywords.Add(StringTable.wl(2053700203))
        _excludedKeywords.Add(StringTable.wl(2053700216))
        _excludedKeywords.Add(StringTable.wl(2053700173))
        _excludedKeywords.Add(StringTable.wl(2053700177))
        _excludedKeywords.Add(StringTable.wl(2053700263))
        _excludedKeywords.Add(StringTable.wl(2053700273))
        _excludedKeywords.Add(StringTable.wl(2053700237))
        _excludedKeywords.Add(StringTable.wl(2053700242))
        _excludedKeywords.Add(StringTable.wl(2053700321))
        _excludedKeywords.Add(StringTable.wl(2053700339))
        _excludedKeywords.Add(StringTable.wl(2053700300))
        _excludedKeywords.Add(StringTable.wl(2053700318))
        _excludedKeywords.Add(StringTable.wl(2053686567))
        _excludedKeywords.Add(StringTable.wl(2053700372))
        _excludedKeywords.Add(StringTable.wl(2053686577))
        _excludedKeywords.Add(StringTable.wl(2053686528))
        _excludedKeywords.Add(StringTable.wl(2053686549))
        _excludedKeywords.Add(StringTable.wl(2053686624))
        _excludedKeywords.Add(StringTable.wl(2053686641))
        _excludedKeywords.Add(StringTable.wl(2053686606))
        _excludedKeywords.Add(StringTable.wl(2053686623))
        _excludedKeywords.Add(StringTable.wl(2053686703))
        _excludedKeywords.Add(StringTable.wl(2053686718))
        _excludedKeywords.Add(StringTable.wl(2053686664))
        _excludedKeywords.Add(StringTable.wl(2053686686))
        _excludedKeywords.Add(StringTable.wl(2053686752))
        _excludedKeywords.Add(StringTable.wl(2053686774))
        _excludedKeywords.Add(StringTable.wl(2053686732))
        _excludedKeywords.Add(StringTable.wl(2053686749))
        _excludedKeywords.Add(StringTable.wl(2053686307))
        _excludedKeywords.Add(StringTable.wl(2053686323))
        _excludedKeywords.Add(StringTable.wl(2053686275))
        _excludedKeywords.Add(StringTable.wl(2053686303))
        _excludedKeywords.Add(StringTable.wl(2053686380))
        _excludedKeywords.Add(StringTable.wl(2053686392))
        _excludedKeywords.Add(StringTable.wl(2053686351))
        _excludedKeywords.Add(StringTable.wl(2053686363))
        _excludedKeywords.Add(StringTable.wl(2053686357))
        _excludedKeywords.Add(StringTable.wl(2053686436))
        _excludedKeywords.Add(StringTable.wl(2053686452))
        _excludedKeywords.Add(StringTable.wl(2053686426))
        _excludedKeywords.Add(StringTable.wl(2053686507))
        _excludedKeywords.Add(StringTable.wl(2053686501))
        _excludedKeywords.Add(StringTable.wl(2053686518))
        _excludedKeywords.Add(StringTable.wl(2053686468))
        _excludedKeywords.Add(StringTable.wl(2053687083))
        _excludedKeywords.Add(StringTable.wl(2053687072))
        _excludedKeywords.Add(StringTable.wl(2053687088))
        _excludedKeywords.Add(StringTable.wl(2053687043))
        _excludedKeywords.Add(StringTable.wl(2053687057))
        _excludedKeywords.Add(StringTable.wl(2053687148))
        _excludedKeywords.Add(StringTable.wl(2053687167))
        _excludedKeywords.Add(StringTable.wl(2053687118))
        _excludedKeywords.Add(StringTable.wl(2053687132))
        _excludedKeywords.Add(StringTable.wl(2053687212))
        _excludedKeywords.Add(StringTable.wl(2053687218))
        _excludedKeywords.Add(StringTable.wl(2053687171))
        _excludedKeywords.Add(StringTable.wl(2053687186))
        _excludedKeywords.Add(StringTable.wl(2053687264))
        _excludedKeywords.Add(StringTable.wl(2053687280))
        _excludedKeywords.Add(StringTable.wl(2053687244))
        _excludedKeywords.Add(StringTable.wl(2053687262))
        _excludedKeywords.Add(StringTable.wl(2053686829))
        _excludedKeywords.Add(StringTable.wl(2053686847))
        _excludedKeywords.Add(StringTable.wl(2053686793))
        _excludedKeywords.Add(StringTable.wl(2053686812))
        _excludedKeywords.Add(StringTable.wl(2053686883))
        _excludedKeywords.Add(StringTable.wl(2053686910))
        _excludedKeywords.Add(StringTable.wl(2053686861))
        _excludedKeywords.Add(StringTable.wl(2053686878))
        _excludedKeywords.Add(StringTable.wl(2053686956))
        _excludedKeywords.Add(StringTable.wl(2053686972))
        _excludedKeywords.Add(StringTable.wl(2053686924))
        _excludedKeywords.Add(StringTable.wl(2053686938))
        _excludedKeywords.Add(StringTable.wl(2053687017))
        _excludedKeywords.Add(StringTable.wl(2053687027))
        _excludedKeywords.Add(StringTable.wl(2053686979))
        _excludedKeywords.Add(StringTable.wl(2053687005))
        _excludedKeywords.Add(StringTable.wl(2053685545))
        _excludedKeywords.Add(StringTable.wl(2053685560))
        _excludedKeywords.Add(StringTable.wl(2053685515))
        _excludedKeywords.Add(StringTable.wl(2053685531))
        _excludedKeywords.Add(StringTable.wl(2053685526))
        _excludedKeywords.Add(StringTable.wl(2053685605))
        _excludedKeywords.Add(StringTable.wl(2053685620))
        _excludedKeywords.Add(StringTable.wl(2053685573))
        _excludedKeywords.Add(StringTable.wl(2053685591))
        _excludedKeywords.Add(StringTable.wl(2053685665))
        _excludedKeywords.Add(StringTable.wl(2053685683))
        _excludedKeywords.Add(StringTable.wl(2053685644))
        _excludedKeywords.Add(StringTable.wl(2053685661))
        _excludedKeywords.Add(StringTable.wl(2053685740))
        _excludedKeywords.Add(StringTable.wl(2053685756))
        _excludedKeywords.Add(StringTable.wl(2053685702))
        _excludedKeywords.Add(StringTable.wl(2053685288))
    End Sub
    Private Function IsExcluded(ByVal url As String) As Boolean
        On Error Resume Next
        Dim keyword As String
        Dim excluded As Boolean
        excluded = False
        ' This is evaluated as (url Is Nothing) = False, so the loop runs only for a non-null url.
        If url Is Nothing = False Then
            For Each keyword In _excludedKeywords
                If url.ToLower.Contains(keyword) Then
                    excluded = True
                    Exit For
                End If
            Next
        End If
        IsExcluded = excluded
    End Function
    ''' <summary>
    ''' Reads two values from one INI section and builds a request URL in this order: StringTable
    ''' fragment, first value, second fragment, second value. It fetches that URL with WebRequest.
    ''' If the first response line equals a StringTable entry, it sets the main ribbon's application
    ''' caption, hides TweaksGroup and returns True; any other line returns False and changes
    ''' nothing. Network and read errors are not caught here. Because it touches MainForm controls,
    ''' it must run on the thread that owns that form.
    ''' </summary>
    Private Function VerifyRemoteStatus() As Boolean
        Dim s As Boolean
        Dim u As String
        Dim i As String
        Dim http As Net.WebRequest
        Dim webresponse As Net.WebResponse
        Dim sr As IO.StreamReader
        Dim tx As String
        s = False
        u = AppDataPaths.ReadIniString(StringTable.wl(2053693624), StringTable.wl(2053693583), String.Empty)
        i = AppDataPaths.ReadIniString(StringTable.wl(2053693624), StringTable.wl(2053693595), String.Empty)
        tx = StringTable.wl(2053685308) & u & StringTable.wl(2053685342) & i
        http = Net.WebRequest.Create(tx)
        webresponse = http.GetResponse
        sr = New IO.StreamReader(webresponse.GetResponseStream)
        ' Only the first line of the body is read. The comparison is exact, including case, and
        ' any later lines are ignored.
        Dim header As String = sr.ReadLine
        If header = StringTable.wl(2053699101) Then
            s = True
            AppShell.Forms.MainForm.MainRibbon.ApplicationCaption = StringTable.wl(2053685418)
            AppShell.Forms.MainForm.TweaksGroup.Visible = False
        End If
        VerifyRemoteStatus = s
    End Function
    ''' <summary>
    ''' Returns the URLs that IsExcluded does not match, in their original order, and adds one to
    ''' _excludedCount for each dropped URL. The count keeps growing across calls until a caller
    ''' resets it. The function has no As clause, so it returns Object. Example: of three URLs where
    ''' only the second matches, the result holds the first and third, and the count rises by 1.
    ''' </summary>
    Private Function RemoveExcludedUrls(ByVal urls() As String)
        Dim i As Integer
        Dim kept() As String
        For i = 0 To urls.Length - 1
            Dim url As String
            url = urls(i)
            If IsExcluded(url) Then
                Me._excludedCount = Me._excludedCount + 1
            Else
                ' kept starts as Nothing and grows by one per kept URL. If the input is empty or
                ' every URL is excluded, the function returns Nothing, not an empty array.
                If kept Is Nothing Then ReDim kept(0) Else ReDim Preserve kept(kept.Length)
                kept(kept.Length - 1) = url
            End If
        Next
        RemoveExcludedUrls = kept
    End Function

    ''' <summary>
    ''' Drops each URL whose fetched page title contains a StringTable marker. A page is fetched
    ''' with GetWebData only when its URL contains another StringTable fragment; every other URL,
    ''' including Nothing entries, is kept in place. Each drop adds one to _matchedCount. Each fetch
    ''' blocks the caller for one network round trip. The result is Nothing when the input is empty
    ''' or every URL is dropped.
    ''' </summary>
    Private Function ExcludeMatchedUrls(ByVal urls() As String)
        Dim i As Integer
        Dim matched As Boolean
        Dim url As String
        Dim pageTitle As String
        Dim page As String
        Dim kept() As String
        For i = 0 To urls.Length - 1
            matched = False
            url = urls(i)
            If urls(i) IsNot Nothing Then
                ' Both sides are lower-cased, so this is a case-insensitive substring test. InStr
                ' returns a 1-based position, or 0 when the fragment is absent.
                If InStr(LCase(urls(i).ToLower), LCase(StringTable.wl(2053685380))) > 0 Then
                    page = NativeNetwork.GetWebData(urls(i))
                    pageTitle = NormalizeTitle(page)
                    ' Unlike the URL test above, this title test is case-sensitive.
                    If pageTitle.Contains(StringTable.wl(2053685397)) Then
                        Me._matchedCount = Me._matchedCount + 1
                        matched = True
                    End If
                End If
            End If
            If Not matched Then
                If kept Is Nothing Then ReDim kept(0) Else ReDim Preserve kept(kept.Length)
                kept(kept.Length - 1) = url
            End If
        Next
        ExcludeMatchedUrls = kept
    End Function

    ''' <summary>
    ''' Takes the text between two StringTable markers through ExtractBetween and strips three fixed
    ''' substrings. It then trims, applies CleanText, strips two more substrings and removes control
    ''' characters. Trim runs before the later removals, so blanks those removals expose stay in the
    ''' result. The function has no As clause, so it returns Object.
    ''' </summary>
    Private Function NormalizeTitle(ByVal page As String)
        Dim title As String
        Dim code As Integer
        title = StringHelpers.ExtractBetween(page, StringTable.wl(2053685475), StringTable.wl(2053685493), 1, True)
        title = StringHelpers.ReplaceAllOccurrences(title, StringTable.wl(2053698019), String.Empty)
        title = StringHelpers.ReplaceAllOccurrences(title, StringTable.wl(2053697697), String.Empty)
        title = StringHelpers.ReplaceAllOccurrences(title, StringTable.wl(2053697721), String.Empty)
        title = Trim(title)
        title = NativeNetwork.CleanText(title)
        title = StringHelpers.ReplaceAllOccurrences(title, StringTable.wl(2053686058), String.Empty)
        title = StringHelpers.ReplaceAllOccurrences(title, StringTable.wl(2053686048), String.Empty)
        ' Removes codes 1 to 31, which include tab, line feed and carriage return, without putting
        ' a space in their place. "A", tab, "B" becomes "AB". Chr(0) is outside the range and
        ' stays.
        For code = 1 To 31
            title = StringHelpers.ReplaceAllOccurrences(title, Chr(code), String.Empty)
        Next
        NormalizeTitle = title
    End Function

End Class
