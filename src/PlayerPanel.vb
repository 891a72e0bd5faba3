Imports System.Text.RegularExpressions

''' <summary>
''' Plays a search result: it lists the video's playable links (its qualities) and hands the chosen
''' one to the renderer.
''' </summary>
Public Class PlayerPanel
    Inherits UserControl

    Private WithEvents _qualities As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly _screen As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.Black}
    Public ReadOnly Renderer As New VideoShowerLib.videoClass

    Public Sub New()
        Controls.Add(_screen)
        Controls.Add(_qualities)
        Renderer.initSDL(CInt(_screen.Handle))
    End Sub

    ''' <summary>
    ''' Offers the one link given.
    ''' </summary>
    Public Sub ShowQualities(ByVal link As String)
        ShowLinks(New String() {link})
    End Sub

    ''' <summary>
    ''' Offers every media link of the video's page.
    ''' </summary>
    Public Sub ShowQualities(ByVal url As String, ByVal siteTag As String, ByVal videoId As String)
        Dim links As New List(Of String)
        Dim page As String = NativeNetwork.GetWebData(url)
        For Each m As Match In Regex.Matches(page, "(?:src|href)\s*=\s*[""']([^""']+\.(?:mp4|webm|flv|mkv|avi|mov|m4v|ogv|3gp)(?:\?[^""']*)?)[""']", RegexOptions.IgnoreCase)
            Dim link As String = New Uri(New Uri(url), m.Groups(1).Value).ToString()
            If Not links.Contains(link) Then links.Add(link)
        Next
        ShowLinks(links.ToArray())
    End Sub

    Public Sub ResetPlayer()
        Renderer.unLoad()
        _qualities.Items.Clear()
    End Sub

    Private Sub ShowLinks(ByVal links As String())
        ResetPlayer()
        _qualities.Items.AddRange(links)
        If _qualities.Items.Count > 0 Then _qualities.SelectedIndex = 0
    End Sub

    Private Sub PlayChosen(ByVal sender As Object, ByVal e As EventArgs) Handles _qualities.SelectedIndexChanged
        If _qualities.SelectedIndex < 0 Then Return
        Renderer.loadVideo(CStr(_qualities.SelectedItem))
        Renderer.play()
    End Sub

End Class
