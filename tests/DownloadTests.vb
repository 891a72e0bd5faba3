Imports System.IO
Imports alvono

''' <summary>
''' Helpers here are shared with ConversionTests: they serve pages, paste them, and read or select
''' rows of the download tree.
''' </summary>
Public Class DownloadTests

    Private Shared ReadOnly Panel As downloadPanel = Harness.Main().DownloadView

    ''' <summary>
    ''' A served page whose video is a file of the given bytes; returns the page's address.
    ''' </summary>
    Friend Shared Function ServePage(ByVal name As String, ByVal title As String, ByVal media As Byte(), Optional ByVal description As String = "") As String
        ' With media set to Nothing, no file is written and the page gets no video tag; a test
        ' uses this to provoke the link error.
        If media IsNot Nothing Then File.WriteAllBytes(Path.Combine(Harness.Site, name & ".mp4"), media)
        Dim video As String = If(media Is Nothing, String.Empty, "<video src=""" & name & ".mp4""></video>")
        ' The title and the description and site meta tags are exactly what StubServer's ReadPage
        ' takes into its search results.
        File.WriteAllText(Path.Combine(Harness.Site, name & ".html"), "<html><head><title>" & title & "</title><meta name=""description"" content=""" & description & """><meta name=""site"" content=""" & StringTable.GetString(2053671439) & """></head><body>" & video & "</body></html>")
        Return Harness.ServerUrl() & name & ".html"
    End Function

    ''' <summary>
    ''' A fixed seed gives the same bytes on every run, so the tests can compare saved files against
    ''' a fresh call.
    ''' </summary>
    Friend Shared Function RandomBytes(ByVal count As Integer, ByVal seed As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Call New Random(seed).NextBytes(bytes)
        Return bytes
    End Function

    ''' <summary>
    ''' Cancels everything, as the main window's cancel-all button does, and waits for the rows to go.
    ''' </summary>
    Friend Shared Sub ClearRows()
        ' If the rows do not go away, the failure message lists every item's title, state and
        ' removal flags together with each row's title, to show which one stuck.
        Ui(Sub() Panel.CancelEverything())
        Assert.True(WaitUntil(Function() Panel.DownloadTree.Nodes.Count = 0), String.Join(";", NativeNetwork.DownloadItems.Where(Function(d) d IsNot Nothing).Select(Function(d) d.Title & "," & d.State & "," & d.RemoveRequested & "," & d.IsRemoved & "," & d.IsRowPending)) & " loading:" & AppGlobals.IsLoading & " rows:" & String.Join(";", Ui(Function() Enumerable.Range(0, Panel.DownloadTree.Nodes.Count).Select(Function(i) CStr(Panel.DownloadTree.Nodes(i)(0))).ToArray())))
        WaitUntil(Function() NativeNetwork.DownloadItems.Length = 1)
        ' Leaves the format that Dispose in ConversionTests also restores.
        ConversionTests.ChooseFormat(2053699138)
    End Sub

    Friend Shared Function Rows() As Integer
        Return Ui(Function() Panel.DownloadTree.Nodes.Count)
    End Function

    Friend Shared Sub Paste(ByVal url As String)
        ' Mono disables the window while a message box is open, as a user finds it.
        Assert.True(WaitUntil(Function() Harness.Main().Enabled))
        Ui(Sub()
               Harness.Main().changeGroup(MainForm.DownloadGroup)
               ' The address is written into the input box and Start is pressed, the same route a
               ' user takes.
               Panel.InputTextBox.Text = url
               Panel.StartButton.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' Joins column 1 of every row whose column 0 equals the title, separated by "|". It gives ""
    ''' when no row matches, and two matching rows yield "a|b", which equals no single status.
    ''' </summary>
    Friend Shared Function RowText(ByVal title As String) As String
        Return Ui(Function() String.Join("|", Enumerable.Range(0, Panel.DownloadTree.Nodes.Count).Select(Function(i) Panel.DownloadTree.Nodes(i)).Where(Function(n) CStr(n(0)) = title).Select(Function(n) CStr(n(1)))))
    End Function

    <Fact>
    Public Sub TwoPastedPagesEndInFinishedRowsAndFiles()
        Dim first As Byte() = RandomBytes(300000, 1)
        Dim second As Byte() = RandomBytes(5000, 2)
        Paste(ServePage("cat", "Cat video", first))
        Paste(ServePage("dog", "Dog video", second))
        Assert.True(WaitUntil(Function() RowText("Cat video") = Localization.ConvertDoneText AndAlso RowText("Dog video") = Localization.ConvertDoneText), RowText("Cat video") & " / " & RowText("Dog video") & " msgs:" & String.Join(";", Harness.Messages) & " items:" & NativeNetwork.DownloadItems.Length & " rows:" & Ui(Function() Panel.DownloadTree.Nodes.Count))
        Assert.Equal(first, File.ReadAllBytes(Path.Combine(NativeNetwork.DownloadFolder, "Cat video" & StringTable.GetString(2053698042))))
        Assert.Equal(second, File.ReadAllBytes(Path.Combine(NativeNetwork.DownloadFolder, "Dog video" & StringTable.GetString(2053698042))))
        Assert.Contains("2", Ui(Function() Panel.StatusItem.Caption))
    End Sub

    <Fact>
    Public Sub PastedLinksAreCheckedBeforeTheyAreQueued()
        ClearRows()
        Paste(String.Empty)
        Assert.True(Harness.Shown(Localization.PasteUrlInfo))
        Dim page As String = ServePage("bird", "Bird video", RandomBytes(2000, 3))
        Paste(page)
        Assert.True(WaitUntil(Function() Rows() = 1))
        Paste(page)
        Assert.True(Harness.Shown(Localization.UrlAlreadyProcessedInfo))
        Paste(ServePage("empty", "No video here", Nothing))
        Assert.True(WaitUntil(Function() Harness.Shown(Localization.LinkErrorText)))
        ' The page request gives the page's own text, and tells a failed request apart.
        Dim text As String = Nothing
        Assert.True(Panel.sendHttprequestYoutube(page, text))
        Assert.Equal(File.ReadAllText(Path.Combine(Harness.Site, "bird.html")), text)
        ' Nothing is expected to listen on port 1, so the request must report failure.
        Assert.False(Panel.sendHttprequestYoutube("http://127.0.0.1:1/", text))
        For i As Integer = 1 To 4
            Paste(ServePage("more" & i, "More " & i, RandomBytes(2000, i)))
            Dim expected As Integer = i + 1
            Assert.True(WaitUntil(Function() Rows() = expected), Rows() & ":" & String.Join(";", Harness.Messages))
        Next
        Paste(ServePage("sixth", "Sixth", RandomBytes(2000, 6)))
        Assert.True(Harness.Shown(Localization.DownloadLimitInfo))
        Assert.Equal(5, Rows())
    End Sub

    <Fact>
    Public Sub RowsAreRemovedAndCancelled()
        ClearRows()
        Paste(ServePage("fish", "Fish video", RandomBytes(2000, 7)))
        ' The frog row is queued by calling downloadURLAsync directly with a title, not through
        ' the input box.
        Ui(Sub() Panel.downloadURLAsync("Frog video", ServePage("frog", "Frog video", RandomBytes(2000, 8)), True))
        Assert.True(WaitUntil(Function() Rows() = 2))
        SelectRow("Frog video")
        Ui(Sub() CallMenu("HandleCancelClick"))
        Assert.True(WaitUntil(Function() RowText("Frog video") = Localization.CancelledText), RowText("Frog video"))
        SelectRow("Fish video")
        Ui(Sub() CallMenu("HandleRemoveClick"))
        ' Cancelling leaves the frog row in place showing CancelledText, while removing deletes
        ' the fish row, so one row remains and the fish lookup returns "".
        Assert.True(WaitUntil(Function() Rows() = 1 AndAlso RowText("Fish video") = String.Empty))
        ClearRows()
    End Sub

    <Fact>
    Public Sub TheMultiLinkDialogQueuesEachLink()
        ClearRows()
        Dim pages As String() = {ServePage("ant", "Ant", RandomBytes(2000, 9)), ServePage("bee", "Bee", RandomBytes(2000, 10))}
        ' Fills the dialog's only text box with both addresses, one per line, and presses its only
        ' button when the dialog appears.
        Harness.DialogAction = Sub(dialog)
                                   dialog.Controls.OfType(Of TextBox).Single().Text = String.Join(vbNewLine, pages)
                                   dialog.Controls.OfType(Of Button).Single().PerformClick()
                               End Sub
        Ui(Sub() Panel.launchMultipleDownload())
        Assert.True(WaitUntil(Function() RowText("Ant") = Localization.ConvertDoneText AndAlso RowText("Bee") = Localization.ConvertDoneText))
    End Sub

    <Fact>
    Public Sub ExportAsksForRegistration()
        Ui(Sub() CallMenu("ExportLinks"))
        ' Exporting shows the registration form, which is closed again so it does not stay open
        ' for later tests.
        Assert.True(Ui(Function() AppShell.Forms.RegisterForm.Visible))
        Ui(Sub() AppShell.Forms.RegisterForm.Close())
    End Sub

    Friend Shared Sub SelectRow(ByVal title As String)
        Ui(Sub()
               For i As Integer = 0 To Panel.DownloadTree.Nodes.Count - 1
                   ' Every row is assigned, true only where the title matches, so any earlier
                   ' selection is cleared.
                   Panel.DownloadTree.Nodes(i).Selected = CStr(Panel.DownloadTree.Nodes(i)(0)) = title
               Next
           End Sub)
    End Sub

    ''' <summary>
    ''' Runs the handler of an entry of the download list's right-click menu.
    ''' </summary>
    Friend Shared Sub CallMenu(ByVal handler As String)
        ' The private handler is invoked with a new DXMenuItem as sender and empty EventArgs, so
        ' only handlers taking exactly those two arguments can be called this way.
        GetType(downloadPanel).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, New Object() {New DevExpress.Utils.Menu.DXMenuItem(handler), EventArgs.Empty})
    End Sub

End Class
