' Loads and saves the panel's settings through AppDataPaths INI calls, fills and owner-draws the
' format combo box, and fetches video links and titles for new download entries. LoadSettings
' copies INI values into AppGlobals, NativeNetwork and both downloader objects. FormClosing passes
' current values to ReadIniObject under the same section and key pairs, then cancels work and
' waits for myDownloader before unloading the current video. InitializeFormatList fills
' FormatIcons and _formatMap in step, so DrawFormatItem and MeasureFormatItem can look both up by
' item index. retrieveYoutubeLink calls sendHttprequestYoutube and cleans the title into a form
' that addYoutubeVideo can place in a file path.
Imports System.IO
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost

    ''' <summary>
    ''' Replaces the Tag of the first top-level DownloadTree node whose Tag equals oldUID with
    ''' newUID. Child nodes are not searched. Exit For stops at the first match, so with duplicate
    ''' UIDs only the earliest node changes. From another thread it re-runs itself on the UI thread
    ''' through ChangeUidCallback. Any exception is caught and ignored.
    ''' </summary>
    Public Sub changeUid(ByVal oldUID As String, ByVal newUID As String)
        Try
            ' Invoke waits until the UI thread has run the marshalled call, so the change is in
            ' place when this call returns.
            If Me.InvokeRequired Then
                Dim d As New ChangeUidCallback(AddressOf changeUid)
                Me.Invoke(d, New Object() {oldUID, newUID})
            Else
                Dim i As Integer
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

    ''' <summary>
    ''' Reads the panel's settings with ReadIniString, using an empty string as the missing-entry
    ''' default. An empty result falls back to a fixed value, and the results are pushed into
    ''' AppGlobals, NativeNetwork and both downloaders.
    ''' </summary>
    Private Sub LoadSettings()
        AppGlobals.ChosenFormat = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), StringTable.GetString(2053699424), String.Empty)
        ' An empty stored format falls back to a fixed default string before QualityCombo shows
        ' it.
        If AppGlobals.ChosenFormat = String.Empty Then
            AppGlobals.ChosenFormat = StringTable.GetString(2053699443)
        End If
        QualityCombo.Text = AppGlobals.ChosenFormat
        Dim fs As String
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "FSX_enable", String.Empty)
        Dim maxThreads As Integer
        ' The upper bound for the stored thread count depends on NativeNetwork.IsUpdating: 20
        ' while updating, otherwise 2.
        If NativeNetwork.IsUpdating Then
            maxThreads = 20
        Else
            maxThreads = 2
        End If
        ' Out-of-range or missing values reset ThreadCount to 2. With IsUpdating False, a stored
        ' "5" is above 2 and gives 2, while "1" gives 1. With IsUpdating True, "5" gives 5. Val of
        ' non-numeric text such as "abc" is 0, which passes the range test, so ThreadCount becomes
        ' 0.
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

        ' An empty proxy host or user falls back to fixed placeholder text, so neither property is
        ' left empty after loading.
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
        ' Only the exact text "yes" enables the proxy. An empty entry, "no" or any other value
        ' disables it.
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053696777), "what_proxy", String.Empty)
        If fs = String.Empty Then
            NativeNetwork.ProxyEnabled = False
        ElseIf fs = "yes" Then
            NativeNetwork.ProxyEnabled = True
        Else
            NativeNetwork.ProxyEnabled = False
        End If
        ' Both downloaders take the proxy flag as an integer, 1 for on and 0 for off, followed by
        ' the same host and user strings.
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

        ' The output folders come from a second section. They replace the current AppGlobals
        ' values only when the entry is non-empty, so an empty entry keeps whatever value was
        ' already set.
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "ffmpeg_output_folder", String.Empty)
        If fs <> String.Empty Then AppGlobals.FFmpegOutputFolder = fs
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "aviDumper_avi2ocx_folder", String.Empty)
        If fs <> String.Empty Then AppGlobals.Avi2OcxFolder = fs
        ' KeepIntermediateFiles follows the same rule as the proxy flag: only "yes" gives True.
        fs = AppDataPaths.ReadIniString(StringTable.GetString(2053699523), "what_ffmpeg_intermediate_files", String.Empty)
        If fs = String.Empty Then
            AppGlobals.KeepIntermediateFiles = False
        ElseIf fs = "yes" Then
            AppGlobals.KeepIntermediateFiles = True
        Else
            AppGlobals.KeepIntermediateFiles = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the download folder, thread count, proxy settings and raw-file choice to
    ''' ReadIniObject under the keys LoadSettings reads. It then calls CancelEverything. If
    ''' myDownloader is still downloading, it cancels it and pumps messages until canEnd is
    ''' non-zero. Only after that is the current video unloaded.
    ''' </summary>
    Public Sub FormClosing()
        AppDataPaths.ReadIniObject(StringTable.GetString(2053699093), StringTable.GetString(2053699168), NativeNetwork.DownloadFolder)
        ' ThreadCount is passed as trimmed text, which LoadSettings parses back with Val.
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "FSX_enable", NativeNetwork.ThreadCount.ToString.Trim)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "proxy_name", NativeNetwork.ProxyHost)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "proxy_user", NativeNetwork.ProxyUserName)
        ' The proxy flag goes out as "yes" or "no". LoadSettings maps "yes" to True and every
        ' other value to False.
        If NativeNetwork.ProxyEnabled Then
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "what_proxy", "yes")
        Else
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "what_proxy", "no")
        End If

        AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", AppGlobals.KeepPreview)
        ' With ParallelConversions above 1, the entry is "no" whatever the checkbox says.
        ' Otherwise it follows KeepPreviewCheck. For example, ParallelConversions 3 with the box
        ' checked still gives "no", which LoadSettings reads back as KeepPreview False.
        If NativeNetwork.ParallelConversions > 1 Then
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "no")
        Else
            If KeepPreviewCheck.CheckState = CheckState.Checked Then
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "yes")
            Else
                AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "aviDumper_deleteRaw", "no")
            End If
        End If
        CancelEverything()
        ' Application.DoEvents keeps the UI processing messages while myDownloader finishes
        ' cancelling. The loop returns only once canEnd is non-zero, so unLoad does not run while
        ' that download is still shutting down.
        If myDownloader.isDownloading Then
            myDownloader.cancelALL()
            While myDownloader.canEnd = 0
                Application.DoEvents()
            End While
        End If
        AppGlobals.CurrentVideo.unLoad()
    End Sub

    Private Sub ResetState()
    End Sub

    ''' <summary>
    ''' Loads the language file named by the clicked item's text plus a fixed suffix, passes that
    ''' text to ReadIniObject as the chosen language, and relabels the panel. The sender is
    ''' converted to ToolStripMenuItem implicitly, so another sender type raises an exception.
    ''' </summary>
    Private Sub OnLanguageItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menuItem As ToolStripMenuItem = sender
        Localization.LoadLanguage(menuItem.Text + StringTable.GetString(2053696574))
        AppDataPaths.ReadIniObject(StringTable.GetString(2053693680), StringTable.GetString(2053693635), menuItem.Text)
        setMainLanguage()
    End Sub
    ''' <summary>
    ''' Copies the current Localization strings onto the tree caption, its four column captions, the
    ''' labels, the button and the checkbox. OnLanguageItemClick calls it right after LoadLanguage,
    ''' so the new language shows at once.
    ''' </summary>
    Public Sub setMainLanguage() Implements Interfaces.IHost.setMainLanguage
        DownloadTree.Text = Localization.downloadTree
        DownloadTree.Columns(0).Caption = Localization.downloadUrl
        DownloadTree.Columns(1).Caption = Localization.downloadSource
        DownloadTree.Columns(2).Caption = Localization.fileNameSaveAs
        DownloadTree.Columns(3).Caption = Localization.downloadStatus
        FormatLabel.Text = Localization.eventExceptions
        FormatOptionsButton.Text = Localization.events
        FolderLabel.Text = Localization.lblDeleteRawAviFile
        KeepPreviewCheck.Text = Localization.btnClearEventGrid
    End Sub

    ''' <summary>
    ''' Builds the icon list and _formatMap, then adds map entries 0..18 to QualityCombo in order.
    ''' Combo item i therefore matches map key i and icon i. The existing ChosenFormat is restored
    ''' as the combo text at the end.
    ''' </summary>
    Private Sub InitializeFormatList()
        QualityCombo.DropDownStyle = ComboBoxStyle.DropDownList
        ' Icon index i and _formatMap key i must stay paired, because drawing and measuring look
        ' up both by e.Index. The map gets keys 0..18 and the list gets one icon more.
        Dim icons As ImageList.ImageCollection = FormatIcons.Images
        icons.Add(SystemIcons.Application) 'some application error!
        _formatMap.Add(0, StringTable.GetString(2053699138))
        icons.Add(SystemIcons.Asterisk) 'standard information
        _formatMap.Add(1, StringTable.GetString(2053699443))
        icons.Add(SystemIcons.Asterisk) 'standard information
        _formatMap.Add(2, StringTable.GetString(2053699158))
        icons.Add(SystemIcons.Error)
        _formatMap.Add(3, StringTable.GetString(2053699244))
        icons.Add(SystemIcons.Exclamation)
        _formatMap.Add(4, StringTable.GetString(2053699256))
        icons.Add(SystemIcons.Hand)
        _formatMap.Add(5, StringTable.GetString(2053699252))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(6, StringTable.GetString(2053699202))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(7, StringTable.GetString(2053699224))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(8, StringTable.GetString(2053699222))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(9, StringTable.GetString(2053699299))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(10, StringTable.GetString(2053699314))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(11, StringTable.GetString(2053699279))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(12, StringTable.GetString(2053699290))

        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(13, StringTable.GetString(2053699280))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(14, StringTable.GetString(2053697838))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(15, StringTable.GetString(2053697854))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(16, StringTable.GetString(2053697805))
        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(17, StringTable.GetString(2053697822))

        icons.Add(SystemIcons.Information) 'standard information
        _formatMap.Add(18, StringTable.GetString(2053697903))
        icons.Add(SystemIcons.Information)
        ' Setting icons to Nothing only drops the local reference; the images stay in FormatIcons.
        icons = Nothing
        ' Six items are visible before the drop-down list scrolls.
        QualityCombo.MaxDropDownItems = 6
        ' The items are cleared before filling, so a repeated call does not stack duplicate combo
        ' entries.
        QualityCombo.Items.Clear()
        QualityCombo.Text = String.Empty
        Dim j As Integer
        Dim entry As String
        For j = 0 To 18
            ' Split followed by Join with an empty separator removes every Environment.NewLine.
            ' For example, "A" + NewLine + "B" becomes "AB". The map entry itself keeps its
            ' newlines for drawing.
            entry = Join(Split(_formatMap(j), System.Environment.NewLine), String.Empty)
            QualityCombo.Items.Add(entry)
        Next
        ' Setting Text after the items exist selects the item whose text matches ChosenFormat.
        QualityCombo.Text = AppGlobals.ChosenFormat
    End Sub

    ''' <summary>
    ''' Owner-draws item e.Index as an icon, a bold title from _formatMap and a gray description
    ''' beneath it. For indices 1 to 17 it first applies a format preset in AppGlobals and then
    ''' reads the description DescribeFormat prepared. Drawing an item therefore changes AppGlobals
    ''' state, and retrieveFormat runs after each item's description step. A negative index draws
    ''' nothing, and exceptions are swallowed.
    ''' </summary>
    Private Sub DrawFormatItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles QualityCombo.DrawItem
        Try
            ' DrawItem can be raised with index -1 when there is no item to draw, such as an empty
            ' edit area.
            If e.Index < 0 Then
                Return
            End If
            ' The title comes from _formatMap rather than the combo item, so its newlines are kept
            ' when drawn.
            Dim itemText As String = _formatMap(e.Index)
            Dim g As Graphics = e.Graphics
            Dim brushBackground As SolidBrush = New SolidBrush(Color.WhiteSmoke)
            Dim selectedBackground As SolidBrush = New SolidBrush(Color.Blue)
            Dim selectedText As SolidBrush = New SolidBrush(Color.White)
            Dim foreGround As SolidBrush = New SolidBrush(Color.Black)
            Dim miniText As SolidBrush = New SolidBrush(Color.Gray)
            Dim titleFont As New Font("Verdana", 10, FontStyle.Bold)
            Dim descriptionFont As New Font("Verdana", 8)
            Dim img As Image = FormatIcons.Images(e.Index)

            'Start Drawing
            If QualityCombo.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed Then
                ' In fixed draw mode, the item height is the larger of the icon height and the
                ' title height, plus 5 percent. The title is measured in the combo's font, not the
                ' bold title font. For example, a 16-high icon and 14-high text give 16.8, which
                ' is stored as 17 in the integer ItemHeight.
                Dim itemHeight As Single = Math.Max(img.Height, e.Graphics.MeasureString(itemText, QualityCombo.Font).Height) * 1.05
                QualityCombo.ItemHeight = itemHeight
            End If
            ' When highlighted, the item uses a blue background and a white title; otherwise
            ' WhiteSmoke and black.
            Dim highlighted As Boolean = IsItemHighlighted(e.State)
            g.FillRectangle(If(highlighted, selectedBackground, brushBackground), e.Bounds)
            Dim img2 As Image = FormatIcons.Images(e.Index)
            ' The icon sits at a fixed x of 5 and is centred vertically with integer division. An
            ' item 34 high with a 16-high icon puts the icon 9 pixels below the item top.
            g.DrawImage(img2, 5, e.Bounds.Top + (e.Bounds.Height - img2.Height) \ 2)
            ' The title starts at the item's left edge plus the icon width plus 5, and 3 pixels
            ' below the top.
            g.DrawString(itemText, titleFont, If(highlighted, selectedText, foreGround), e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 3)
            Dim description As String
            ' Cases 16 and 17 read the audio description rather than the video one. Cases 0 and 18
            ' use fixed localized tooltips and apply no preset.
            Select Case e.Index
                Case 0
                    description = Localization.comboTooltip_InternalError
                Case 1
                    AppGlobals.ApplyMp4Preset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699443))
                    description = AppGlobals.GetFormatDescription()
                Case 2
                    AppGlobals.ApplyFlvPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699158))
                    description = AppGlobals.GetFormatDescription()
                Case 3
                    AppGlobals.ApplyWebmPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699244))
                    description = AppGlobals.GetFormatDescription()
                Case 4
                    AppGlobals.ApplyMkvPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699256))
                    description = AppGlobals.GetFormatDescription()
                Case 5
                    AppGlobals.ApplyMovPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699252))
                    description = AppGlobals.GetFormatDescription()
                Case 6
                    AppGlobals.ApplySwfPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699202))
                    description = AppGlobals.GetFormatDescription()
                Case 7
                    AppGlobals.ApplyAsfPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699224))
                    description = AppGlobals.GetFormatDescription()
                Case 8
                    AppGlobals.ApplyWmvPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699222))
                    description = AppGlobals.GetFormatDescription()
                Case 9
                    AppGlobals.ApplyOgvPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699299))
                    description = AppGlobals.GetFormatDescription()
                Case 10
                    AppGlobals.ApplyVobPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699314))
                    description = AppGlobals.GetFormatDescription()
                Case 11
                    AppGlobals.Apply3gpPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699279))
                    description = AppGlobals.GetFormatDescription()
                Case 12
                    AppGlobals.ApplyTsPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699290))
                    description = AppGlobals.GetFormatDescription()
                Case 13
                    AppGlobals.ApplyGifPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053699280))
                    description = AppGlobals.GetFormatDescription()
                Case 14
                    AppGlobals.ApplyAviPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053697838))
                    description = AppGlobals.GetFormatDescription()
                Case 15
                    AppGlobals.ApplyMpgPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053697854))
                    description = AppGlobals.GetFormatDescription()
                Case 16
                    AppGlobals.ApplyMp3Preset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053697805))
                    description = AppGlobals.GetAudioDescription()
                Case 17
                    AppGlobals.ApplyM4aPreset()
                    AppGlobals.DescribeFormat(StringTable.GetString(2053697822))
                    description = AppGlobals.GetAudioDescription()
                Case 18
                    description = Localization.comboTooltip_download_notEnoughSpace
            End Select
            ' retrieveFormat runs for each drawn item, after any preset applied in the Select
            ' above.
            retrieveFormat()
            ' The description line is drawn in gray, 17 pixels below the item top, at the same
            ' left edge as the title.
            g.DrawString(description, descriptionFont, miniText, e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 17)
            brushBackground.Dispose()
            titleFont.Dispose()
            descriptionFont.Dispose()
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

    ''' <summary>
    ''' Sets each item's height to the larger of the icon height and the full multi-line title
    ''' height, plus 5 percent, and its width to the combo width. It also sets
    ''' QualityCombo.ItemHeight: the same value in DropDownList style, otherwise the height of the
    ''' title with newlines removed. MeasureItem is raised only when DrawMode is OwnerDrawVariable.
    ''' </summary>
    Private Sub MeasureFormatItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles QualityCombo.MeasureItem
        Try
            If e.Index < 0 Then
                Return
            End If
            Dim itemText As String = _formatMap(e.Index)
            Dim singleLineText As String = Join(Split(itemText, System.Environment.NewLine), String.Empty)
            Dim img As Image = FormatIcons.Images(e.Index)
            ' For example, a 16-high icon with a two-line title measuring 30 gives 31.5, which is
            ' stored as 32 in the integer ItemHeight.
            Dim itemHeight As Single = Math.Max(img.Height, e.Graphics.MeasureString(itemText, QualityCombo.Font).Height) * 1.05
            e.ItemHeight = itemHeight
            If QualityCombo.DropDownStyle = ComboBoxStyle.DropDownList Then
                QualityCombo.ItemHeight = itemHeight 'the col size=this line 
            Else
                QualityCombo.ItemHeight = e.Graphics.MeasureString(singleLineText, QualityCombo.Font).Height * 1.05
            End If
            e.ItemWidth = QualityCombo.Width
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decides highlighting by comparing the whole DrawItemState with fixed flag sets for each OS
    ''' major.minor version. On 5.1 only the exact set Focus, NoAccelerator, NoFocusRect and
    ''' Selected counts. On 6.0 and 6.1, Selected, Focus, or exactly both count. Any extra flag,
    ''' such as Selected plus NoAccelerator on 6.1, or any other version, falls through to the
    ''' function's default result of False.
    ''' </summary>
    Private Function IsItemHighlighted(ByVal itemState As DrawItemState) As Boolean
        Dim osVersion As String = System.Environment.OSVersion.Version.Major.ToString & "." & System.Environment.OSVersion.Version.Minor.ToString
        If osVersion = "5.1" Then 'win XP
            If itemState = (DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected) Then Return True
        ElseIf (osVersion = "6.0" Or osVersion = "6.1") Then 'vista, win7
            If itemState = (DrawItemState.Focus Or DrawItemState.Selected) Or itemState = DrawItemState.Selected Or itemState = DrawItemState.Focus Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks fileName from its last character back to its first using 1-based Mid, and returns
    ''' everything up to and including the last dot. "clip.part.flv" gives "clip.part.". A name with
    ''' no dot, or an empty name, gives an empty string. A dot in a folder part counts too, so
    ''' "dir.x\file" gives "dir.".
    ''' </summary>
    Private Function GetPathBeforeExtension(ByVal fileName As String) As String
        Dim result As String = New String(String.Empty)
        Dim j As Integer
        For j = fileName.Length To 1 Step -1
            If Mid(fileName, j, 1) = "." Then
                result = Mid(fileName, 1, j)
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Downloads a small text file to updater.2 in the app folder. Its first line is taken as a
    ''' version and the remaining lines as notes, and the file is deleted afterwards. infoBox shows
    ''' the notes when that first line differs in any way from Application.ProductVersion. Any
    ''' exception, including a failed download, ends the check silently.
    ''' </summary>
    Private Sub CheckForUpdate()
        Dim updateUrl As String = "http://updates.example/apps/vds/updater.ico"
        Try
            ' A leftover copy is removed first because DownloadFile, by default, will not
            ' overwrite an existing file.
            If File.Exists(AppDataPaths.AppFolder & "updater.2") Then
                File.Delete(AppDataPaths.AppFolder & "updater.2")
            End If
            My.Computer.Network.DownloadFile(updateUrl, AppDataPaths.AppFolder & "updater.2")
            Dim reader As StreamReader = File.OpenText(AppDataPaths.AppFolder & "updater.2")
            Dim notes As String = String.Empty
            Dim lineIndex As Integer = 0
            Dim line As String = String.Empty
            Dim version As String = String.Empty
            Do Until reader.EndOfStream
                line = reader.ReadLine
                If (lineIndex = 0) Then
                    version = line
                Else
                    ' Each note line is re-terminated with vbNewLine, so the notes end with a
                    ' trailing newline.
                    notes += line & vbNewLine
                End If
                lineIndex += 1
            Loop
            ' The reader is closed before the delete, because the open file could not be deleted
            ' otherwise.
            reader.Close()
            File.Delete(AppDataPaths.AppFolder & "updater.2")
            If version <> Application.ProductVersion Then
                infoBox.Owner = FindForm()
                infoBox.NotesTextBox.Text = notes
                infoBox.ShowDialog(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends one DownloadItem for link and title to NativeNetwork.DownloadItems. DownloadItems
    ''' must already be an array, possibly empty, because its Length is read first; an empty array
    ''' grows to one slot at index 0. The title is placed in the path unchanged, so it should
    ''' already be cleaned the way retrieveYoutubeLink cleans it.
    ''' </summary>
    Public Sub addYoutubeVideo(ByVal link As String, ByVal title As String, ByVal pageUrl As String)
        ' The length is taken before PrepareItems runs.
        Dim newIndex As Long = NativeNetwork.DownloadItems.Length
        NativeNetwork.PrepareItems()
        ' ReDim Preserve to the old Length adds exactly one slot. With 3 items, indices become
        ' 0..3 and the new item goes at index 3, which is newIndex.
        ReDim Preserve NativeNetwork.DownloadItems(NativeNetwork.DownloadItems.Length)
        ' The target is DownloadFolder, then the title, then ".flv", before constrVideoLocation adjusts
        ' it.
        Dim destination As String = NativeNetwork.DownloadFolder + title + ".flv"
        destination = NativeNetwork.constrVideoLocation(destination)
        Dim item As New DownloadItem
        item.Initialize(link, title, destination, pageUrl, False)
        NativeNetwork.DownloadItems(newIndex) = item
    End Sub

    ''' <summary>
    ''' Sends a GET to url and returns the body through responseText, decoded as UTF-8. The buffer
    ''' has upper bound 100000 and so holds 100001 bytes; anything past that is not read.
    ''' </summary>
    Public Function sendHttprequestYoutube(ByRef url As Object, ByRef responseText As String) As Boolean
        On Error Resume Next
        Dim request As Net.HttpWebRequest = Net.WebRequest.Create(url)
        ' The request timeout is 5000 ms. On Error Resume Next lets any failure fall through to
        ' the next line, and the result is False when any line failed.
        request.Timeout = 5000
        Dim response As Net.HttpWebResponse = request.GetResponse()
        Dim responseStream As Stream = response.GetResponseStream
        Dim buffer(100000) As Byte
        Dim bytesLeft As Integer = buffer.Length
        Dim offSet As Integer = 0
        ' Each Read fills from offSet and shrinks bytesLeft by what it returned. The loop stops on
        ' a zero-byte read or a full buffer, so a 250000-byte body stops after 100001 bytes.
        Do While (bytesLeft > 0)
            Dim bytesRead As Integer = responseStream.Read(buffer, offSet, bytesLeft)
            If (bytesRead = 0) Then Exit Do
            offSet += bytesRead
            bytesLeft -= bytesRead
        Loop
        response.Close()
        ' Only the first offSet bytes are decoded, so the unused tail of the buffer adds no NUL
        ' characters.
        responseText = System.Text.Encoding.UTF8.GetString(buffer, 0, offSet)
        Return (Err.Number = 0)
    End Function

    ''' <summary>
    ''' Derives a video id from pageUrl, requests an info URL built from it, and fills link and
    ''' title from the responses. The result is the success flag of the last sendHttprequestYoutube
    ''' call made. The title is then cleaned for use as a file name.
    ''' </summary>
    Public Function retrieveYoutubeLink(ByRef pageUrl As Object, ByRef link As String, ByRef title As String) As Boolean
        Dim requestUrl As String = CStr(pageUrl)
        ' One fixed marker is replaced with another, so the id search below only has to look for
        ' the second one.
        requestUrl = StringHelpers.ReplaceAllOccurrences(requestUrl, StringTable.GetString(2053697986), StringTable.GetString(2053698002))
        Dim videoId As String = StringHelpers.ExtractBetween(requestUrl, StringTable.GetString(2053698002), StringTable.GetString(2053697571), 1, True)
        ' When the first search returns empty, "&" is appended and the id is read up to the first
        ' "&". An id with nothing after it still gets a closing delimiter.
        If videoId = String.Empty Then
            requestUrl += "&"
            videoId = StringHelpers.ExtractBetween(requestUrl, StringTable.GetString(2053698002), "&", 1, True)
        End If
        Dim infoUrl As String = StringTable.GetString(2053697587) + videoId
        Dim response As String
        Dim succeeded As Boolean
        succeeded = sendHttprequestYoutube(infoUrl, response)
        ' If the request fails before responseText is set, response stays Nothing. InStr then
        ' returns 0, and the Else branch runs.
        Dim pos As Integer = InStr(response, "fmt_stream_map=")
        ' When the first response holds this marker, the page at pageUrl is fetched again and both
        ' the link and the title come from that second response.
        If pos > 0 Then
            succeeded = sendHttprequestYoutube(pageUrl, response)
            link = ExtractSourceUrl(response)
            title = StringHelpers.ExtractBetween(response, "<title>", "</title>", 1, True)
            title = StringHelpers.ReplaceAllOccurrences(title, " - YouTube", String.Empty)
            ' Double spaces are removed outright here rather than collapsed, so "A  B" becomes
            ' "AB".
            title = StringHelpers.ReplaceAllOccurrences(title, "  ", String.Empty)
            title = Trim(title)
        Else
            ' The link is parsed from the info response itself. The title comes from page HTML
            ' fetched through NativeNetwork.GetWebData, with one extra replacement and the
            ' replacement table applied.
            link = ExtractSourceUrl(response)
            Dim pageHtml As String = NativeNetwork.GetWebData(CStr(pageUrl))
            title = StringHelpers.ExtractBetween(pageHtml, "<title>", "</title>", 1, True)
            title = StringHelpers.ReplaceAllOccurrences(title, " - YouTube", String.Empty)
            title = StringHelpers.ReplaceAllOccurrences(title, "  ", String.Empty)
            title = StringHelpers.ReplaceAllOccurrences(title, StringTable.GetString(2053697713), StringTable.GetString(2053693600))
            title = StringHelpers.ApplyReplacementTable(title)
            title = Trim(title)
        End If
        ' CR LF pairs become spaces and double spaces are then collapsed, so "A" + CR LF + "B"
        ' becomes "A B".
        title = StringHelpers.ReplaceAllOccurrences(title, ChrW(13) & ChrW(10), " ")
        title = StringHelpers.ReplaceAllOccurrences(title, "  ", " ")
        ' Path and wildcard characters (/, \, :, ', *, ?, <, >) become underscores, so "a/b:c?"
        ' becomes "a_b_c_".
        title = StringHelpers.ReplaceAllOccurrences(title, "/", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, "\", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, ":", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, "'", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, "*", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, "?", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, "<", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, ">", "_")
        title = StringHelpers.ReplaceAllOccurrences(title, vbNewLine, String.Empty)
        title = NativeNetwork.processUTF8_slashes(title)
        title = NativeNetwork.processUTF8_others(title)
        ' An empty title after cleaning is replaced by a fixed name, so callers building a file
        ' path never get an empty title.
        If title = String.Empty Then title = "Error_unknown_FileName"
        Return succeeded
    End Function
End Class
