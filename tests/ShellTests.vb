''' <summary>
''' Checks that the harness recorded a shown "URI" message at startup, then that changing the group
''' shows the download view with the dashboard hidden, then the browser, then the dashboard.
''' </summary>
Public Class ShellTests

    <Fact>
    Public Sub StartsBehindTheLicenceMessageAndShowsEachGroup()
        Dim main As alvono.MainForm = Harness.Main()
        Assert.True(Harness.Shown("URI"))
        Ui(Sub() main.changeGroup(alvono.MainForm.DownloadGroup))
        Assert.True(Ui(Function() main.DownloadView.Visible AndAlso Not main.Dashboard.Visible))
        Ui(Sub() main.changeGroup(alvono.StringTable.GetString(2053688705)))
        Assert.True(Ui(Function() main.Browser.Visible))
        Ui(Sub() main.changeGroup(alvono.MainForm.SearchGroup))
        Assert.True(Ui(Function() main.Dashboard.Visible))
    End Sub

End Class
