' Stand-in for videoDownloaderLib: turns a video page URL into its media link and title by reading the page itself.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace videoDownloaderLib

    Public Interface Ilink
        Sub setLicenceKey(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
        Sub setAccountSettings(ByVal site As String, ByVal user As String, ByVal password As String)
        Sub getVideoLinkAsync(ByVal url As String)
        Sub cancelALL()
        Property isUsingProxy As Integer
        Property proxyName As String
        Property proxyUser As String
        ReadOnly Property isDownloading As Boolean
        ReadOnly Property canEnd As Integer
    End Interface

    Public Interface DownloadLink
        Inherits Ilink
        Event linkResolved(ByVal status As Integer, ByVal pageUrl As String, ByVal title As String, ByVal link As String)
    End Interface

    Public Class link
        Implements DownloadLink

        Private Shared ReadOnly MediaExtensions As String() = {".mp4", ".flv", ".webm", ".mkv", ".avi", ".mov", ".m4v", ".mp3", ".ogg", ".wav", ".3gp", ".wmv"}
        Private Const SrcPattern As String = "\s{0}\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))"

        ''' <summary>
        ''' One running lookup; Request is set once the page is being fetched.
        ''' </summary>
        Private Class Lookup
            Public Url As String
            Public Request As HttpWebRequest
            Public Cancelled As Boolean
        End Class

        Private ReadOnly _lookups As New List(Of Lookup)
        Private _site As String
        Private _user As String
        Private _password As String

        Public Event linkResolved(ByVal status As Integer, ByVal pageUrl As String, ByVal title As String, ByVal link As String) Implements DownloadLink.linkResolved

        Public Property isUsingProxy As Integer Implements Ilink.isUsingProxy
        Public Property proxyName As String Implements Ilink.proxyName
        Public Property proxyUser As String Implements Ilink.proxyUser

        Public ReadOnly Property isDownloading As Boolean Implements Ilink.isDownloading
            Get
                SyncLock _lookups
                    Return _lookups.Count > 0
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property canEnd As Integer Implements Ilink.canEnd
            Get
                Return If(isDownloading, 0, 1)
            End Get
        End Property

        Public Sub setLicenceKey(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer) Implements Ilink.setLicenceKey
        End Sub

        Public Sub setAccountSettings(ByVal site As String, ByVal user As String, ByVal password As String) Implements Ilink.setAccountSettings
            _site = site
            _user = user
            _password = password
        End Sub

        Public Sub getVideoLinkAsync(ByVal url As String) Implements Ilink.getVideoLinkAsync
            Dim item As New Lookup With {.Url = url}
            SyncLock _lookups
                _lookups.Add(item)
            End SyncLock
            Dim worker As New Thread(AddressOf Resolve) With {.IsBackground = True}
            worker.Start(item)
        End Sub

        ''' <summary>
        ''' Aborts every running lookup; none of them raises linkResolved afterwards.
        ''' </summary>
        Public Sub cancelALL() Implements Ilink.cancelALL
            SyncLock _lookups
                For Each item As Lookup In _lookups
                    item.Cancelled = True
                    If item.Request IsNot Nothing Then item.Request.Abort()
                Next
                _lookups.Clear()
            End SyncLock
        End Sub

        Private Sub Resolve(ByVal state As Object)
            Dim item As Lookup = CType(state, Lookup)
            Dim title As String = ""
            Dim media As String = ""
            Try
                Dim request As HttpWebRequest = CType(WebRequest.Create(item.Url), HttpWebRequest)
                If isUsingProxy = 1 AndAlso Not String.IsNullOrEmpty(proxyName) Then
                    Dim proxy As New WebProxy(proxyName)
                    If Not String.IsNullOrEmpty(proxyUser) Then
                        Dim parts As String() = proxyUser.Split(New Char() {":"c}, 2)
                        proxy.Credentials = New NetworkCredential(parts(0), If(parts.Length > 1, parts(1), ""))
                    End If
                    request.Proxy = proxy
                End If
                If Not String.IsNullOrEmpty(_site) AndAlso request.RequestUri.Host.IndexOf(_site, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Dim pair As String = _user & ":" & _password
                    request.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(pair))
                End If
                SyncLock _lookups
                    If item.Cancelled Then Return
                    item.Request = request
                End SyncLock
                Dim page As String
                Dim baseUri As Uri
                Using response As WebResponse = request.GetResponse()
                    baseUri = response.ResponseUri
                    Using reader As New StreamReader(response.GetResponseStream(), Text.Encoding.UTF8)
                        page = reader.ReadToEnd()
                    End Using
                End Using
                Dim m As Match = Regex.Match(page, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success Then title = WebUtility.HtmlDecode(m.Groups(1).Value).Trim()
                m = Regex.Match(page, "<(?:video|source)\b[^>]*?" & String.Format(SrcPattern, "src"), RegexOptions.IgnoreCase)
                If m.Success Then
                    media = MakeAbsolute(baseUri, m)
                Else
                    For Each a As Match In Regex.Matches(page, "<a\b[^>]*?" & String.Format(SrcPattern, "href"), RegexOptions.IgnoreCase)
                        Dim target As String = MakeAbsolute(baseUri, a)
                        If target <> "" AndAlso MediaExtensions.Contains(Path.GetExtension(New Uri(target).AbsolutePath).ToLowerInvariant()) Then
                            media = target
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                media = ""
            End Try
            SyncLock _lookups
                If item.Cancelled Then Return
                _lookups.Remove(item)
            End SyncLock
            RaiseEvent linkResolved(If(media = "", 0, 1), item.Url, title, media)
        End Sub

        ''' <summary>
        ''' The attribute value caught by SrcPattern, decoded and made absolute against the page; "" when it is no URL.
        ''' </summary>
        Private Shared Function MakeAbsolute(ByVal baseUri As Uri, ByVal m As Match) As String
            Dim value As String = WebUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value).Trim()
            Dim result As Uri = Nothing
            If value = "" OrElse Not Uri.TryCreate(baseUri, value, result) Then Return ""
            Return result.AbsoluteUri
        End Function

    End Class

    Public Class linkClass
        Inherits link
    End Class

End Namespace
