''' <summary>
''' Warps a bitmap into the four-cornered shape given to Warp. The bitmap passed in is kept, not
''' copied, and Release disposes it together with the Graphics.
''' </summary>
Public NotInheritable Class ImageWarper

    ' EN: result image
    ' IT: img distorta
    Private resultImage As Image

    ' EN: current img
    ' IT: img corrente
    Private currentFrame As Bitmap


    ' EN: graphics of currentFrame
    ' IT: Oggetto Graphics dell'img corrente
    Private g As Graphics

    ''' <summary>
    ''' Build a new object and set its current frame
    ''' </summary>
    ''' <param name="currentImage">current image to distort</param>
    '''<example>
    '''Dim warper As New ImageWarper(oldImage)
    '''</example>
    Public Sub New(ByVal currentImage As Bitmap)
        Me.resultImage = currentImage

        currentFrame = currentImage

        ' This Graphics draws straight into the caller's bitmap.
        g = Graphics.FromImage(currentImage)

    End Sub

    ''' <summary>
    ''' Distors the current img given other 4 coordinates. 
    ''' The result is saved inside the currentFrame
    ''' </summary>
    ''' <param name="p1">up left coordinate</param>
    ''' <param name="p2">up right coordinate</param>
    ''' <param name="p3">down right coordinate</param>
    ''' <param name="p4">down left coordinate</param>
    '''<example>
    ''';DEFINE POINTS 
    '''Dim p1 As New Point(10, 100)
    '''Dim p2 As New Point(108, 120)
    '''Dim p3 As New Point(96, 11)
    '''Dim p4 As New Point(5, 6)
    ''';OPERATION -----> tImage is the distorted image
    '''tImage.Warp(p1, p2, p3, p4)
    '''</example>
    Public Sub Warp(ByVal p1 As Point, ByVal p2 As Point, ByVal p3 As Point, ByVal p4 As Point)


        ' EN: Get the points and resize the bitmap
        ' IT: Reperisco i punti e ridimensiono il bitmap

        Dim points As Point() = New Point() {p1, p2, p4, p3}
        Dim minX As Integer = Integer.MaxValue
        Dim maxX As Integer = Integer.MinValue
        Dim minY As Integer = Integer.MaxValue
        Dim maxY As Integer = Integer.MinValue

        For Each p As Point In points
            minX = Math.Min(minX, p.X)
            maxX = Math.Max(maxX, p.X)
            minY = Math.Min(minY, p.Y)
            maxY = Math.Max(maxY, p.Y)
        Next p

        ' The output spans from the origin to the largest X and Y of the points, so the corners
        ' keep their own coordinates in the result. The points (10,100), (108,120), (96,11) and
        ' (5,6) give a 108 x 120 image.
        Dim Rect As New Rectangle(0, 0, maxX, maxY)
        Dim distortedImage As New Bitmap(Rect.Width, Rect.Height)
        Dim originalImage As New Bitmap(Rect.Width, Rect.Height)

        Me.g.Dispose()
        Me.g = Graphics.FromImage(originalImage)

        ' The source is first scaled to the output size, so that the source coordinates xf and yf
        ' computed below can index it directly.
        Me.g.DrawImage(Me.currentFrame, Rect)
        Me.currentFrame = originalImage

        ' EN: Points
        ' IT: punti
        Dim o As PointF = p1
        Dim t As PointF = p2
        Dim q As PointF = p3
        Dim s As PointF = p4


        ' EN: Lines creation
        ' IT: Creazione delle linee
        Dim lineOt As PointF() = {o, t}
        Dim lineOs As PointF() = {o, s}
        Dim lineQs As PointF() = {s, q}
        Dim lineTq As PointF() = {q, t}
        Dim lineOq As PointF() = {o, q}
        Dim lineTs As PointF() = {s, t}
        Dim diagonalsCrossing As New PointF()

        ' EN: Angular coefficients of the lines
        ' IT: Coefficienti angolari delle rette

        Dim slopeOq As Single = Me.SlopeOfLine(lineOq)
        Dim slopeTs As Single = Me.SlopeOfLine(lineTs)
        Dim diagonalOq As New KeyValuePair(Of PointF, Single)(o, slopeOq)
        Dim diagonalTs As New KeyValuePair(Of PointF, Single)(t, slopeTs)

        diagonalsCrossing = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {diagonalOq, diagonalTs}).Value

        Dim slopeOt As Single = Me.SlopeOfLine(lineOt)
        Dim slopeSq As Single = Me.SlopeOfLine(lineQs)

        Dim slopeOs As Single = Me.SlopeOfLine(lineOs)
        Dim slopeTq As Single = Me.SlopeOfLine(lineTq)

        ' k2 is where the lines along the top edge (o-t) and the bottom edge (q-s) meet, and k4 is
        ' where the left edge (o-s) and the right edge (t-q) meet. Either one is Nothing when its
        ' pair of lines has equal slopes.
        Dim k2 As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(t, slopeOt), New KeyValuePair(Of PointF, Single)(q, slopeSq)})
        Dim k4 As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(o, slopeOs), New KeyValuePair(Of PointF, Single)(t, slopeTq)})

        For yImg As Integer = 0 To Rect.Height - 1
            For xImg As Integer = 0 To Rect.Width - 1

                Dim pixel As PointF = New PointF(xImg, yImg)

                Dim m1, m3 As Single

                m1 = Single.Epsilon
                m3 = Single.Epsilon

                ' When the top and bottom edges are parallel, the line through the pixel takes
                ' their common slope.
                If Not k2.HasValue Then
                    m1 = slopeOt
                Else
                    m1 = Me.SlopeOfLine(New PointF() {k2.Value, pixel})
                End If

                If Not k4.HasValue Then
                    m3 = slopeTq
                Else
                    m3 = Me.SlopeOfLine(New PointF() {k4.Value, pixel})
                End If

                Dim leftPoint As PointF = PointF.Empty
                Dim leftCross As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(pixel, m1), New KeyValuePair(Of PointF, Single)(o, slopeOs)})
                ' When the pixel's line is parallel to the line it should cross, there is no
                ' crossing, and a corner stands in for it here and in the three blocks below.
                If leftCross.HasValue Then
                    leftPoint = leftCross.Value
                Else
                    leftPoint = o
                End If

                Dim rightPoint As PointF = PointF.Empty
                Dim rightCross As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(pixel, m1), New KeyValuePair(Of PointF, Single)(t, slopeTq)})
                If Not rightCross.HasValue Then
                    rightPoint = q
                Else
                    rightPoint = rightCross.Value
                End If

                Dim topPoint As PointF = PointF.Empty
                Dim topCross As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(pixel, m3), New KeyValuePair(Of PointF, Single)(o, slopeOt)})
                If topCross.HasValue Then
                    topPoint = topCross.Value
                Else
                    topPoint = t
                End If

                Dim bottomPoint As PointF = PointF.Empty
                Dim bottomCross As PointF? = Me.IntersectionBetweenLines(New KeyValuePair(Of PointF, Single)() {New KeyValuePair(Of PointF, Single)(pixel, m3), New KeyValuePair(Of PointF, Single)(s, slopeSq)})
                If bottomCross.HasValue Then
                    bottomPoint = bottomCross.Value
                Else
                    bottomPoint = s
                End If

                Dim toLeft As Double
                Dim toRight As Double
                Dim toTop As Double
                Dim toBottom As Double

                toLeft = Me.DistanceFromPoints(leftPoint, pixel)
                toRight = Me.DistanceFromPoints(rightPoint, pixel)
                toTop = Me.DistanceFromPoints(topPoint, pixel)
                toBottom = Me.DistanceFromPoints(bottomPoint, pixel)

                ' The pixel's place between topPoint and bottomPoint, and between leftPoint and
                ' rightPoint, picks the source pixel. With toTop = 30, toBottom = 90 and a height of
                ' 120, yf = Round(120 * 0.25) = 30.
                Dim yf As Integer = CInt(Math.Round(Rect.Height * (toTop / (toTop + toBottom))))
                Dim xf As Integer = CInt(Math.Round(Rect.Width * (toLeft / (toLeft + toRight))))

                ' A ratio of exactly 1 gives Width or Height, one past the last pixel. Such pixels
                ' are skipped and stay unset in distortedImage.
                If (yf >= 0) AndAlso (xf >= 0) AndAlso (yf < Rect.Height) AndAlso (xf < Rect.Width) Then
                    Dim c As Color = Me.currentFrame.GetPixel(xf, yf)
                    distortedImage.SetPixel(xImg, yImg, c)
                End If
            Next
        Next
        Dim warpedImage As New Bitmap(Rect.Width, Rect.Height)
        Dim currentGraphics As Graphics = Graphics.FromImage(warpedImage)

        Dim outline As New System.Drawing.Drawing2D.GraphicsPath()

        outline.AddLines(New PointF() {o, t, q, s})
        outline.CloseFigure()

        ' Only the area inside the outline o, t, q, s is painted into warpedImage. Outside it,
        ' warpedImage keeps the empty pixels of a new bitmap.
        Dim clip As New Region(outline)
        currentGraphics.Clip = clip

        currentGraphics.DrawImage(distortedImage, 0, 0)
        clip.Dispose()
        outline.Dispose()

        resultImage = warpedImage

        distortedImage.Dispose()

        ' After Warp, resultImage and currentFrame are the same bitmap, and this is the one GetBitmap
        ' returns. The scaled source it replaces, and that source's Graphics, are released.
        currentFrame.Dispose()
        currentFrame = warpedImage

        Me.g.Dispose()
        Me.g = currentGraphics

    End Sub


    ' EN: Distance between two points
    ' IT: Distanza tra due punti
    Private Function DistanceFromPoints(ByVal point1 As PointF, ByVal point2 As PointF) As Double
        Return Math.Sqrt(Math.Pow(CDbl(point1.X) - CDbl(point2.X), 2) + Math.Pow(CDbl(point1.Y) - CDbl(point2.Y), 2))
        ' EN: Square root between the difference between the X's at the power of two
        ' plus the difference between the Y's at the power of 2
        ' IT: Radice quardrata tra la differenza delle X^2 + la differenza delle Y^2
    End Function

    ' EN: Intersection point between an array of lines
    ' IT: ritorna il punto di intersezione tra un array di rette
    Private Function IntersectionBetweenLines(ByVal lines As KeyValuePair(Of PointF, Single)()) As PointF?

        ' EN: Verify that the given "array" has  precisely 2 lines
        ' IT: verificare che il parametro abbia esattamente 2 rette
        If lines.Length <> 2 Then
            Throw New ArgumentException("Only intersection between two lines is supported", "lines")
        End If

        Dim b1, b2, crossX, crossY, m1, m2 As Single
        Dim point1, point2 As PointF

        point1 = lines(0).Key
        point2 = lines(1).Key
        m1 = lines(0).Value
        m2 = lines(1).Value

        ' EN: The lines meet in their common point if they share it,
        ' there is no intersection point if they are parallel
        ' IT: le rette si incontrano nel punto comune se lo condividono,
        ' non esiste un punto di intersezione se sono parallele
        If point1 = point2 Then Return point1

        Dim p As New PointF()

        ' Equal slopes mean the lines are parallel or the same line, so there is no single
        ' crossing and Nothing is returned.
        If m1 = m2 Then Return Nothing

        ' Single.Epsilon marks crossX as not yet set. The two blocks below fill it only when one
        ' slope is infinite, meaning that line is vertical.
        crossX = Single.Epsilon
        crossY = Single.Epsilon

        If Single.IsInfinity(m1) Then
            crossX = point1.X
            crossY = point2.Y + m2 * (-point2.X + point1.X)
        End If

        If Single.IsInfinity(m2) Then
            crossX = point2.X
            crossY = point1.Y + m1 * (-point1.X + point2.X)
        End If

        ' Each line is taken as y = m*x + b. For example, slope 1 through (0,0) and slope -1
        ' through (0,2) meet at (1,1).
        If crossX = Single.Epsilon Then
            b1 = point1.Y - m1 * point1.X
            b2 = point2.Y - m2 * point2.X
            crossX = (b1 - b2) / (m2 - m1)
            crossY = m1 * crossX + b1

        End If

        p = New PointF(crossX, crossY)

        Return p
    End Function


    ''' <summary>
    ''' Angular coefficient of a line
    ''' </summary>
    ''' <param name="line">line composed by two points</param>
    ''' <returns>angular coefficient</returns>
    Private Function SlopeOfLine(ByVal line As PointF()) As Single

        ' EN: If cond. (#2+#4) line.length must be = 2
        ' IT: COndizione di veridicità #2+#4 --> line.length deve essere uguale a 2
        If (line.Length <> 2) Then Throw New ArgumentException("Only intersection between two lines is supported", "line")

        ' EN: The angle between the origin of coordinates and a point
        ' IT: Angolo tra l'asse delle ascisse e la retta passante per la coppia di punti line[0] e line[1]
        Dim phi As Double

        Dim pointA As PointF = line(0)
        Dim pointB As PointF = line(1)

        phi = AngleFromPoints(pointA, pointB)

        ' EN: The angular coefficient is not determined
        ' IT: Il CA non è determinato
        If phi Mod Math.PI = Math.PI / 2 Then
            Return Single.PositiveInfinity
        End If

        If phi Mod Math.PI = -Math.PI / 2 Then
            Return Single.NegativeInfinity
        End If

        ' For example, the points (0,0) and (2,2) give an angle of PI/4 and a slope of 1.
        Return CSng(Math.Tan(phi))
    End Function

    Private Function AngleFromLine(ByVal point As PointF, ByVal pointA As PointF, ByVal pointB As PointF) As Double

        Dim phi1 As Double = AngleFromPoints(pointA, pointB)
        Dim phi2 As Double = AngleFromPoints(pointA, point)

        Return phi1 - phi2

    End Function

    ' Used by SlopeOfLine(PointF[])
    Private Function AngleFromPoints(ByVal pointA As PointF, ByVal pointB As PointF) As Double

        ' Horizontal and vertical pairs are answered exactly here. This also keeps the division
        ' below from dividing by zero.
        If (pointB.Y = pointA.Y) Then

            If (pointA.X > pointB.X) Then Return Math.PI

            Return 0
        End If

        If (pointB.X = pointA.X) Then
            If (pointB.Y < pointA.Y) Then Return -(Math.PI / 2)

            Return Math.PI / 2
        End If

        Dim phi As Double = Math.Atan(CDbl((pointB.Y - pointA.Y) / (pointB.X - pointA.X)))

        If pointB.X < pointA.X Then
            If phi > 0 Then
                phi += Math.PI
            End If
            If phi < 0 Then
                phi -= Math.PI
            End If
        End If
        Return phi
    End Function

    Public Sub Release()
        ' This disposes the bitmap that GetBitmap hands out, so that bitmap must not be used after
        ' Release. resultImage and currentFrame may be the same object.
        Me.resultImage.Dispose()
        Me.currentFrame.Dispose()
        Me.g.Dispose()
    End Sub

    Public Function GetBitmap() As Bitmap
        ' Returns the internal bitmap, not a copy.
        Return Me.currentFrame
    End Function

End Class
