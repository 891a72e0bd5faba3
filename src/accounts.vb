''' <summary>
''' Form whose Save button passes the typed login and password to AppDataPaths.ReadIniObject under
''' section ACCOUNTS, then closes; Cancel closes without that call.
''' </summary>
Public Class accounts

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        AppDataPaths.ReadIniObject("ACCOUNTS", "LOGIN", UserNameEdit.Text)
        AppDataPaths.ReadIniObject("ACCOUNTS", "PASSWORD", PasswordEdit.Text)
        Me.Close()
    End Sub
End Class
