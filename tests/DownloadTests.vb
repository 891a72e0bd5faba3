Imports System.IO
Imports alvono

Public Class DownloadTests

    Private Shared ReadOnly Panel As downloadPanel = Harness.Main().DownloadView

    ''' <summary>
    ''' A served page whose video is a file of the given bytes; returns the page's address.
    ''' </summary>
    Friend Shared Function ServePage(ByVal name As String, ByVal title As String, ByVal media As Byte(), Optional ByVal description As String = "") As String
        If media IsNot Nothing Then File.WriteAllBytes(Path.Combine(Harness.Site, name & ".mp4"), media)
        Dim video As String = If(media Is Nothing, String.Empty, "<video src=""" & name & ".mp4""></video>")
        File.WriteAllText(Path.Combine(Harness.Site, name & ".html"), "<html><head><title>" & title & "</title><meta name=""description"" content=""" & description & """><meta name=""site"" content=""" & StringTable.GetString(2053671439) & """></head><body>" & video & "</body></html>")
        Return Harness.ServerUrl() & name & ".html"
    End Function

    Friend Shared Function RandomBytes(ByVal count As Integer, ByVal seed As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Call New Random(seed).NextBytes(bytes)
        Return bytes
    End Function

    Private Shared Sub Paste(ByVal url As String)
        Ui(Sub()
               Harness.Main().changeGroup(MainForm.DownloadGroup)
               Panel.InputTextBox.Text = url
               Panel.StartButton.PerformClick()
           End Sub)
    End Sub

    Private Shared Function RowText(ByVal title As String) As String
        Return Ui(Function() String.Join("|", Enumerable.Range(0, Panel.DownloadTree.Nodes.Count).Select(Function(i) Panel.DownloadTree.Nodes(i)).Where(Function(n) CStr(n(0)) = title).Select(Function(n) CStr(n(1)))))
    End Function

    <Fact>
    Public Sub TwoPastedPagesEndInFinishedRowsAndFiles()
        Dim first As Byte() = RandomBytes(300000, 1)
        Dim second As Byte() = RandomBytes(5000, 2)
        Paste(ServePage("cat", "Cat video", first))
        Paste(ServePage("dog", "Dog video", second))
        Assert.True(WaitUntil(Function() RowText("Cat video") = Localization.ConvertDoneText AndAlso RowText("Dog video") = Localization.ConvertDoneText), RowText("Cat video") & " / " & RowText("Dog video") & " msgs:" & String.Join(";", Harness.Messages) & " items:" & NativeNetwork.DownloadItems.Length & " rows:" & Ui(Function() Panel.DownloadTree.Nodes.Count))
        Assert.Equal(first, File.ReadAllBytes(Path.Combine(NativeNetwork.LastUrl, "Cat video" & StringTable.GetString(2053698042))))
        Assert.Equal(second, File.ReadAllBytes(Path.Combine(NativeNetwork.LastUrl, "Dog video" & StringTable.GetString(2053698042))))
        Assert.Contains("2", Ui(Function() Panel.StatusItem.Caption))
    End Sub

End Class
