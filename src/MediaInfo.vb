''' <summary>
''' Holds one media entry's text fields, link, two images and a selection flag; duration and size
''' are plain strings.
''' </summary>
Public Class MediaInfo
    Public Title As String
    Public Author As String
    Public Genre As String
    Public Duration As String
    Public Quality As String
    Public Format As String
    Public Size As String
    Public Source As String
    Public Url As String
    Public Thumbnail As Bitmap
    Public Preview As Bitmap
    Public Selected As Boolean
End Class
