Imports System.ComponentModel
Imports System.Text.RegularExpressions
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost

#Region "Declarations"
    Private WithEvents downloaderLink As videoDownloaderLib.DownloadLink
    Private WithEvents asyncDownloaderLink As videoDownloaderLib.DownloadLink
#End Region
    Protected Function ExtractDomainFromURL(ByVal url As String) As String
        Dim domainPattern As New Regex("^[A-Za-z]+://(?<domain>[\w. ]+)")
        If (domainPattern.IsMatch(url)) Then
            Return domainPattern.Match(url).Result("${domain}")
        Else
            ' Input without a scheme prefix returns an empty string, while Nothing makes
            ' Regex.IsMatch throw.
            Return String.Empty
        End If
    End Function

#Region "Thread Safe Public Methods"

    Public Sub changeStateMultiple(ByVal value As Boolean)
        Try
            ' Calls from a worker thread re-enter this method on the control's UI thread through
            ' the delegate, and Invoke blocks until that call finishes.
            If Me.InvokeRequired Then
                Dim callback As New FlagChangedHandler(AddressOf changeStateMultiple)
                Me.Invoke(callback, New Object() {value})
            Else
                If value Then
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "ThreadSafe Properties"

    ''' <summary>
    ''' Hands out the same link object held in the field, with no copy or thread marshalling.
    ''' </summary>
    Public Overridable ReadOnly Property myDownloader() As videoDownloaderLib.DownloadLink Implements Interfaces.IHost.myDownloader
        Get
            Return Me.downloaderLink
        End Get
    End Property
    Public Overridable ReadOnly Property myDownloaderAsync() As videoDownloaderLib.DownloadLink Implements Interfaces.IHost.myDownloaderAsync
        Get
            Return Me.asyncDownloaderLink
        End Get
    End Property
#End Region

#End Region

End Class
