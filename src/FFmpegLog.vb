''' <summary>
''' Controls and layout are built in InitializeComponent in the designer file.
''' </summary>
Public Class FFmpegLog

    Private Sub FFmpegLog_Load(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
