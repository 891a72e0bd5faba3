' Stand-in for the video sites, the search service and the update server: serves the files of a folder and answers /search from its .html pages.
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Module StubServer

    Private _root As String
    Private _base As String

    ''' <summary>
    ''' mono stubserver.exe PORT FOLDER [HOST...]: listens on http://127.0.0.1:PORT/ and handles each
    ''' request on its own thread. Each HOST, a name the machine maps to 127.0.0.1, is answered too.
    ''' </summary>
    Sub Main(ByVal args As String())
        _root = Path.GetFullPath(args(1)).TrimEnd(Path.DirectorySeparatorChar)
        _base = "http://127.0.0.1:" & Integer.Parse(args(0)) & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(_base)
        For Each host As String In args.Skip(2)
            listener.Prefixes.Add("http://" & host & ":" & Integer.Parse(args(0)) & "/")
        Next
        listener.Start()
        Console.WriteLine("Serving " & _root & " on " & _base)
        While True
            ThreadPool.QueueUserWorkItem(AddressOf Answer, listener.GetContext())
        End While
    End Sub

    Private Sub Answer(ByVal state As Object)
        Dim context As HttpListenerContext = CType(state, HttpListenerContext)
        Dim response As HttpListenerResponse = context.Response
        Console.WriteLine(context.Request.HttpMethod & " " & context.Request.RawUrl & " HTTP/" & context.Request.ProtocolVersion.ToString())
        Try
            Dim localPath As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath)
            If localPath = "/search" Then
                Dim query = context.Request.QueryString
                Dim body As Byte() = Encoding.UTF8.GetBytes(Search(query("q"), CInt(Val(query("sort"))), CInt(Val(query("limit"))), query("site")))
                response.ContentType = "text/plain; charset=utf-8"
                response.ContentLength64 = body.Length
                response.OutputStream.Write(body, 0, body.Length)
                Return
            End If
            Dim file As String = Path.GetFullPath(Path.Combine(_root, localPath.TrimStart("/"c)))
            If Not file.StartsWith(_root & Path.DirectorySeparatorChar) OrElse Not IO.File.Exists(file) Then
                response.StatusCode = 404
                Return
            End If
            Select Case Path.GetExtension(file).ToLowerInvariant()
                Case ".html", ".htm"
                    response.ContentType = "text/html"
                Case ".mp4"
                    response.ContentType = "video/mp4"
                Case ".jpg", ".jpeg"
                    response.ContentType = "image/jpeg"
                Case ".png"
                    response.ContentType = "image/png"
                Case Else
                    response.ContentType = "application/octet-stream"
            End Select
            Using stream As FileStream = IO.File.OpenRead(file)
                response.ContentLength64 = stream.Length
                stream.CopyTo(response.OutputStream)
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            Try
                response.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' One line per matching page: url, title, description, thumbnail, author, published, duration, site, videoid, separated by tabs.
    ''' sort 0 = most keyword occurrences first, 1 = newest published first, 2 = highest rating first; ties keep file order.
    ''' </summary>
    Private Function Search(ByVal q As String, ByVal sort As Integer, ByVal limit As Integer, ByVal site As String) As String
        Dim words As String() = If(q, "").ToLowerInvariant().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim found As New List(Of Dictionary(Of String, String))
        Dim score As New Dictionary(Of Dictionary(Of String, String), Integer)
        Dim files = Directory.GetFiles(_root, "*.html", SearchOption.AllDirectories).OrderBy(Function(f) f, StringComparer.Ordinal)
        For Each file As String In files
            Dim page As Dictionary(Of String, String) = ReadPage(file)
            Dim text As String = (page("title") & " " & page("description")).ToLowerInvariant()
            If Not words.All(Function(w) text.Contains(w)) Then Continue For
            If Not String.IsNullOrEmpty(site) AndAlso Not String.Equals(site, page("site"), StringComparison.OrdinalIgnoreCase) Then Continue For
            found.Add(page)
            score(page) = words.Sum(Function(w) (text.Length - text.Replace(w, "").Length) \ w.Length)
        Next
        Dim ordered As IEnumerable(Of Dictionary(Of String, String)) = found
        Select Case sort
            Case 0
                ordered = found.OrderByDescending(Function(p) score(p))
            Case 1
                ordered = found.OrderByDescending(Function(p) p("published"), StringComparer.Ordinal)
            Case 2
                ordered = found.OrderByDescending(Function(p) Val(p("rating")))
        End Select
        If limit > 0 Then ordered = ordered.Take(limit)
        Dim result As New StringBuilder
        For Each p In ordered
            Dim fields = {"url", "title", "description", "thumbnail", "author", "published", "duration", "site", "videoid"}.Select(Function(k) Regex.Replace(p(k), "[\t\r\n]", " "))
            result.Append(String.Join(vbTab, fields)).Append(vbLf)
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' The fields of one page, from its title tag and its meta name/content tags; missing ones are "".
    ''' </summary>
    Private Function ReadPage(ByVal file As String) As Dictionary(Of String, String)
        Dim html As String = IO.File.ReadAllText(file)
        Dim page As New Dictionary(Of String, String)
        Dim metaNames As String() = {"description", "author", "published", "duration", "site", "rating", "thumbnail", "videoid"}
        For Each key In metaNames
            page(key) = ""
        Next
        Dim m As Match = Regex.Match(html, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        page("title") = If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value).Trim(), "")
        For Each tag As Match In Regex.Matches(html, "<meta\s[^>]*>", RegexOptions.IgnoreCase)
            Dim name As String = Attribute(tag.Value, "name").ToLowerInvariant()
            If metaNames.Contains(name) Then page(name) = Attribute(tag.Value, "content")
        Next
        Dim relative As String = file.Substring(_root.Length + 1).Replace(Path.DirectorySeparatorChar, "/"c)
        page("url") = New Uri(New Uri(_base), relative).AbsoluteUri
        If page("thumbnail") <> "" Then page("thumbnail") = New Uri(New Uri(_base), page("thumbnail")).AbsoluteUri
        If page("videoid") = "" Then page("videoid") = Path.GetFileNameWithoutExtension(file)
        Return page
    End Function

    Private Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)')", RegexOptions.IgnoreCase)
        Return WebUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value).Trim()
    End Function

End Module
