Imports DevExpress.XtraBars.Ribbon

''' <summary>
''' The search results as a gallery of checkable tiles. A tile's caption is its index in the list
''' of links, which DashboardControl.DownloadSelected reads back through GetItemLink.
''' </summary>
Public Class DownloadGallery
    Inherits UserControl

    Private ReadOnly _galleryControl As New GalleryControl With {.Dock = DockStyle.Fill}
    Private ReadOnly _group As New GalleryItemGroup
    Private ReadOnly _links As New List(Of String())

    Public Sub New()
        _galleryControl.Gallery.ItemCheckMode = ItemCheckMode.Multiple
        _galleryControl.Gallery.Groups.Add(_group)
        Controls.Add(_galleryControl)
    End Sub

    ''' <summary>
    ''' Adds a result once: a result already shown is not added again. Its thumbnail is fetched on
    ''' a worker thread.
    ''' </summary>
    Public Sub AddItem(ByVal url As String, ByVal title As String, ByVal description As String, ByVal thumbnailUrl As String, ByVal author As String, ByVal published As String, ByVal duration As String, ByVal site As String, ByVal videoId As String)
        For Each known As String() In _links
            If known(0) = url Then Return
        Next
        _links.Add(New String() {url, title})
        Dim item As New GalleryItem(Nothing, (_links.Count - 1).ToString(), title)
        item.Hint = duration & " " & author & " " & published
        _group.Items.Add(item)
        Threading.ThreadPool.QueueUserWorkItem(Sub() LoadThumbnail(item, thumbnailUrl))
    End Sub

    Private Sub LoadThumbnail(ByVal item As GalleryItem, ByVal thumbnailUrl As String)
        Try
            Using client As New Net.WebClient()
                Dim picture As Image = Image.FromStream(New IO.MemoryStream(client.DownloadData(thumbnailUrl)))
                BeginInvoke(Sub() item.Image = picture)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ClearItems()
        _group.Items.Clear()
        _links.Clear()
    End Sub

    Public Sub GetItemLink(ByVal index As Integer, ByRef link As String, ByRef title As String)
        link = _links(index)(0)
        title = _links(index)(1)
    End Sub

    Public Function GetGalleryControl() As GalleryControl
        Return _galleryControl
    End Function

End Class
