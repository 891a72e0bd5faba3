Imports System.IO
Imports alvono

''' <summary>
''' Each test selects an output format through the panel's format box, queues a served page, and
''' checks the row status and the files in the download folder. Because the class implements
''' IDisposable, xUnit calls Dispose after every test, so the next test does not start with a
''' conversion format still chosen.
''' </summary>
Public Class ConversionTests
    Implements IDisposable

    ''' <summary>
    ''' Read once and shared by every test of the class, so all tests act on the same download panel
    ''' and its rows.
    ''' </summary>
    Private Shared ReadOnly Panel As downloadPanel = Harness.Main().DownloadView

    ''' <summary>
    ''' Looks up the format's text among the combo items and selects it by index; if it is not
    ''' listed, the text is typed into the box instead. The assertion then fails here if the choice
    ''' does not reach AppGlobals.ChosenFormat, instead of surfacing later as a wrong download.
    ''' </summary>
    Friend Shared Sub ChooseFormat(ByVal format As Integer)
        Ui(Sub()
               Dim index As Integer = Panel.QualityCombo.Items.IndexOf(StringTable.GetString(format))
               If index >= 0 Then Panel.QualityCombo.SelectedIndex = index Else Panel.QualityCombo.Text = StringTable.GetString(format)
           End Sub)
        Assert.Equal(StringTable.GetString(format), AppGlobals.ChosenFormat)
    End Sub

    ''' <summary>
    ''' Restores the same format that ClearRows and WithNoConversionTheFileStaysAsDownloaded choose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ChooseFormat(2053699138)
    End Sub

    ''' <summary>
    ''' Returns only standard output. The output is read to the end before WaitForExit, so the child
    ''' cannot stall on a full output pipe while the test waits for it to exit.
    ''' </summary>
    Private Shared Function Run(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub AChosenFormatConvertsTheDownloadedVideo()
        DownloadTests.ClearRows()
        Dim clip As String = Path.Combine(Harness.Root, "clip.avi")
        ' Makes a real one-second AVI (a 160x120 test pattern at 10 frames a second, mpeg4 video,
        ' PCM sine audio) that ffmpeg can convert. -y overwrites a clip left by an earlier run.
        Run("ffmpeg", "-y -f lavfi -i testsrc=duration=1:size=160x120:rate=10 -f lavfi -i sine=duration=1 -c:v mpeg4 -c:a pcm_s16le """ & clip & """")
        ChooseFormat(2053699443)
        ' Choosing this format also sets the extension the conversion writes.
        Assert.Equal("mp4", AppGlobals.FormatExtension)
        DownloadTests.Paste(DownloadTests.ServePage("owl", "Owl video", File.ReadAllBytes(clip)))
        ' The second argument is passed to WaitUntil along with the condition. If the wait fails,
        ' the row's current text becomes the failure message.
        Assert.True(WaitUntil(Function() DownloadTests.RowText("Owl video") = Localization.ConvertDoneText, 60), DownloadTests.RowText("Owl video"))
        ' The converted file is named from the title, the string-table suffix and the chosen
        ' extension.
        Dim converted As String = Path.Combine(NativeNetwork.DownloadFolder, "Owl video" & StringTable.GetString(2053698042) & ".mp4")
        ' With csv=p=0, ffprobe prints only the container names, so the file is checked by its
        ' content and not only by its name.
        Assert.Contains("mp4", Run("ffprobe", "-v error -show_entries format=format_name -of csv=p=0 """ & converted & """"))
        ' After a successful conversion, the downloaded original without the .mp4 ending must be
        ' gone.
        Assert.False(File.Exists(Path.Combine(NativeNetwork.DownloadFolder, "Owl video" & StringTable.GetString(2053698042))))
    End Sub

    <Fact>
    Public Sub AFileFfmpegCannotReadEndsInTheFailedRow()
        DownloadTests.ClearRows()
        ChooseFormat(2053699443)
        ' Random bytes (seed 11) are not a media file, so ffmpeg cannot read them and the row must
        ' end with OutputMissingText.
        DownloadTests.Paste(DownloadTests.ServePage("bat", "Bat video", DownloadTests.RandomBytes(4000, 11)))
        Assert.True(WaitUntil(Function() DownloadTests.RowText("Bat video") = Localization.OutputMissingText, 60), DownloadTests.RowText("Bat video"))
    End Sub

    <Fact>
    Public Sub WithNoConversionTheFileStaysAsDownloaded()
        DownloadTests.ClearRows()
        ChooseFormat(2053699138)
        Dim bytes As Byte() = DownloadTests.RandomBytes(4000, 12)
        DownloadTests.Paste(DownloadTests.ServePage("elk", "Elk video", bytes))
        ' No timeout argument is given here, so WaitUntil's own default applies.
        Assert.True(WaitUntil(Function() DownloadTests.RowText("Elk video") = Localization.ConvertDoneText), DownloadTests.RowText("Elk video"))
        ' Without conversion, the saved file must equal the served bytes exactly.
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(NativeNetwork.DownloadFolder, "Elk video" & StringTable.GetString(2053698042))))
    End Sub

    <Fact>
    Public Sub TheConversionLogShowsAnItemsLogAndIsCleaned()
        DownloadTests.ClearRows()
        ChooseFormat(2053699443)
        DownloadTests.Paste(DownloadTests.ServePage("yak", "Yak video", DownloadTests.RandomBytes(4000, 13)))
        ' The row must first reach its failed state so that the item has a conversion log to show.
        Assert.True(WaitUntil(Function() DownloadTests.RowText("Yak video") = Localization.OutputMissingText, 60))
        DownloadTests.SelectRow("Yak video")
        Ui(Sub() DownloadTests.CallMenu("HandleLogClick"))
        Dim log As FFmpegLog = Ui(Function() AppShell.Forms.FFmpegLog)
        Try
            ' ffmpeg reports unreadable input with a message containing "Invalid data", which
            ' shows the window holds this item's log.
            Assert.Contains("Invalid data", Ui(Function() log.ContentTextBox.Text))
            Ui(Sub() log.CleanLogItem.PerformClick())
            Assert.Equal(String.Empty, Ui(Function() log.ContentTextBox.Text))
        Finally
            ' Hidden in Finally so that a failed assertion does not leave the log window open for
            ' later tests.
            Ui(Sub() log.Hide())
        End Try
    End Sub

    <Fact>
    Public Sub TheFormatListDescribesEachFormat()
        ' Rebuilds the list through the private InitializeFormatList, so the count of 19 does not
        ' depend on what earlier tests selected.
        Ui(Sub() GetType(downloadPanel).GetMethod("InitializeFormatList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, Nothing))
        Assert.Equal(19, Ui(Function() Panel.QualityCombo.Items.Count))
        Using canvas As New Bitmap(300, 40), g As Graphics = Graphics.FromImage(canvas)
            ' Index 16 is the audio entry, so its text is compared with GetAudioDescription and
            ' the other entry's with GetFormatDescription. The test relies on DrawFormatItem
            ' updating those descriptions for the item it draws on the 300x40 bitmap.
            For Each item In {New With {.Index = 14, .Text = "AVI: mpeg4"}, New With {.Index = 16, .Text = "MP3: libmp3lame 192k"}}
                Dim index As Integer = item.Index
                Ui(Sub() GetType(downloadPanel).GetMethod("DrawFormatItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, New Object() {Panel.QualityCombo, New DrawItemEventArgs(g, Panel.QualityCombo.Font, New Rectangle(0, 0, 300, 40), index, DrawItemState.None)}))
                Assert.StartsWith(item.Text, If(index = 16, AppGlobals.GetAudioDescription(), AppGlobals.GetFormatDescription()))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsButtonEditsTheChosenFormatsSettings()
        ChooseFormat(2053699443)
        ' Clears any dialog action a previous test left, so none runs on the options form.
        Harness.DialogAction = Nothing
        Ui(Sub()
               ' Switches to the download group first, because the options button belongs to that
               ' panel.
               Harness.Main().changeGroup(MainForm.DownloadGroup)
               Panel.FormatOptionsButton.PerformClick()
           End Sub)
        Dim options As FormatOptionsForm = Ui(Function() MainApp.aus().GetFormatOptionsForm())
        Assert.True(Ui(Function() options.Visible))
        Ui(Sub()
               ' Single throws unless the form has exactly one table layout and one button. The
               ' first text box holds the extension, which is expected to start as "mp4".
               Dim boxes As TextBox() = options.Controls.OfType(Of TableLayoutPanel).Single().Controls.OfType(Of TextBox).ToArray()
               Assert.Equal("mp4", boxes(0).Text)
               boxes(0).Text = "mkv"
               options.Controls.OfType(Of Button).Single().PerformClick()
           End Sub)
        ' Pressing the button must apply the edited extension to the global at once.
        Assert.Equal("mkv", AppGlobals.FormatExtension)
        AppDataPaths.ReadIniObject(StringTable.GetString(2053699443) & StringTable.GetString(2053696777), StringTable.GetString(2053701438), String.Empty)
    End Sub

End Class
