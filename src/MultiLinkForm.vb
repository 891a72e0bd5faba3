''' <summary>
''' Takes several page URLs, one a line, and hands them on through NativeNetwork.MultiLinkUrls (Nothing
''' when cancelled).
''' </summary>
Public Class MultiLinkForm
    Inherits Form

    Private ReadOnly _links As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}
    Private WithEvents _okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Download several links"
        ClientSize = New Size(480, 260)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(_links)
        Controls.Add(_okButton)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' Cleared on every showing, so a caller reading MultiLinkUrls after the dialog closes sees
        ' Nothing unless OK was pressed this time.
        NativeNetwork.MultiLinkUrls = Nothing
    End Sub

    Private Sub OnOk(ByVal sender As Object, ByVal e As EventArgs) Handles _okButton.Click
        Dim links As New List(Of String)
        For Each line As String In _links.Lines
            ' Lines are trimmed and blank ones dropped; an all-blank box still yields an empty
            ' array, not Nothing.
            If line.Trim() <> String.Empty Then links.Add(line.Trim())
        Next
        NativeNetwork.MultiLinkUrls = links.ToArray()
        ' The box is emptied so the next showing starts blank.
        _links.Clear()
        Close()
    End Sub

End Class
