Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost
    Friend WithEvents KeepPreviewCheck As CheckBox
    Friend WithEvents InputTextBox As TextBox
    Private _downloadScript As Interfaces.IScript
    ''' <summary>
    ''' Reads two delimited lists from source. From the first list it takes the first entry as a
    ''' file name. It then finds that name, wrapped in marker strings, inside the second list and
    ''' returns the text that follows it, up to the next marker. The source argument itself is not
    ''' changed here.
    ''' </summary>
    Private Function ExtractSourceUrl(ByRef source As String) As String
        Dim fileName As String
        Dim parts() As String
        Dim part As String
        Dim extracted As String
        ' First pass: cut the text between two markers, apply the replacement table, and split it
        ' on a separator. The first piece is used, or the whole text when there is no separator.
        extracted = StringHelpers.ExtractBetween(source, StringTable.GetString(2053698377), StringTable.GetString(2053697571), 1, True)
        extracted = StringHelpers.ApplyReplacementTable(extracted)
        parts = Split(extracted, StringTable.GetString(2053698394))
        ' UBound greater than 0 means Split produced at least two pieces; with no separator it
        ' returns a one-element array. Both branches prefix a marker, so ExtractBetween has a
        ' start anchor even when the name begins at position zero.
        If UBound(parts) > 0 Then
            part = StringTable.GetString(2053697595) + parts(0)
            fileName = StringHelpers.ExtractBetween(part, StringTable.GetString(2053697595), StringTable.GetString(2053698384), 1, True)
        Else
            part = StringTable.GetString(2053697595) + extracted
            fileName = StringHelpers.ExtractBetween(part, StringTable.GetString(2053697595), StringTable.GetString(2053698384), 1, True)
        End If
        ' Second pass: this uses a different start marker but the same end marker. The first piece
        ' is normalized the same way, one token is replaced by the marker, and the result is
        ' wrapped in markers on both sides, so every entry, including the last, is bounded.
        extracted = StringHelpers.ExtractBetween(source, StringTable.GetString(2053698472), StringTable.GetString(2053697571), 1, True)
        parts = Split(extracted, StringTable.GetString(2053698394))
        If UBound(parts) > 0 Then
            parts(0) = StringHelpers.ApplyReplacementTable(parts(0))
            parts(0) = StringHelpers.ReplaceAllOccurrences(parts(0), StringTable.GetString(2053698493), StringTable.GetString(2053697595))
            part = StringTable.GetString(2053697595) + parts(0) + StringTable.GetString(2053697595)
        Else
            extracted = StringHelpers.ApplyReplacementTable(extracted)
            extracted = StringHelpers.ReplaceAllOccurrences(extracted, StringTable.GetString(2053698493), StringTable.GetString(2053697595))
            part = StringTable.GetString(2053697595) + extracted + StringTable.GetString(2053697595)
        End If
        ' The lookup key is marker plus file name plus marker. For example, if the name is "a",
        ' the text after the first occurrence of the marker, "a" and the marker, up to the next
        ' marker, is returned.
        Return StringHelpers.ExtractBetween(part, StringTable.GetString(2053697595) + fileName + StringTable.GetString(2053697595), StringTable.GetString(2053697595), 1, True)
    End Function
    ''' <summary>
    ''' add tree list item
    ''' </summary>
    Private Sub AddListItem(ByVal pageUrl As String, ByVal title As String, ByVal link As String, ByRef item As DownloadItem)
        ' The outer Try swallows any exception. The Finally always clears AppGlobals.IsLoading,
        ' which the queue timer and isConverting check before doing any work, so adding a row also
        ' ends a loading phase.
        Try
            ' When called off the UI thread, the call is marshalled to the UI thread with the same
            ' arguments through a synchronous Invoke. The nested call takes the Else branch and
            ' runs its own Finally.
            If Me.InvokeRequired Then
                Dim d As AddListItemHandler = New AddListItemHandler(AddressOf AddListItem)
                Me.Invoke(d, New Object() {pageUrl, title, link, item})
            Else
                ' BeginUnboundLoad and EndUnboundLoad bracket the append. EndUnboundLoad sits
                ' outside the inner Try, so it still runs if appending the node fails.
                DownloadTree.BeginUnboundLoad()
                Dim parentNode As TreeListNode = Nothing
                Try
                    ' A Nothing parent makes a root node; modifyListItem and the queue tick scan
                    ' only root nodes. The four cells (title, empty info, zero progress, empty
                    ' remaining time) are columns 0 to 3, which modifyListItem later rewrites.
                    Dim node As TreeListNode = DownloadTree.AppendNode(New Object() {item.Title, String.Empty, 0, String.Empty}, parentNode)
                    ' Tag holds the item's RowId. Every later lookup (row updates, title changes,
                    ' deletion in the queue tick) finds a row by comparing Tag with the row id,
                    ' and stops at the first match.
                    node.Tag = item.RowId
                    ' Image index 3 is also the icon the queue tick uses for the
                    ' waiting-for-conversion state.
                    node.ImageIndex = 3
                    node.SelectImageIndex = 3
                Catch

                End Try

                DownloadTree.EndUnboundLoad()
            End If
        Catch ex As Exception

        Finally
            AppGlobals.IsLoading = False
        End Try
    End Sub
    Private Sub LogDownloadStatus(ByVal url As String, ByVal path As String, ByVal uid As String)
        ' The request is made only when this INI setting equals one specific value. Its URL is a
        ' fixed prefix followed by path, a separator and url, and the returned data is discarded.
        If AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053698443), String.Empty) = StringTable.GetString(2053698459) Then
            NativeNetwork.GetWebData(StringTable.GetString(2053698448) + path + StringTable.GetString(2053698500) + url)
        End If
    End Sub
    Private Function IsUrlQueued(ByVal pageUrl As String) As Boolean
        ' With On Error Resume Next, a failing statement is skipped and the scan continues. The
        ' function then returns whatever queued holds at that point.
        On Error Resume Next
        Dim queued As Boolean = False
        For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
            If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                ' A match needs the same PageUrl and no pending removal request, so a URL whose
                ' item is being removed may be queued again.
                If NativeNetwork.DownloadItems(i).PageUrl = pageUrl And NativeNetwork.DownloadItems(i).RemoveRequested = False Then
                    queued = True
                    Exit For
                End If
            End If
        Next
        Return queued
    End Function
    ''' <summary>
    ''' Finds the root row whose Tag equals uid and rewrites its icon, column 1 (info), column 2
    ''' (progress) and column 3 (remaining time). If no row matches, nothing changes.
    ''' </summary>
    Public Sub modifyListItem(ByVal uid As String, ByVal imageIndex As Integer, ByVal info As String, ByVal percentText As String, ByVal progress As Long, ByVal barColor As Color, ByVal remaining As String, Optional ByVal title As String = "")
        If Me.InvokeRequired Then
            ' Off the UI thread, this goes to ModifyListItemSimple with only seven arguments, so
            ' the title argument is applied only for calls made on the UI thread.
            Dim d As ModifyItemHandler = New ModifyItemHandler(AddressOf ModifyListItemSimple)
            Me.Invoke(d, New Object() {uid, imageIndex, info, percentText, progress, barColor, remaining})
        Else
            For i As Integer = 0 To DownloadTree.Nodes.Count - 1
                If DownloadTree.Nodes(i).Tag = uid Then
                    DownloadTree.Nodes(i).ImageIndex = imageIndex
                    DownloadTree.Nodes(i).SelectImageIndex = imageIndex
                    DownloadTree.Nodes(i).Item(1) = info
                    DownloadTree.Nodes(i).Item(2) = progress
                    DownloadTree.Nodes(i).Item(3) = remaining
                    ' The default empty title keeps the existing column 0 text. For example, the
                    ' waiting-for-conversion update passes String.Empty and leaves the title
                    ' alone.
                    If title.Length > 0 Then
                        DownloadTree.Nodes(i).Item(0) = title
                    End If

                    Exit For
                End If
            Next
        End If

    End Sub
    Public Function isConverting() As Boolean
        ' True as soon as any item has ConversionState 1, the value the queue tick treats as a
        ' running conversion. If IsLoading becomes True during the scan, Exit Function returns the
        ' default, False.
        For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
            If AppGlobals.IsLoading Then Exit Function
            If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                If NativeNetwork.DownloadItems(i).ConversionState = 1 Then Return True
            End If
        Next
        Return False
    End Function
    Public Sub modifyListItemTitle(ByVal uid As String, ByVal title As String)
        If Me.InvokeRequired Then
            ' Marshals to itself on the UI thread. Only column 0 of the first root row whose Tag
            ' matches is changed.
            Dim d As ModifyTitleHandler = New ModifyTitleHandler(AddressOf modifyListItemTitle)
            Me.Invoke(d, New Object() {uid, title})
        Else
            For i As Integer = 0 To DownloadTree.Nodes.Count - 1
                If DownloadTree.Nodes(i).Tag = uid Then
                    DownloadTree.Nodes(i).Item(0) = title
                    Exit For
                End If
            Next
        End If

    End Sub
#Region "main process"
    ''' <summary>
    ''' Reentrancy guard for the queue tick. DoEvents at the start of a tick can pump another Tick,
    ''' and that nested tick returns at once while the flag is set. CancelEverything also waits on
    ''' this flag.
    ''' </summary>
    Dim _queueTickRunning As Boolean
    ''' <summary>
    ''' Each tick does the following, in order: resets the list when the tree is empty; deletes rows
    ''' of items asked to be removed; counts running conversions and sets the preview checkbox;
    ''' counts downloads and updates the status bar; starts at most one waiting download; then
    ''' refreshes every row from its item's state and starts at most one conversion. Every stage
    ''' bails out once IsLoading is set.
    ''' </summary>
    Private Sub OnQueueTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles QueueTimer.Tick
        Try
            Application.DoEvents()
            If _queueTickRunning = True Then
                Exit Sub
            End If
            If AppGlobals.IsLoading = True Then Exit Sub
            _queueTickRunning = True
            'delete old 
            If DownloadTree.Nodes.Count = 0 And NativeNetwork.DownloadItems.Length > 1 Then
                ' ReDim without Preserve drops every item and leaves one Nothing slot. A
                ' single-slot array is left as it is, so this reset does not repeat on every idle
                ' tick.
                ReDim NativeNetwork.DownloadItems(0)
                AppGlobals.DownloadList.Clear()
            End If
' After a node is deleted the Nodes collection has changed, so the scan restarts from L0. Each
' restart handles one item, and IsRemoved = True stops it from matching again, so the loop ends.
' An item with no matching row keeps IsRemoved False and is checked again on every tick.
L0:
            If AppGlobals.IsLoading = True Then Exit Sub
            For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                If AppGlobals.IsLoading = True Then Exit Sub
                If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                    If NativeNetwork.DownloadItems(i).RemoveRequested = True And NativeNetwork.DownloadItems(i).IsRemoved = False Then
                        For k As Integer = 0 To DownloadTree.Nodes.Count - 1
                            If NativeNetwork.DownloadItems(i).RowId = DownloadTree.Nodes(k).Tag Then
                                Dim myNode As TreeListNode = DownloadTree.Nodes(k)
                                DownloadTree.DeleteNode(myNode)
                                NativeNetwork.DownloadItems(i).IsRemoved = True
                                GoTo L0
                            End If
                        Next
                    End If
                End If
            Next
            If AppGlobals.IsLoading = True Then Exit Sub
            ' Only items not yet removed with ConversionState 1 are counted. The same count later
            ' limits how many new conversions may start.
            Dim convertingCount As Integer = 0
            For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                If AppGlobals.IsLoading = True Then Exit Sub
                If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                    If NativeNetwork.DownloadItems(i).IsRemoved = False Then
                        If NativeNetwork.DownloadItems(i).ConversionState = 1 Then
                            convertingCount += 1
                        End If

                    End If
                End If
            Next
            ' Keep-preview is allowed only when ParallelConversions is at most 1 and at most one
            ' conversion is running. Otherwise it is forced off in both the checkbox and the
            ' global flag, so re-enabling it does not restore the earlier choice. For example,
            ' ParallelConversions 1 with two running conversions disables and unchecks it.
            If NativeNetwork.ParallelConversions > 1 Then
                KeepPreviewCheck.Enabled = False
                AppGlobals.KeepPreview = False
                KeepPreviewCheck.Checked = AppGlobals.KeepPreview
            Else
                If convertingCount > 1 Then
                    KeepPreviewCheck.Enabled = False
                    AppGlobals.KeepPreview = False
                    KeepPreviewCheck.Checked = AppGlobals.KeepPreview
                Else
                    KeepPreviewCheck.Enabled = True
                    KeepPreviewCheck.Checked = AppGlobals.KeepPreview
                End If
            End If
            If AppGlobals.IsLoading = True Then Exit Sub
            ' downloadingCount counts State 1 items that are not stopped, even if already removed.
            ' itemCount counts every item not yet removed, whatever its state.
            Dim downloadingCount As Integer = 0
            Dim itemCount As Integer = 0
            For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                If AppGlobals.IsLoading = True Then Exit Sub
                If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                    If NativeNetwork.DownloadItems(i).State = 1 And NativeNetwork.DownloadItems(i).IsStopped = False Then
                        downloadingCount += 1
                    End If
                    If NativeNetwork.DownloadItems(i).IsRemoved = False Then itemCount += 1
                End If
            Next
            If AppGlobals.IsLoading = True Then Exit Sub
            ' The caption is built from the three counts, each followed by its localized label,
            ' with separators taken from the string table. For example, it shows 3 items, 1
            ' downloading and 0 converting.
            AppShell.MainWindow.DownloadView.StatusItem.Caption = StringTable.GetString(2053698512) + itemCount.ToString + StringTable.GetString(2053693600) + Localization.ItemsText + StringTable.GetString(2053698088) + downloadingCount.ToString + StringTable.GetString(2053693600) + Localization.DownloadingText + StringTable.GetString(2053698088) + convertingCount.ToString + StringTable.GetString(2053693600) + Localization.ConvertingText + StringTable.GetString(2053698086)
            ' Below the ThreadCount limit, the first item that is in State 0, not stopped, not
            ' being removed and not flagged NeedsResolve is started. The Exit For allows at most
            ' one start per tick.
            If downloadingCount < NativeNetwork.ThreadCount Then  'start more items 
                For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                    If AppGlobals.IsLoading = True Then Exit Sub
                    If Not NativeNetwork.DownloadItems(i) Is Nothing Then

                        If NativeNetwork.DownloadItems(i).State = 0 And NativeNetwork.DownloadItems(i).IsStopped = False And NativeNetwork.DownloadItems(i).RemoveRequested = False Then
                            If Not NativeNetwork.DownloadItems(i).NeedsResolve Then
                                NativeNetwork.DownloadItems(i).StartDownload()
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            If AppGlobals.IsLoading = True Then Exit Sub
            For itemIndex As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                If AppGlobals.IsLoading = True Then Exit Sub
                If Not NativeNetwork.DownloadItems(itemIndex) Is Nothing Then
                    ' Rows still pending are skipped entirely, so their node is neither matched
                    ' nor updated on this tick.
                    If NativeNetwork.DownloadItems(itemIndex).IsRowPending = True Then
                        Continue For

                    End If
                    If NativeNetwork.DownloadItems(itemIndex).IsRemoved = False Then
                        For nodeIndex As Integer = 0 To DownloadTree.Nodes.Count - 1
                            If AppGlobals.IsLoading = True Then Exit Sub
                            If NativeNetwork.DownloadItems(itemIndex).RowId = DownloadTree.Nodes(nodeIndex).Tag Then
                                ' In State 2 the item is in the conversion phase. ConversionState
                                ' 2 means finished, 1 means running, and any other value means
                                ' waiting.
                                If NativeNetwork.DownloadItems(itemIndex).State = 2 Then
                                    'converting file
                                    If NativeNetwork.DownloadItems(itemIndex).ConversionState = 2 Then
                                        ' With a conversion, the result is the converter's output
                                        ' file; otherwise the downloaded TransferPath is checked
                                        ' as it is.
                                        If NativeNetwork.DownloadItems(itemIndex).HasConversion Then
                                            NativeNetwork.DownloadItems(itemIndex).TransferPath = NativeNetwork.DownloadItems(itemIndex).Converter.OutputPath
                                        End If
                                        Dim outputSize As Int64 = 0 'get information of file 
                                        If System.IO.File.Exists(NativeNetwork.DownloadItems(itemIndex).TransferPath) Then
                                            Dim outputInfo As New System.IO.FileInfo(NativeNetwork.DownloadItems(itemIndex).TransferPath)
                                            outputSize = outputInfo.Length
                                        Else
                                            outputSize = 0
                                        End If
                                        ' A missing file (size 0) or output under 1024 bytes
                                        ' counts as a failure: the file is deleted, the row gets
                                        ' icon 4, and the State ends at 11. For example, an
                                        ' 800-byte file fails, while a 2048-byte file gets icon 2,
                                        ' 100 progress and State 10. File.Delete does not throw
                                        ' for a missing file. Once State is 10 or 11, later ticks
                                        ' no longer enter this branch.
                                        If outputSize < 1024 Then 'no file or something wrong with converting 
                                            NativeNetwork.DownloadItems(itemIndex).State = 6
                                            System.IO.File.Delete(NativeNetwork.DownloadItems(itemIndex).TransferPath) 'delete  file 
                                            Dim failText As String
                                            If NativeNetwork.DownloadItems(itemIndex).HasConversion Then
                                                failText = Localization.OutputMissingText
                                            Else
                                                failText = Localization.ConvertFailedText
                                            End If
                                            modifyListItem(NativeNetwork.DownloadItems(itemIndex).RowId, 4, failText, StringTable.GetString(2053698110), 0, _accentColor, String.Empty, NativeNetwork.DownloadItems(itemIndex).Title)
                                            NativeNetwork.DownloadItems(itemIndex).State = 11 'state of convert failed 
                                        Else  'all is good 
                                            modifyListItem(NativeNetwork.DownloadItems(itemIndex).RowId, 2, Localization.ConvertDoneText, StringTable.GetString(2053698110), 100, _doneColor, String.Empty, NativeNetwork.DownloadItems(itemIndex).Title)
                                            NativeNetwork.DownloadItems(itemIndex).State = 10
                                        End If
                                    ElseIf NativeNetwork.DownloadItems(itemIndex).ConversionState = 1 Then
                                        ' The info text includes the seconds converted so far,
                                        ' column 2 gets ConversionPercent, and the remaining time
                                        ' is formatted from ConversionSecondsLeft.
                                        modifyListItem(NativeNetwork.DownloadItems(itemIndex).RowId, 1, Localization.ConvertProgressText & StringTable.GetString(2053693600) & NativeNetwork.DownloadItems(itemIndex).ConvertedSeconds & StringTable.GetString(2053698058), NativeNetwork.DownloadItems(itemIndex).ConversionPercent.ToString() + StringTable.GetString(2053698055), NativeNetwork.DownloadItems(itemIndex).ConversionPercent.ToString(), _doneColor, NativeNetwork.FormatRemaining(NativeNetwork.DownloadItems(itemIndex).ConversionSecondsLeft), NativeNetwork.DownloadItems(itemIndex).Title)
                                    Else
                                        ' A waiting row shows icon 3 and zero progress, and passes
                                        ' an empty title, so column 0 keeps its text.
                                        modifyListItem(NativeNetwork.DownloadItems(itemIndex).RowId, 3, Localization.ConvertWaitingText, String.Empty, 0, _accentColor, String.Empty, String.Empty)
                                    End If
                                    ' A conversion starts only while fewer than
                                    ' ParallelConversions are running, this item has not started
                                    ' (ConversionState 0), and the FFmpeg log window is hidden.
                                    ' ConversionState is set to 1 before StartConversion, and Exit
                                    ' Sub ends the tick, so at most one conversion starts per tick
                                    ' and the remaining rows refresh on the next tick.
                                    If convertingCount < NativeNetwork.ParallelConversions AndAlso (NativeNetwork.DownloadItems(itemIndex).ConversionState = 0 And Not AppShell.Forms.FFmpegLog.Visible) Then
                                        NativeNetwork.DownloadItems(itemIndex).ConversionState = 1
                                        NativeNetwork.DownloadItems(itemIndex).StartConversion()
                                        Exit Sub
                                    Else
                                        ' File.Move throws if the destination exists. That
                                        ' exception is swallowed by the tick's Catch, which skips
                                        ' the rest of the tick; IsMovePending stays True, so the
                                        ' move is tried again on the next tick.
                                        If NativeNetwork.DownloadItems(itemIndex).IsMovePending Then
                                            System.IO.File.Move(NativeNetwork.DownloadItems(itemIndex).TransferPath, NativeNetwork.DownloadItems(itemIndex).MovedPath)
                                            NativeNetwork.DownloadItems(itemIndex).TransferPath = NativeNetwork.DownloadItems(itemIndex).MovedPath
                                            NativeNetwork.DownloadItems(itemIndex).IsMovePending = False
                                        End If
                                    End If
                                ElseIf NativeNetwork.DownloadItems(itemIndex).State = 6 Then
                                    'cancel 
                                    NativeNetwork.DownloadItems(itemIndex).StatusText = Localization.CancelledText
                                    ' The cancel branch runs again on every tick for a State 6
                                    ' item and rewrites the same row with icon 4. The 0 passed for
                                    ' percentText becomes the string "0".
                                    NativeNetwork.DownloadItems(itemIndex).IsStopped = True
                                    NativeNetwork.DownloadItems(itemIndex).State = 6
                                    modifyListItem(NativeNetwork.DownloadItems(itemIndex).RowId, 4, NativeNetwork.DownloadItems(itemIndex).StatusText, 0, 0, _accentColor, String.Empty, String.Empty)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Catch myError As Exception

        Finally
            ' The flag is cleared on every exit path, including each Exit Sub inside the Try and
            ' any swallowed exception.
            _queueTickRunning = False
        End Try
    End Sub
#End Region
    Private Function FormatPercent(ByVal total As Int64, ByVal done As Int64) As String
        ' Zero or negative values give a fixed string. Otherwise the result is done/total*100
        ' rounded to two decimals plus a suffix; for example, 1000 of 3000 gives 33.33.
        If total <= 0 Or done <= 0 Then Return StringTable.GetString(2053698078)
        Dim result As Double = done
        result = result / total
        result = result * 100
        result = Math.Round(result, 2)
        Return result.ToString + StringTable.GetString(2053698055)
    End Function
    Private Function CalculatePercent(ByVal total As Int64, ByVal done As Int64) As Int64
        ' Same ratio rounded to a whole number; for example, 2 of 3 gives 66.67, which becomes 67.
        ' Math.Round defaults to banker's rounding, so 12.5 gives 12. The string result is
        ' converted back to Int64 on return.
        If total <= 0 Or done <= 0 Then Return 0
        Dim result As Double = done
        result = result / total
        result = result * 100
        result = Math.Round(result, 0)
        Return result.ToString
    End Function
    Private Function FormatBytes(ByVal amount As Int64) As String

        ' The byte count is not scaled; only a suffix is appended.
        Return amount.ToString + StringTable.GetString(2053698068)

    End Function
    Private Function FormatMegabytes(ByVal byteCount As Int64) As String
        Dim megabytes As Double = byteCount
        ' Dividing by 1024 twice converts bytes to megabytes, rounded to one decimal; for example,
        ' 5,242,880 bytes gives 5.
        megabytes = megabytes / 1024 / 1024
        megabytes = Math.Round(megabytes, 1)
        Return megabytes.ToString + StringTable.GetString(2053698144)
    End Function
    Private Sub OnPasteFromClipboard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipboardTimer.Tick
        ' Any error, such as a busy clipboard or no data object, jumps to L0 and is ignored.
        On Error GoTo L0
        Dim clipboardData As IDataObject
        clipboardData = Clipboard.GetDataObject()
        Dim clipText As String
        With clipboardData
            If .GetDataPresent(DataFormats.Text) Then
                clipText = .GetData(DataFormats.Text)
                ' Mid returns the whole string when the text is shorter than 3 or 4 characters.
                ' Matching text replaces InputTextBox on every tick, even if it has not changed.
                If LCase(Mid(clipText, 1, 4)) = StringTable.GetString(2053698174) Or LCase(Mid(clipText, 1, 3)) = StringTable.GetString(2053698123) Then
                    InputTextBox.Text = clipText
                End If
            End If
        End With
L0:
    End Sub
    ''' <summary>
    '''  cancel everything
    ''' </summary>
    Public Sub CancelEverything()
        Try

            ' Pumps messages until any running queue tick finishes, so the item array is not
            ' changed while the tick walks it.
            While (_queueTickRunning = True)
                Application.DoEvents()
            End While
            RemoveMenuItem.Enabled = False
            For i As Integer = 0 To NativeNetwork.DownloadItems.Length - 1
                If Not NativeNetwork.DownloadItems(i) Is Nothing Then
                    ' Each item is stopped and its resources released, then marked for removal.
                    ' The rows themselves are deleted later, by the queue tick's removal pass.
                    NativeNetwork.DownloadItems(i).StopDownload()
                    NativeNetwork.DownloadItems(i).ReleaseResources()
                    NativeNetwork.DownloadItems(i).RemoveRequested = True
                End If


            Next
        Catch ex As Exception

        Finally
            ' The Finally re-enables the menu item even if stopping an item throws.
            RemoveMenuItem.Enabled = True
        End Try

    End Sub
    Private Sub StartQueuedDownloads()
        Try
            ' Called with False before the loop and True in the Finally, which also runs on the
            ' Exit Sub paths below.
            changeStateMultiple(False)
            For i As Integer = 0 To NativeNetwork.MultiLinkUrls.Length - 1
                ' Unless an update is running, the batch stops with a message at the sixth URL
                ' (index 5), or once the tree already holds 5 rows.
                If NativeNetwork.IsUpdating = False AndAlso i = 5 Then
                    MsgBox(Localization.DownloadLimitText, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
                    Exit Sub
                End If
                If NativeNetwork.IsUpdating = False And DownloadTree.Nodes.Count >= 5 Then
                    MsgBox(Localization.DownloadLimitText, MsgBoxStyle.Exclamation, StringTable.GetString(2053695034))
                    Exit Sub
                End If
                ' Each substring check on the lowercased URL is independent, so one URL can
                ' trigger several fixed requests; their results are discarded. Checks after the
                ' prefix rewrite below see the rewritten, lowercased URL.
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053698113))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053698130))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053698178))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053698193))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053698246))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053700907))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053700894))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053700969))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053701034))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053701028))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053701102))) > 0 Then
                    NativeNetwork.MultiLinkUrls(i) = StringTable.GetString(2053701107) + NativeNetwork.MultiLinkUrls(i).ToLower()
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053700643))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053700657))
                End If
                If InStr(LCase(NativeNetwork.MultiLinkUrls(i).ToLower()), LCase(StringTable.GetString(2053700734))) > 0 Then
                    NativeNetwork.GetWebData(StringTable.GetString(2053700686))
                End If
                ' The URL is passed as both of the first two arguments.
                downloadURLAsync(NativeNetwork.MultiLinkUrls(i), NativeNetwork.MultiLinkUrls(i), False)
            Next

        Catch ex As Exception

        Finally
            changeStateMultiple(True)
        End Try

    End Sub
#Region "IHost interface"

    ''' <summary>
    ''' The IHost members below are what a compiled script receives through Initialize(Me). Each one
    ''' forwards directly to a shared helper and returns its result unchanged.
    ''' </summary>
    Public Sub hostShowMessage(ByVal Message As String) Implements Interfaces.IHost.ShowMessage
        MessageBox.Show(Message)
    End Sub

    Public Function hostHTMLdecoder(ByVal myString As String) As String Implements Interfaces.IHost.HTMLdecoder
        Return NativeNetwork.DecodeHtml(myString)
    End Function

    Public Function hostreplaceWrongCharacters(ByVal filename As String) As String Implements Interfaces.IHost.replaceWrongCharacters
        Return NativeNetwork.FormatTitle(filename)
    End Function

    Public Function hostHTMLtoString(ByRef VideoSource As String) As String Implements Interfaces.IHost.HTMLtoString
        ' Uses the same replacement table that ExtractSourceUrl applies to page text.
        Return StringHelpers.ApplyReplacementTable(VideoSource)
    End Function

    Public Function hoststrExtractString(ByRef MainString As String, ByRef StringBefore As String, ByRef StringAfter As String, Optional ByRef StringLoop As Short = 1, Optional ByRef CapsSensetive As Boolean = True) As String Implements Interfaces.IHost.strExtractString
        Return StringHelpers.ExtractBetween(MainString, StringBefore, StringAfter, StringLoop, CapsSensetive)
    End Function

    Public Function hostGetWebDataSource(ByVal URL As String) As String Implements Interfaces.IHost.GetWebDataSource
        Return NativeNetwork.GetWebData(URL)
    End Function

#End Region
    Private Function TryFindLocalCopy(ByVal url As String, ByRef path As String) As Boolean
        ' One specific domain always returns False. For any other domain, a suffix is appended and
        ' the file is looked for under a first directory prefix, then under a second one.
        Dim domain As String = ExtractDomainFromURL(url)
        If domain.ToLower() = StringTable.GetString(2053700789) Then
            Return False
        End If
        If domain.Length > 0 Then
            Dim found As Boolean = False
            domain += StringTable.GetString(2053696574)
            ' path is ByRef, so on a miss it still holds the second candidate path. With an empty
            ' domain, path is left untouched.
            path = StringTable.GetString(2053700741) + domain
            found = System.IO.File.Exists(path)
            If Not found Then
                path = StringTable.GetString(2053700758) + domain
                found = System.IO.File.Exists(path)
            End If
            Return found
        End If
        Return False
    End Function
    Private Function CompileScript(ByVal scriptPath As String) As Boolean
        Try
            ' The whole file is read into one buffer sized from its length and decoded as ASCII,
            ' so bytes above 127 become '?'. The text is kept in _scriptSource.
            Dim fileStream As New System.IO.FileStream(scriptPath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Dim buffer(Convert.ToInt32(fileStream.Length) - 1) As Byte
            fileStream.Read(buffer, 0, Convert.ToInt32(fileStream.Length))
            _scriptSource = System.Text.Encoding.ASCII.GetString(buffer)
            fileStream.Close()
            Dim referencePath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
            ' Ensures a trailing separator, so the appended name forms a path inside the
            ' executable's directory.
            If Not referencePath.EndsWith(StringTable.GetString(2053697873)) Then
                referencePath += StringTable.GetString(2053697873)
            End If
            referencePath += StringTable.GetString(2053700859)
            Dim results As System.CodeDom.Compiler.CompilerResults = ScriptCompiler.CompileSource(_scriptSource, referencePath, ScriptCompiler.ScriptLanguage.VisualBasic)
            ' With no errors, the type named in the string table is created, cast to IScript and
            ' initialized with this control as its host, and the result is kept in
            ' _downloadScript. On failure, _downloadScript keeps its previous value.
            If results.Errors.Count = 0 Then
                _downloadScript = CType(ScriptCompiler.CreateInstance(results.CompiledAssembly, StringTable.GetString(2053700814)), Interfaces.IScript)
                _downloadScript.Initialize(Me)
                Return True
            End If
            Dim errors As String = String.Empty
            ' Each error's text is followed by its line number, and all of them are shown in a
            ' single message box together with the error count.
            For Each compileError As System.CodeDom.Compiler.CompilerError In results.Errors
                errors = errors + compileError.ErrorText + StringTable.GetString(2053700824) + compileError.Line.ToString() + StringTable.GetString(2053700823)
            Next
            MessageBox.Show(Localization.ScriptErrorText + StringTable.GetString(2053693600) + results.Errors.Count.ToString() + StringTable.GetString(2053701423) + errors, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        Catch ex As Exception
            ' Any exception, such as a missing file, a cast failure or a file too large for Int32,
            ' returns False without a message.
            Return False
        End Try
    End Function
End Class
