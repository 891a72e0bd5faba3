Imports System.IO
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost

    Public Sub changeUid(ByVal oldUID As String, ByVal newUID As String)
        Try
            ' The call from another thread runs synchronously on the UI thread through Invoke. The
            ' branch below then does the work there.
            If Me.InvokeRequired Then
                Dim d As New ChangeUidCallback(AddressOf changeUid)
                Me.Invoke(d, New Object() {oldUID, newUID})
            Else
                Dim i As Integer
                ' Only top-level nodes are searched, and only the first match is renamed.
                For i = 0 To DownloadTree.Nodes.Count - 1
                    If oldUID = DownloadTree.Nodes(i).Tag Then
                        DownloadTree.Nodes(i).Tag = newUID
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadSettings()
        AppGlobals.ChosenFormat = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053699424), String.Empty)
        If AppGlobals.ChosenFormat = String.Empty Then
            AppGlobals.ChosenFormat = StringTable.GetString(2053699443)
        End If
        FormatCombo.Text = AppGlobals.ChosenFormat
        Dim fs As String
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "FSX_enable", String.Empty)
        Dim maxThreads As Integer
        If NativeNetwork.IsUpdating Then
            maxThreads = 20
        Else
            maxThreads = 2
        End If
        ' Val reads only a leading number, so text with no digits gives 0 and passes the range
        ' check. Empty or out-of-range values fall back to 2 threads, and the upper limit is 20
        ' only while IsUpdating is set.
        If Val(fs) < 0 Or Val(fs) > maxThreads Or fs = String.Empty Then NativeNetwork.ThreadCount = 2 Else NativeNetwork.ThreadCount = Val(fs)

        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "FSX_frames", String.Empty)
        ' Values outside 0..5 or a missing entry give a ParallelConversions of 1.
        If Val(fs) < 0 Or Val(fs) > 5 Or fs = String.Empty Then NativeNetwork.ParallelConversions = 1 Else NativeNetwork.ParallelConversions = Val(fs)

        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "aviDumper_deleteRaw", String.Empty)
        ' KeepPreview is True when the value is missing, outside 0..20, exactly 1 or the "yes" that
        ' FormClosing writes. Values 0 and 2..20 make it False.
        If Val(fs) < 0 Or Val(fs) > 20 Or fs = String.Empty Then
            AppGlobals.KeepPreview = True
        ElseIf Val(fs) = 1 Or fs = "yes" Then
            AppGlobals.KeepPreview = True
        Else
            AppGlobals.KeepPreview = False
        End If

        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "proxy_name", String.Empty)
        If fs = String.Empty Then
            NativeNetwork.ProxyHost = "www.proxy.com:888"
        Else
            NativeNetwork.ProxyHost = fs
        End If
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "proxy_user", String.Empty)
        If fs = String.Empty Then
            NativeNetwork.ProxyUserName = "name:password"
        Else
            NativeNetwork.ProxyUserName = fs
        End If
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "what_proxy", String.Empty)
        If fs = String.Empty Then
            NativeNetwork.ProxyEnabled = False
        ElseIf fs = "yes" Then
            NativeNetwork.ProxyEnabled = True
        Else
            NativeNetwork.ProxyEnabled = False
        End If
        ' Both downloaders must already exist here. Nothing in this method catches a missing
        ' instance.
        If NativeNetwork.ProxyEnabled Then
            myDownloader.isUsingProxy = 1
            myDownloaderAsync.isUsingProxy = 1
        Else
            myDownloader.isUsingProxy = 0
            myDownloaderAsync.isUsingProxy = 0
        End If
        myDownloader.proxyName = NativeNetwork.ProxyHost
        myDownloader.proxyUser = NativeNetwork.ProxyUserName
        myDownloaderAsync.proxyName = NativeNetwork.ProxyHost
        myDownloaderAsync.proxyUser = NativeNetwork.ProxyUserName

        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "ffmpeg_output_folder", String.Empty)
        If fs <> String.Empty Then AppGlobals.FFmpegOutputFolder = fs
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "aviDumper_avi2ocx_folder", String.Empty)
        If fs <> String.Empty Then AppGlobals.Avi2OcxFolder = fs
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "what_ffmpeg_intermediate_files", String.Empty)
        If fs = String.Empty Then
            AppGlobals.KeepIntermediateFiles = False
        ElseIf fs = "yes" Then
            AppGlobals.KeepIntermediateFiles = True
        Else
            AppGlobals.KeepIntermediateFiles = False
        End If
    End Sub

    Public Sub FormClosing()
        AppDataPaths.ReadIniObject(StringTable.GetString(2053699093), StringTable.GetString(2053699168), NativeNetwork.DownloadFolder)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "FSX_enable", NativeNetwork.ThreadCount.ToString.Trim)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "proxy_name", NativeNetwork.ProxyHost)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "proxy_user", NativeNetwork.ProxyUserName)
        If NativeNetwork.ProxyEnabled Then
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "what_proxy", "yes")
        Else
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "what_proxy", "no")
        End If

        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", AppGlobals.KeepPreview)
        If NativeNetwork.ParallelConversions > 1 Then
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "no")
        Else
            If KeepPreviewCheck.CheckState = CheckState.Checked Then
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "yes")
            Else
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "no")
            End If
        End If
        ' Downloads are cancelled only after the settings are written. The loop below keeps
        ' pumping messages so downloader events can still arrive, and it does not exit while
        ' canEnd stays 0.
        CancelEverything()
        If myDownloader.isDownloading Then
            myDownloader.cancelALL()
            While myDownloader.canEnd = 0
                Application.DoEvents()
            End While
        End If
        ' The video is unloaded last, after the downloads have stopped.
        AppGlobals.CurrentVideo.unLoad()
    End Sub

    Private Sub ResetState()
    End Sub

    Private Sub OnLanguageItemClick(ByVal e As Object, ByVal a As System.EventArgs)
        ' This handler expects sender to be a ToolStripMenuItem; any other sender fails here.
        Dim itm As ToolStripMenuItem = e
        Localization.LoadLanguage(itm.Text + StringTable.GetString(2053696574))
        ' The chosen language is stored by the menu item text, so renaming items changes what is
        ' saved.
        AppDataPaths.ReadIniObject(StringTable.GetString(2053693680), StringTable.GetString(2053693635), itm.Text)
        setMainLanguage()
    End Sub
    Public Sub setMainLanguage() Implements Interfaces.IHost.setMainLanguage
        DownloadTree.Text = Localization.downloadTree
        ' Columns 0..3 must exist before captions are applied.
        DownloadTree.Columns(0).Caption = Localization.downloadUrl
        DownloadTree.Columns(1).Caption = Localization.downloadSource
        DownloadTree.Columns(2).Caption = Localization.fileNameSaveAs
        DownloadTree.Columns(3).Caption = Localization.downloadStatus
        FormatLabel.Text = Localization.eventExceptions
        FormatOptionsButton.Text = Localization.events
        FolderLabel.Text = Localization.lblDeleteRawAviFile
        KeepPreviewCheck.Text = Localization.btnClearEventGrid
    End Sub

    Private Sub InitializeFormatList()
        FormatCombo.DropDownStyle = ComboBoxStyle.DropDownList
        ' Icon index i and _formatMap key i must stay paired, because drawing and measuring look
        ' up both by e.Index. The map gets keys 0..18 and the list gets one icon more.
        Dim il As ImageList.ImageCollection = FormatIcons.Images
        il.Add(SystemIcons.Application) 'some application error!
        ' Hashtable.Add throws on a duplicate key, so running this setup twice on the same map
        ' raises an exception.
        _formatMap.Add(0, StringTable.GetString(2053699138))
        il.Add(SystemIcons.Asterisk) 'standard information
        _formatMap.Add(1, StringTable.GetString(2053699443))
        il.Add(SystemIcons.Asterisk) 'standard information
        _formatMap.Add(2, StringTable.GetString(2053699158))
        il.Add(SystemIcons.Error)
        _formatMap.Add(3, StringTable.GetString(2053699244))
        il.Add(SystemIcons.Exclamation)
        _formatMap.Add(4, StringTable.GetString(2053699256))
        il.Add(SystemIcons.Hand)
        _formatMap.Add(5, StringTable.GetString(2053699252))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(6, StringTable.GetString(2053699202))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(7, StringTable.GetString(2053699224))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(8, StringTable.GetString(2053699222))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(9, StringTable.GetString(2053699299))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(10, StringTable.GetString(2053699314))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(11, StringTable.GetString(2053699279))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(12, StringTable.GetString(2053699290))

        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(13, StringTable.GetString(2053699280))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(14, StringTable.GetString(2053697838))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(15, StringTable.GetString(2053697854))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(16, StringTable.GetString(2053697805))
        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(17, StringTable.GetString(2053697822))

        il.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(18, StringTable.GetString(2053697903))
        il.Add(SystemIcons.Information)
        il = Nothing
        FormatCombo.MaxDropDownItems = 6
        FormatCombo.Items.Clear()
        FormatCombo.Text = String.Empty
        Dim j As Integer
        Dim part As String
        ' The upper bound 18 must match the last key added above, or the lookup returns Nothing
        ' for a missing key.
        For j = 0 To 18
            ' Line breaks are removed so each entry shows on one line in the combo text.
            part = Join(Split(_formatMap(j), System.Environment.NewLine), String.Empty)
            FormatCombo.Items.Add(part)
        Next
        FormatCombo.Text = AppGlobals.ChosenFormat
    End Sub

    Private Sub DrawFormatItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles FormatCombo.DrawItem
        Try
            ' An index below zero means there is no item to draw, for example when the list is
            ' empty.
            If e.Index < 0 Then
                Return
            End If
            Dim tx As String = _formatMap(e.Index)
            Dim g As Graphics = e.Graphics
            Dim brushBackground As SolidBrush = New SolidBrush(Color.WhiteSmoke)
            Dim selectedBackground As SolidBrush = New SolidBrush(Color.Blue)
            Dim selectedText As SolidBrush = New SolidBrush(Color.White)
            Dim foreGround As SolidBrush = New SolidBrush(Color.Black)
            Dim miniText As SolidBrush = New SolidBrush(Color.Gray)
            Dim font As New Font("Verdana", 10, FontStyle.Bold)
            Dim fontDescribe As New Font("Verdana", 8)
            Dim img As Image = FormatIcons.Images(e.Index)

            'Start Drawing
            If FormatCombo.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed Then
                Dim height As Single = Math.Max(img.Height, e.Graphics.MeasureString(tx, FormatCombo.Font).Height) * 1.05
                FormatCombo.ItemHeight = height
            End If
            Dim cs As Boolean = IsItemHighlighted(e.State)
            g.FillRectangle(If(cs, selectedBackground, brushBackground), e.Bounds)
            Dim img2 As Image = FormatIcons.Images(e.Index)
            ' The icon is centred vertically at x = 5. The title sits 3 px and the description 17
            ' px below the item top, both right of the icon.
            g.DrawImage(img2, 5, e.Bounds.Top + (e.Bounds.Height - img2.Height) \ 2)
            g.DrawString(tx, font, If(cs, selectedText, foreGround), e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 3)
            Dim tt As String
            Select Case e.Index
                Case 0
                    tt = Localization.comboTooltip_InternalError
                Case 1
                    AppGlobals.ApplyFormatPreset5()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699443))
                    tt = AppGlobals.getCleanLog()
                Case 2
                    AppGlobals.ApplyFormatPreset6()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699158))
                    tt = AppGlobals.getCleanLog()
                Case 3
                    AppGlobals.ApplyFormatPreset8()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699244))
                    tt = AppGlobals.getCleanLog()
                Case 4
                    AppGlobals.ApplyFormatPreset7()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699256))
                    tt = AppGlobals.getCleanLog()
                Case 5
                    AppGlobals.ApplyFormatPreset9()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699252))
                    tt = AppGlobals.getCleanLog()
                Case 6
                    AppGlobals.ApplyFormatPreset16()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699202))
                    tt = AppGlobals.getCleanLog()
                Case 7
                    AppGlobals.ApplyFormatPreset17()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699224))
                    tt = AppGlobals.getCleanLog()
                Case 8
                    AppGlobals.ApplyFormatPreset10()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699222))
                    tt = AppGlobals.getCleanLog()
                Case 9
                    AppGlobals.ApplyFormatPreset12()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699299))
                    tt = AppGlobals.getCleanLog()
                Case 10
                    AppGlobals.ApplyFormatPreset13()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699314))
                    tt = AppGlobals.getCleanLog()
                Case 11
                    AppGlobals.ApplyFormatPreset11()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699279))
                    tt = AppGlobals.getCleanLog()
                Case 12
                    AppGlobals.ApplyFormatPreset14()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699290))
                    tt = AppGlobals.getCleanLog()
                Case 13
                    AppGlobals.ApplyFormatPreset15()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053699280))
                    tt = AppGlobals.getCleanLog()
                Case 14
                    AppGlobals.ApplyFormatPreset1()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053697838))
                    tt = AppGlobals.getCleanLog()
                Case 15
                    AppGlobals.ApplyFormatPreset2()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053697854))
                    tt = AppGlobals.getCleanLog()
                Case 16
                    AppGlobals.ApplyFormatPreset3()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053697805))
                    tt = AppGlobals.getCleanEncoderLog()
                Case 17
                    AppGlobals.ApplyFormatPreset4()
                    AppGlobals.writeCleanLog(StringTable.GetString(2053697822))
                    tt = AppGlobals.getCleanEncoderLog()
                Case 18
                    tt = Localization.comboTooltip_download_notEnoughSpace
            End Select
            retrieveFormat()
            g.DrawString(tt, fontDescribe, miniText, e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 17)
            brushBackground.Dispose()
            font.Dispose()
            fontDescribe.Dispose()
            selectedBackground.Dispose()
            selectedText.Dispose()
            foreGround.Dispose()
            miniText.Dispose()
            selectedBackground = Nothing
            selectedText = Nothing
            foreGround = Nothing
            miniText = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MeasureFormatItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles FormatCombo.MeasureItem
        Try
            If e.Index < 0 Then
                Return
            End If
            Dim tx As String = _formatMap(e.Index)
            Dim cleartx As String = Join(Split(tx, System.Environment.NewLine), String.Empty)
            Dim img As Image = FormatIcons.Images(e.Index)
            ' The item is 5% taller than the larger of the icon and the text. A 32 px icon over 14
            ' px text gives 33.6, stored as 34.
            Dim height As Single = Math.Max(img.Height, e.Graphics.MeasureString(tx, FormatCombo.Font).Height) * 1.05
            e.ItemHeight = height
            ' A drop-down list measures the text with its line breaks. Other styles measure the
            ' joined single-line text instead.
            If FormatCombo.DropDownStyle = ComboBoxStyle.DropDownList Then
                FormatCombo.ItemHeight = height 'the col size=this line 
            Else
                FormatCombo.ItemHeight = e.Graphics.MeasureString(cleartx, FormatCombo.Font).Height * 1.05
            End If
            e.ItemWidth = FormatCombo.Width
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The state is compared as a whole value, not tested flag by flag, so any extra flag gives
    ''' False. Windows versions other than 5.1, 6.0 and 6.1 always give False.
    ''' </summary>
    Private Function IsItemHighlighted(ByVal e As DrawItemState) As Boolean
        Dim osVersion As String = System.Environment.OSVersion.Version.Major.ToString & "." & System.Environment.OSVersion.Version.Minor.ToString
        If osVersion = "5.1" Then 'win XP
            If e = (DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected) Then Return True
        ElseIf (osVersion = "6.0" Or osVersion = "6.1") Then 'vista, win7
            If e = (DrawItemState.Focus Or DrawItemState.Selected) Or e = DrawItemState.Selected Or e = DrawItemState.Focus Then
                Return True
            End If
        End If
    End Function

    Private Function GetDirectoryPart(ByVal toAddr As String) As String
        Dim tv As String = New String(String.Empty)
        Dim j As Integer
        ' Mid is 1-based, so j runs from the last character back to the first. For "a.b.flv" the
        ' result is "a.b.", and the result is empty when there is no dot.
        For j = toAddr.Length To 1 Step -1
            If Mid(toAddr, j, 1) = "." Then
                tv = Mid(toAddr, 1, j)
                Exit For
            End If
        Next
        Return tv
    End Function

    Private Sub CheckForUpdate()
        Dim toAddr As String = "http://updates.example/apps/vds/updater.ico"
        Try
            ' My.Computer.Network.DownloadFile throws if the target file exists, so a leftover
            ' file from an earlier run is removed first.
            If File.Exists(AppDataPaths.AppFolder & "updater.2") Then
                File.Delete(AppDataPaths.AppFolder & "updater.2")
            End If
            My.Computer.Network.DownloadFile(toAddr, AppDataPaths.AppFolder & "updater.2")
            Dim sr As StreamReader = File.OpenText(AppDataPaths.AppFolder & "updater.2")
            Dim toret As String = String.Empty
            Dim j As Integer = 0
            Dim buffer As String = String.Empty
            Dim version As String = String.Empty
            ' The first line of the file is the version and every later line is the note text
            ' shown to the user.
            Do Until sr.EndOfStream
                buffer = sr.ReadLine
                If (j = 0) Then
                    version = buffer
                Else
                    toret += buffer & vbNewLine
                End If
                j += 1
            Loop
            sr.Close()
            File.Delete(AppDataPaths.AppFolder & "updater.2")
            ' Any difference from the running version shows the dialog, whether the remote value
            ' is higher or lower. A network or file failure is swallowed, so no dialog appears.
            If version <> Application.ProductVersion Then
                infoBox.Owner = FindForm()
                infoBox.NotesTextBox.Text = toret
                infoBox.ShowDialog(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub addYoutubeVideo(ByVal file As String, ByVal title As String, ByVal originalURL As String)
        ' The length is taken before PrepareItems runs.
        Dim old As Long = NativeNetwork.DownloadItems.Length
        NativeNetwork.PrepareItems()
        ' ReDim Preserve to the old Length adds exactly one slot. With 3 items, indices become
        ' 0..3 and the new item goes at index 3, which is old.
        ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
        ' The target is DownloadFolder, then the title, then ".flv", before constrVideoLocation adjusts
        ' it.
        Dim targetAddress As String = NativeNetwork.DownloadFolder + title + ".flv"
        targetAddress = NativeNetwork.constrVideoLocation(targetAddress)
        Dim withEx As New DownloadItem
        withEx.Initialize(file, title, targetAddress, originalURL, False)
        NativeNetwork.DownloadItems(old) = withEx
    End Sub

    Public Function sendHttprequestYoutube(ByRef psUrl As Object, ByRef returnLink As String) As Boolean
        On Error Resume Next
        Dim httpReq As Net.HttpWebRequest = Net.WebRequest.Create(psUrl)
        ' The request timeout is 5000 ms. On Error Resume Next lets any failure fall through to
        ' the next line, and the result is False when any line failed.
        httpReq.Timeout = 5000
        Dim httpResp As Net.HttpWebResponse = httpReq.GetResponse()
        Dim httpRespStrm As Stream = httpResp.GetResponseStream
        Dim toret As Boolean
        ' The array has 100001 bytes because a VB bound is the upper index. Reading stops when it
        ' is full or the stream ends, so a longer response is cut off.
        Dim buffer(CInt(100000)) As Byte
        Dim byteRead As Integer = buffer.Length
        Dim offSet As Integer = 0
        Do While (byteRead > 0)
            Dim byteReadNow As Integer = httpRespStrm.Read(buffer, offSet, byteRead)
            If (byteReadNow = 0) Then Exit Do
            offSet += byteReadNow
            byteRead -= byteReadNow
        Loop
        httpResp.Close()
        returnLink = System.Text.Encoding.UTF8.GetString(buffer, 0, offSet)
        toret = (Err.Number = 0)
        Return toret
    End Function

    Public Function retrieveYoutubeLink(ByRef psUrl As Object, ByRef returnLink As String, ByRef intitle As String) As Boolean
        Dim toAdd As String = CStr(psUrl)
        toAdd = StringHelpers.ReplaceAllOccurrences(toAdd, StringTable.GetString(2053697986), StringTable.GetString(2053698002))
        Dim videoId As String = StringHelpers.ExtractBetween(toAdd, StringTable.GetString(2053698002), StringTable.GetString(2053697571), 1, True)
        ' When no terminator follows the id, a "&" is appended so that an id at the very end of
        ' the address can still be cut out.
        If videoId = String.Empty Then
            toAdd += "&"
            videoId = StringHelpers.ExtractBetween(toAdd, StringTable.GetString(2053698002), "&", 1, True)
        End If
        Dim getid As String = StringTable.GetString(2053697587) + videoId
        Dim toret As String
        Dim toret2 As Boolean
        toret2 = sendHttprequestYoutube(getid, toret)
        Dim pos As Integer = InStr(toret, "fmt_stream_map=")
        ' When the first response holds this marker, the page at psUrl is fetched again and both
        ' the link and the title come from that second response.
        If pos > 0 Then
            toret2 = sendHttprequestYoutube(psUrl, toret)
            returnLink = ExtractSourceUrl(toret)
            intitle = StringHelpers.ExtractBetween(toret, "<title>", "</title>", 1, True)
            intitle = StringHelpers.ReplaceAllOccurrences(intitle, " - YouTube", String.Empty)
            intitle = StringHelpers.ReplaceAllOccurrences(intitle, "  ", String.Empty)
            intitle = Trim(intitle)
        Else
            returnLink = ExtractSourceUrl(toret)
            Dim title As String = NativeNetwork.GetWebData(CStr(psUrl))
            intitle = StringHelpers.ExtractBetween(title, "<title>", "</title>", 1, True)
            intitle = StringHelpers.ReplaceAllOccurrences(intitle, " - YouTube", String.Empty)
            intitle = StringHelpers.ReplaceAllOccurrences(intitle, "  ", String.Empty)
            intitle = StringHelpers.ReplaceAllOccurrences(intitle, StringTable.GetString(2053697713), StringTable.GetString(2053693600))
            intitle = StringHelpers.ApplyReplacementTable(intitle)
            intitle = Trim(intitle)
        End If
        ' These replacements swap characters that Windows does not allow in file names, plus the
        ' apostrophe, for "_". This lets the title be used as a file name.
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, ChrW(13) & ChrW(10), " ")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "  ", " ")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "/", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "\", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, ":", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "'", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "*", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "?", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, "<", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, ">", "_")
        intitle = StringHelpers.ReplaceAllOccurrences(intitle, vbNewLine, String.Empty)
        intitle = NativeNetwork.processUTF8_slashes(intitle)
        intitle = NativeNetwork.processUTF8_others(intitle)
        ' An empty title gets a fixed name so the target path never ends in just the extension.
        If intitle = String.Empty Then intitle = "Error_unknown_FileName"
        ' The result comes from the last request made, not the first.
        Return toret2
    End Function
End Class
