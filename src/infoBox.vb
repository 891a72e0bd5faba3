''' <summary>
''' Shows the notes of a new version.
''' </summary>
Public Class infoBox
    Inherits Form

    Public ReadOnly txt As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Text = "New version"
        ClientSize = New Size(420, 260)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(txt)
    End Sub

End Class
