Imports System.Drawing.Drawing2D

''' <summary>
''' Draws pictures into a given size with rounded corners.
''' </summary>
Public Class ImageResizer

    ''' <summary>
    ''' The image stretched to width by height, with the corners outside the given radius left
    ''' transparent.
    ''' </summary>
    Public Function CreateRoundedCorners(ByVal original As Image, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer) As Bitmap
        Dim result As New Bitmap(Math.Max(width, 1), Math.Max(height, 1))
        Using g As Graphics = Graphics.FromImage(result), path As New GraphicsPath()
            Dim d As Integer = radius * 2
            path.AddArc(0, 0, d, d, 180, 90)
            path.AddArc(result.Width - d - 1, 0, d, d, 270, 90)
            path.AddArc(result.Width - d - 1, result.Height - d - 1, d, d, 0, 90)
            path.AddArc(0, result.Height - d - 1, d, d, 90, 90)
            path.CloseFigure()
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.SetClip(path)
            g.DrawImage(original, 0, 0, result.Width, result.Height)
        End Using
        Return result
    End Function

End Class
