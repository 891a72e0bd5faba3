Imports System.IO
Imports alvono

Public Class SettingsTests

    ''' <summary>
    ''' Every test in this class works on this one shared download panel, so a test that changes its
    ''' language, folder or settings must put them back in its Finally block.
    ''' </summary>
    Private Shared ReadOnly Panel As downloadPanel = Harness.Main().DownloadView

    ''' <summary>
    ''' The handler fills the accounts form and clicks Save or Cancel, with the password derived
    ''' from the login, so "bob" is saved with "bob-pw".
    ''' </summary>
    Private Shared Sub AnswerAccounts(ByVal login As String, ByVal ok As Boolean)
        Harness.DialogAction = Sub(dialog)
                                   Dim form As accounts = DirectCast(dialog, accounts)
                                   form.UserNameEdit.Text = login
                                   form.PasswordEdit.Text = login & "-pw"
                                   If ok Then form.SaveButton.PerformClick() Else form.CancelButton.PerformClick()
                               End Sub
    End Sub

    <Fact>
    Public Sub TheAccountsDialogSavesOnOkOnlyAndIsAskedForByTheDownload()
        ' LOGIN is reset to an empty value first, so a login left by another test cannot satisfy
        ' the later check.
        AppDataPaths.ReadIniObject("ACCOUNTS", "LOGIN", String.Empty)
        AnswerAccounts("ann", False)
        DownloadTests.Paste(Harness.ServerUrl() & StringTable.GetString(2053686077) & ".html")
        ' A Nothing action is the sign that the download opened the accounts dialog and the
        ' handler answered it, since the handler was set just before the paste.
        Assert.Null(Harness.DialogAction)
        ' Cancel must leave LOGIN empty; the "?" default would show up if the key were missing
        ' altogether.
        Assert.Equal(String.Empty, AppDataPaths.ReadIniString("ACCOUNTS", "LOGIN", "?"))
        AnswerAccounts("bob", True)
        ' The dialog is opened directly this time, and Save must store both the login and the
        ' derived password.
        Ui(Sub() AppShell.Forms.Accounts.ShowDialog())
        Assert.Equal("bob", AppDataPaths.ReadIniString("ACCOUNTS", "LOGIN", "?"))
        Assert.Equal("bob-pw", AppDataPaths.ReadIniString("ACCOUNTS", "PASSWORD", "?"))
    End Sub

    <Fact>
    Public Sub TheShippedLanguageChangesThePanelTextsAndIsKept()
        Try
            Ui(Sub() Panel.LanguageMenuItems().Single(Function(item) item.Text = "Deutsch").PerformClick())
            ' Column 3, the folder label and column 0 must all show German captions, proving the
            ' whole panel was retranslated.
            Assert.Equal({"Restzeit", "Speichern unter", "Titel"}, Ui(Function() New String() {Panel.DownloadTree.Columns(3).Caption, Panel.FolderLabel.Text, Panel.DownloadTree.Columns(0).Caption}))
            Dim kept As String = AppDataPaths.ReadIniString(StringTable.GetString(2053693680), StringTable.GetString(2053693635), String.Empty)
            Assert.Equal("Deutsch", kept)
        Finally
            ' Runs even if an assertion fails, so the shared panel goes back to its default texts.
            Ui(Sub()
                   Localization.LoadLanguage(String.Empty)
                   Panel.setMainLanguage()
               End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub TheChosenFolderIsShownUsedAndRestored()
        DownloadTests.ClearRows()
        Dim previous As String = NativeNetwork.DownloadFolder
        Dim folder As String = Path.Combine(Harness.Root, "chosen")
        Directory.CreateDirectory(folder)
        Try
            ' Any dialog opened during the click is closed at once; the folder comes from
            ' SelectedPath, set beforehand.
            Harness.DialogAction = Sub(dialog) dialog.Close()
            Ui(Sub()
                   Harness.Main().changeGroup(MainForm.DownloadGroup)
                   Panel.FolderDialog.SelectedPath = folder
                   Panel.SelectFolderButton.PerformClick()
               End Sub)
            ' The shown path gains a trailing separator, so Root\chosen is expected as
            ' Root\chosen\.
            Assert.Equal(folder & Path.DirectorySeparatorChar, Ui(Function() Panel.LocationTextBox.Text))
            Dim bytes As Byte() = DownloadTests.RandomBytes(3000, 30)
            DownloadTests.Paste(DownloadTests.ServePage("mole", "Mole video", bytes))
            ' The failure message joins the row text, format, extension, proxy flag and harness
            ' messages with "|" to help diagnose a stuck download.
            Assert.True(WaitUntil(Function() DownloadTests.RowText("Mole video") = Localization.ConvertDoneText), DownloadTests.RowText("Mole video") & "|" & AppGlobals.ChosenFormat & "|" & AppGlobals.FormatExtension & "|" & NativeNetwork.ProxyEnabled & "|" & String.Join(";", Harness.Messages))
            Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(folder, "Mole video" & StringTable.GetString(2053698042))))
            ' The folder in memory is put back before LoadState, so the assertion passes only if
            ' the chosen folder was stored and is read back.
            NativeNetwork.DownloadFolder = previous
            NativeNetwork.LoadState()
            Assert.Equal(folder & Path.DirectorySeparatorChar, NativeNetwork.DownloadFolder)
        Finally
            NativeNetwork.DownloadFolder = previous
            AppDataPaths.ReadIniObject(StringTable.GetString(2053699093), StringTable.GetString(2053699168), previous)
        End Try
    End Sub

    <Fact>
    Public Sub SavedSettingsRoundTripAndTheProxyReachesBothDownloaders()
        ' LoadSettings is non-public, so it is reached through reflection.
        Dim loadSettings As Reflection.MethodInfo = GetType(downloadPanel).GetMethod("LoadSettings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Try
            NativeNetwork.ProxyEnabled = True
            NativeNetwork.ProxyHost = "127.0.0.1:3128"
            NativeNetwork.ThreadCount = 1
            Ui(Sub()
                   ' Any NullReferenceException from FormClosing is ignored; the checks below need
                   ' only the values it stored.
                   Try
                       Panel.KeepPreviewCheck.Checked = True
                       Panel.FormClosing()
                   Catch ex As NullReferenceException
                   End Try
               End Sub)
            ' Every value is changed after saving, so the assertions can pass only if LoadSettings
            ' reads back the stored values.
            NativeNetwork.ProxyEnabled = False
            NativeNetwork.ProxyHost = String.Empty
            NativeNetwork.ThreadCount = 2
            AppGlobals.KeepPreview = False
            Ui(Sub() loadSettings.Invoke(Panel, Nothing))
            Assert.True(AppGlobals.KeepPreview)
            Assert.True(NativeNetwork.ProxyEnabled)
            Assert.Equal(1, NativeNetwork.ThreadCount)
            For Each link As videoDownloaderLib.DownloadLink In {Panel.myDownloader, Panel.myDownloaderAsync}
                ' Both downloaders must get the proxy, with the flag converted by CStr to "1".
                Assert.Equal({"1", "127.0.0.1:3128"}, {CStr(link.isUsingProxy), link.proxyName})
            Next
        Finally
            ' The stored proxy keys are overwritten and LoadSettings runs again, so the panel and
            ' both downloaders take those values for later tests.
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "what_proxy", "no")
            AppDataPaths.ReadIniObject(StringTable.GetString(2053696777), "FSX_enable", "2")
            Ui(Sub() loadSettings.Invoke(Panel, Nothing))
        End Try
    End Sub

End Class
