''' <summary>
''' Shows a log in a text box that outside code reaches through the read-only ContentTextBox
''' property, and empties that box when the clean-log item is clicked; loading the form does
''' nothing.
''' </summary>
Public Class FFmpegLog

    Private Sub FFmpegLog_Load(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class

Partial Class FFmpegLog

    ''' <summary>
    ''' The box the log is shown in.
    ''' </summary>
    Public ReadOnly Property ContentTextBox As TextBox
        Get
            Return LogTextBox
        End Get
    End Property

    Private Sub OnCleanLog(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles CleanLogItem.ItemClick
        LogTextBox.Clear()
    End Sub

End Class
