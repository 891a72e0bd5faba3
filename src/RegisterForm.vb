''' <summary>
''' Tells the user a feature needs the registered version and takes the two registration values
''' that downloadPanel.VerifyRemoteStatus reads.
''' </summary>
Public Class RegisterForm
    Inherits Form

    Public ReadOnly NameBox As New TextBox With {.Dock = DockStyle.Top}
    Public ReadOnly KeyBox As New TextBox With {.Dock = DockStyle.Top}
    Private WithEvents _saveButton As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Registration"
        ClientSize = New Size(380, 150)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(KeyBox)
        Controls.Add(New Label With {.Text = "Key", .Dock = DockStyle.Top})
        Controls.Add(NameBox)
        Controls.Add(New Label With {.Text = "Name", .Dock = DockStyle.Top})
        ' Controls docked to Top stack with the last added on top, so from the top down the form
        ' shows this notice, the Name label, the name box, the Key label and the key box.
        Controls.Add(New Label With {.Text = "This feature needs the registered version.", .Dock = DockStyle.Top})
        Controls.Add(_saveButton)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' Both values come from the same INI section with an empty default, so the boxes stay
        ' blank until something has been saved.
        NameBox.Text = AppDataPaths.ReadIniString(StringTable.wl(2053693624), StringTable.wl(2053693583), String.Empty)
        KeyBox.Text = AppDataPaths.ReadIniString(StringTable.wl(2053693624), StringTable.wl(2053693595), String.Empty)
    End Sub

    Private Sub OnSave(ByVal sender As Object, ByVal e As EventArgs) Handles _saveButton.Click
        ' Each box's text is passed under the same section and keys that OnShown reads, so the
        ' entered name and key appear again the next time the form is shown.
        AppDataPaths.ReadIniObject(StringTable.wl(2053693624), StringTable.wl(2053693583), NameBox.Text)
        AppDataPaths.ReadIniObject(StringTable.wl(2053693624), StringTable.wl(2053693595), KeyBox.Text)
        Close()
    End Sub

End Class
