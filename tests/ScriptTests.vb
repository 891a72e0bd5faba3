Imports System.IO
Imports alvono

''' <summary>
''' Checks that a script file for the stub server's domain, placed where the panel looks for local
''' copies, is compiled and used for pasted links. The first test writes a class implementing the
''' script interface that takes the title from the page through the host's helpers and turns .html
''' into .mp4, then expects a finished row under the script's title and a saved file matching the
''' served bytes. The second writes a class that cannot compile and expects the script error message
''' and no row. Both delete the file in Finally so later pastes don't find it.
''' </summary>
Public Class ScriptTests

    ''' <summary>
    ''' Where downloadPanel.TryFindLocalCopy looks for the script of the stub server's domain.
    ''' </summary>
    Private Shared ReadOnly ScriptPath As String = Path.Combine(Harness.Root, StringTable.GetString(2053700741) & "127.0.0.1" & StringTable.GetString(2053696574))

    <Fact>
    Public Sub AScriptForTheDomainGivesTheLinkAndTitle()
        DownloadTests.ClearRows()
        Dim bytes As Byte() = DownloadTests.RandomBytes(3000, 50)
        ' The title holds &amp;, so the row name "Newt & pond" shows that the script's HTMLdecoder
        ' call ran.
        Dim page As String = DownloadTests.ServePage("newt", "Newt &amp; pond", bytes)
        File.WriteAllText(ScriptPath,
            "Public Class PageScript" & vbLf &
            "    Implements Interfaces.IScript" & vbLf &
            "    Private _host As Interfaces.IHost" & vbLf &
            "    Public Sub Initialize(ByVal host As Interfaces.IHost) Implements Interfaces.IScript.Initialize" & vbLf &
            "        _host = host" & vbLf &
            "    End Sub" & vbLf &
            "    Public Sub getDownloadLink(ByVal url As String, ByRef link As String, ByRef title As String) Implements Interfaces.IScript.getDownloadLink" & vbLf &
            "        title = ""Script "" & _host.HTMLdecoder(_host.strExtractString(_host.GetWebDataSource(url), ""<title>"", ""</title>""))" & vbLf &
            "        link = url.Replace("".html"", "".mp4"")" & vbLf &
            "    End Sub" & vbLf &
            "End Class")
        Try
            DownloadTests.Paste(page)
            Assert.True(WaitUntil(Function() DownloadTests.RowText("Script Newt & pond") = Localization.ConvertDoneText, 60), String.Join(";", Harness.Messages))
            Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(NativeNetwork.DownloadFolder, "Script Newt & pond" & StringTable.GetString(2053698042))))
        Finally
            File.Delete(ScriptPath)
        End Try
    End Sub

    <Fact>
    Public Sub AScriptWithASyntaxErrorIsReportedAndAddsNoRow()
        DownloadTests.ClearRows()
        File.WriteAllText(ScriptPath, "Public Class Broken" & vbLf & "    Sub x(" & vbLf & "End Class")
        Try
            DownloadTests.Paste(DownloadTests.ServePage("toad", "Toad", DownloadTests.RandomBytes(3000, 51)))
            Assert.True(Harness.Shown(Localization.ScriptErrorText))
            Assert.Equal(0, DownloadTests.Rows())
        Finally
            File.Delete(ScriptPath)
        End Try
    End Sub

End Class
