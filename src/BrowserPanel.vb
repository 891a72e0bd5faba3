''' <summary>
''' Wraps an embedded WebBrowser with an address box and navigation buttons. The Go button and the
''' Enter key both send the box's text through Navigate. The Navigated handler then rewrites the box
''' with the address actually loaded, so the box follows redirects and back or forward moves.
''' </summary>
Public Class BrowserPanel

    Public Sub New()
        InitializeComponent()
        InitializeBrowser()
    End Sub

    ''' <summary>
    ''' Goes to an address and shows it in the address box.
    ''' </summary>
    Public Sub Navigate(ByVal url As String)
        txtNavigate.Text = url
        WebBrowser.Navigate(url)
    End Sub

    Private Sub InitializeBrowser()
        ' Keeps script errors on loaded pages from raising error dialogs.
        WebBrowser.ScriptErrorsSuppressed = True
    End Sub

    Private Sub OnGo(ByVal sender As Object, ByVal e As EventArgs) Handles GoButton.Click
        Navigate(txtNavigate.Text)
    End Sub

    Private Sub OnAddressKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtNavigate.KeyDown
        If e.KeyCode = Keys.Enter Then Navigate(txtNavigate.Text)
    End Sub

    Private Sub OnBack(ByVal sender As Object, ByVal e As EventArgs) Handles BackButton.Click
        WebBrowser.GoBack()
    End Sub

    Private Sub OnForward(ByVal sender As Object, ByVal e As EventArgs) Handles ForwardButton.Click
        WebBrowser.GoForward()
    End Sub

    Private Sub OnRefresh(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshButton.Click
        WebBrowser.Refresh()
    End Sub

    Private Sub OnNavigated(ByVal sender As Object, ByVal e As WebBrowserNavigatedEventArgs) Handles WebBrowser.Navigated
        txtNavigate.Text = e.Url.ToString()
    End Sub

End Class
