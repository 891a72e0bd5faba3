Imports System.Reflection
Imports alvono

Public Class OfferedClassesTests

    <Fact>
    Public Sub ProgressBarKeepsValueWithinAnOrderedRange()
        Dim bar As New ProgressBarControl()
        bar.SetValue(150)
        Assert.Equal(100, bar.GetValue())
        bar.SetValue(-5)
        Assert.Equal(0, bar.GetValue())
        ' A maximum below the minimum drags the minimum (and the value) down.
        bar.SetMinimum(40)
        bar.SetMaximum(30)
        Assert.Equal({30, 30, 30}, {bar.GetMinimum(), bar.GetMaximum(), bar.GetValue()})
        ' An empty range takes a value too.
        bar.SetValue(30)
        ' A minimum above the maximum raises the maximum; a later lower minimum keeps the value.
        bar.SetMinimum(150)
        bar.SetMinimum(50)
        Assert.Equal({50, 150, 150}, {bar.GetMinimum(), bar.GetMaximum(), bar.GetValue()})
    End Sub

    <Fact>
    Public Sub ProgressBarPaintsItsShareAndPercentLabel()
        Dim bar As New ProgressBarControl()
        bar.Size = New Size(182, 22)
        bar.SetBarColor(Color.Blue)
        bar.SetMaximum(200)
        bar.SetValue(50)
        Dim shot As New Bitmap(bar.Width, bar.Height)
        Dim paint As MethodInfo = GetType(ProgressBarControl).GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Painted on the window's thread, as a caller's control is, so no two threads draw text at once.
        Ui(Sub() paint.Invoke(bar, {New PaintEventArgs(Graphics.FromImage(shot), bar.ClientRectangle)}))
        ' 0.25 of 182 is 45.5, rounded to even: 46 filled pixels.
        Dim y As Integer = bar.Height - 1
        Assert.Equal(46, Enumerable.Range(0, bar.Width).Count(Function(x) shot.GetPixel(x, y).ToArgb() = Color.Blue.ToArgb()))
        Dim expected As New Bitmap(bar.Width, bar.Height)
        Ui(Sub()
               Using g As Graphics = Graphics.FromImage(expected), f As New Font("Times New Roman", 8)
                   g.FillRectangle(Brushes.Blue, 0, 0, 46, bar.Height)
                   g.DrawString("25 %", f, Brushes.Black, CSng(bar.Width / 2 - g.MeasureString("25 %", f).Width / 2), 2)
               End Using
           End Sub)
        For x As Integer = 0 To bar.Width - 1
            For row As Integer = 0 To bar.Height - 1
                Assert.Equal(expected.GetPixel(x, row), shot.GetPixel(x, row))
            Next
        Next
    End Sub

    <Fact>
    Public Sub WarperMovesPixelsIntoTheCornersAndReleasesTheResult()
        ' A white 20 x 20 source whose top-left quadrant is red.
        Dim source As New Bitmap(20, 20)
        Using g As Graphics = Graphics.FromImage(source)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Red, 0, 0, 10, 10)
        End Using
        Dim warper As New ImageWarper(source)
        ' Mirrored left to right and shifted 10 pixels right and down.
        warper.Warp(New Point(30, 10), New Point(10, 10), New Point(10, 30), New Point(30, 30))
        Dim result As Bitmap = warper.GetBitmap()
        Assert.Equal(New Size(30, 30), result.Size)
        Assert.Equal(Color.Red.ToArgb(), result.GetPixel(26, 13).ToArgb())
        Assert.Equal(Color.White.ToArgb(), result.GetPixel(13, 13).ToArgb())
        Assert.Equal(Color.White.ToArgb(), result.GetPixel(26, 26).ToArgb())
        Assert.Equal(0, result.GetPixel(5, 5).ToArgb())
        warper.Release()
        Assert.ThrowsAny(Of ArgumentException)(Function() result.Width)
        ' A parallelogram with slanted, parallel sides: a row runs across the source from side to side.
        Dim slanted As New ImageWarper(New Bitmap(source))
        slanted.Warp(New Point(10, 0), New Point(30, 0), New Point(20, 20), New Point(0, 20))
        Assert.Equal({Color.Red.ToArgb(), Color.White.ToArgb()}, {slanted.GetBitmap().GetPixel(10, 5).ToArgb(), slanted.GetBitmap().GetPixel(24, 5).ToArgb()})
    End Sub

End Class
