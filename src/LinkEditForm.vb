''' <summary>
''' Shows a download row's page URL and its media link.
''' </summary>
Public Class LinkEditForm
    Inherits Form

    Public ReadOnly UrlTextBox As New TextBox With {.Dock = DockStyle.Top}
    Public ReadOnly LinkTextBox As New TextBox With {.Dock = DockStyle.Top}

    Public Sub New()
        Text = "Link"
        ClientSize = New Size(480, 90)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(LinkTextBox)
        Controls.Add(New Label With {.Text = "Link", .Dock = DockStyle.Top})
        Controls.Add(UrlTextBox)
        Controls.Add(New Label With {.Text = "Page", .Dock = DockStyle.Top})
    End Sub

End Class
