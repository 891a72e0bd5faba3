''' <summary>
''' Shows the notes of a new version.
''' </summary>
Public Class infoBox
    Inherits Form

    Public ReadOnly NotesTextBox As New TextBox With {.Multiline = True, .ReadOnly = True, .TabStop = False, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Text = "New version"
        ClientSize = New Size(420, 260)
        StartPosition = FormStartPosition.CenterParent
        Dim okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        ' The OK button is added after the Fill text box, so it is docked first and the text box
        ' fills only the space above it.
        Controls.Add(NotesTextBox)
        Controls.Add(okButton)
        ' Enter presses OK, and its DialogResult closes the form when it is shown with ShowDialog.
        AcceptButton = okButton
    End Sub

End Class
