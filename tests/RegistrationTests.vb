Imports System.IO
Imports System.Net
Imports alvono

''' <summary>
''' Checks the paths that ask for registration, and the update check. The first test loads the
''' excluded keywords, pastes a link they catch, fills and saves the register form, then feeds a
''' two-link batch through the multiple-download dialog and picks a quality that asks for
''' registration. ServeOnce runs a one-request HTTP listener that CheckForUpdate installs as the
''' default web proxy, so the program's update request gets the given version and notes back; the
''' notes are read from the dialog through Harness.DialogAction.
''' </summary>
Public Class RegistrationTests

    Private Shared ReadOnly Panel As downloadPanel = Harness.Main().DownloadView

    Private Shared Function RegisterFormShown() As Boolean
        Return Ui(Function() AppShell.Forms.RegisterForm.Visible)
    End Function

    <Fact>
    Public Sub ExcludedLinksAndTheRegisteredFormatAskForRegistration()
        DownloadTests.ClearRows()
        ' Loaded by reflection before the paste, so the pasted link is checked against them.
        Ui(Sub() GetType(downloadPanel).GetMethod("LoadExcludedKeywords", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, Nothing))
        DownloadTests.Paste(Harness.ServerUrl() & StringTable.GetString(2053701139) & ".html")
        Assert.True(RegisterFormShown())
        ' The excluded link adds no row.
        Assert.Equal(0, DownloadTests.Rows())
        Ui(Sub()
               AppShell.Forms.RegisterForm.NameBox.Text = "Ann"
               AppShell.Forms.RegisterForm.KeyBox.Text = "1234"
               Dim save As Button = AppShell.Forms.RegisterForm.Controls.OfType(Of Button).Single()
               save.PerformClick()
           End Sub)
        ' Saving writes the typed key to the settings file under the name read back here.
        Assert.Equal("1234", AppDataPaths.ReadIniString(StringTable.wl(2053693624), StringTable.wl(2053693595), String.Empty))
        Dim pages As String() = {DownloadTests.ServePage("gnu", "Gnu", DownloadTests.RandomBytes(2000, 40)), Harness.ServerUrl() & StringTable.GetString(2053700894) & ".html"}
        ' The dialog opened below is modal, so the harness timer runs this inside its loop: both
        ' links go into its one text box, one per line, and its one button is pressed.
        Harness.DialogAction = Sub(dialog)
                                   dialog.Controls.OfType(Of TextBox).Single().Text = String.Join(vbNewLine, pages)
                                   dialog.Controls.OfType(Of Button).Single().PerformClick()
                               End Sub
        Ui(Sub() Panel.launchMultipleDownload())
        ' The message counts the one link left out; the other becomes the single row.
        Assert.True(Harness.Shown("1" & StringTable.GetString(2053693600) & Localization.ExcludedLinksText))
        Assert.True(WaitUntil(Function() DownloadTests.Rows() = 1))
        ' This quality opens the register form, and the combo falls back to the text checked
        ' below.
        Ui(Sub() Panel.QualityCombo.Text = StringTable.GetString(2053697805))
        Assert.True(RegisterFormShown())
        Assert.Equal(StringTable.GetString(2053699443), Ui(Function() Panel.QualityCombo.Text))
        Ui(Sub()
               AppShell.Forms.RegisterForm.Close()
               Panel.QualityCombo.Text = StringTable.GetString(2053699138)
           End Sub)
        DownloadTests.ClearRows()
    End Sub

    ''' <summary>
    ''' Answers one request, whatever its address, with the text given: a proxy that stands for
    ''' the update host.
    ''' </summary>
    Private Shared Function ServeOnce(ByVal text As String) As Integer
        ' Port 0 lets the system pick a free port, which is returned for the proxy address.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim worker As New Threading.Thread(
            Sub()
                Using client As Sockets.TcpClient = listener.AcceptTcpClient(), stream As Sockets.NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream)
                    ' Reads the request head up to its blank line; at end of stream ReadLine gives
                    ' Nothing, which VB's <> also counts as equal to the empty string, so the loop
                    ' stops either way.
                    While reader.ReadLine() <> String.Empty
                    End While
                    Dim body As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
                    Dim head As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                End Using
                listener.Stop()
            End Sub)
        worker.IsBackground = True
        worker.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Shared Function CheckForUpdate(ByVal version As String) As String
        Dim notes As String = Nothing
        ' As the default proxy the listener answers the program's request whatever host it names;
        ' the first body line is the version offered, the rest are notes.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & ServeOnce(version & vbLf & "Faster downloads" & vbLf & "New formats"))
        Try
            ' Runs only if the check opens a modal dialog, which must be an infoBox; with no
            ' dialog, notes stays Nothing.
            Harness.DialogAction = Sub(dialog)
                                       notes = DirectCast(dialog, infoBox).NotesTextBox.Text
                                       dialog.Close()
                                   End Sub
            Ui(Sub() GetType(downloadPanel).GetMethod("CheckForUpdate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panel, Nothing))
        Finally
            Harness.DialogAction = Nothing
            WebRequest.DefaultWebProxy = Nothing
        End Try
        Return notes
    End Function

    <Fact>
    Public Sub ANewVersionShowsItsNotesAndTheSameVersionNothing()
        ' Body "99.0", "Faster downloads", "New formats" split by vbLf comes back as the two
        ' notes, each ended by vbNewLine.
        Assert.Equal("Faster downloads" & vbNewLine & "New formats" & vbNewLine, CheckForUpdate("99.0"))
        ' The program's own version opens no dialog, so Nothing is returned.
        Assert.Null(CheckForUpdate(GetType(MainForm).Assembly.GetName().Version.ToString()))
    End Sub

End Class
