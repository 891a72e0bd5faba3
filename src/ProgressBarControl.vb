''' <summary>
''' Draws a filled bar with the percentage centred over it. The range and value fields change only
''' through the Set methods, and each of them repaints the control.
''' </summary>
Public NotInheritable Class ProgressBarControl

    ''' <summary>
    ''' What value should this ProgressBar start at.
    ''' </summary>
    Private _Minimum As Integer = 0

    ''' <summary>
    ''' What value should this ProgressBar state at.
    ''' </summary>
    Private _Maximum As Integer = 100

    ''' <summary>
    ''' What value should the progress bar begin at.
    ''' </summary>
    Private _Value As Integer = 0

    ''' <summary>
    ''' What color should the progress bar be?
    ''' </summary>
    Private _BarColor As Color = Color.Pink

    ' EN: Contruct a new object, and initialize my components
    ' IT: Costruisce un nuovo oggetto di tipo ProgressBarControl,
    ' e inizializza i componenti
    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Override the OnResize events to force repaint
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' Invalidate causes a repaint
        ' Invalidate causa un repaint
        Invalidate()
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Override OnPaint event
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>This event occrus when the current object is painted</remarks>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' My graphics object
        ' Disegna un rettangolo
        Dim g As Graphics = e.Graphics

        ' My privates variables
        ' Variabili private
        ' My own brush
        ' Il mio "bruscolino"
        Dim myBrush As New SolidBrush(_BarColor)

        ' My floating point used to compute the bar length
        ' filledShare
        ' Dichiaro una variabile decimale che uso come parametro per calcolare la lunghezza del bard
        ' An empty range (Maximum equal to Minimum) has no share to fill and counts as 0.
        Dim filledShare As Decimal = If(_Maximum = _Minimum, 0D, CDec((_Value - _Minimum) / _
                        (_Maximum - _Minimum)))

        ' Create a new rectangle bar width the same size, and then my control
        ' partRect
        ' Se io ridimensiono 
        Dim partRect As Rectangle = ClientRectangle
        ' The fill width is the share times the client width, and the share needs _Maximum above
        ' _Minimum. For example, Minimum 0, Maximum 200 and Value 50 give 0.25, and 0.25 * 182 =
        ' 45.5, which Convert.ToInt32 rounds to even, giving 46.
        partRect.Width = Convert.ToInt32(filledShare * partRect.Width)

        ' Fill the current part of the rectangle
        g.FillRectangle(myBrush, partRect)

        ' Draw Text
        DrawText(g)
        '-----------------------------------testo-------------------------<
        ' drawing text
        ' DRAWING TEXT
        Dim font As Font = New Font("Times New Roman", 8, FontStyle.Regular, _
                                     GraphicsUnit.Point, CType(0, Byte))
        Dim textSize As SizeF = New SizeF
        ' The share times 100, converted to Integer on assignment, gives the label, for example 25
        ' %.
        Dim percent As Integer = filledShare * 100
        textSize = e.Graphics.MeasureString(percent.ToString + " %", font)
        ' The label is centred across the control's width and drawn in black 2 pixels from the
        ' top, over the bar.
        g.DrawString(percent.ToString + " %", font, Brushes.Black, (Width / 2 - textSize.Width / 2), 2)
        ' dispose what was made here; the Graphics belongs to the caller
        myBrush.Dispose()
        font.Dispose()
    End Sub

    ''' <summary>
    ''' What value is the minimum for the progress bar?
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetMinimum() As Integer
        Return _Minimum
    End Function

    ''' <summary>
    ''' Set the minimum value
    ''' </summary>
    ''' <param name="begin">minimum value</param>
    Public Sub SetMinimum(ByVal begin As Integer)
        ' A negative minimum becomes 0.
        If begin < 0 Then
            _Minimum = 0
        ElseIf begin <= _Maximum Then
            _Minimum = begin
        End If

        If begin > _Maximum Then
            _Maximum = begin
            _Minimum = begin
        End If

        ' A raised minimum pulls Value up with it.
        If _Value < _Minimum Then
            _Value = _Minimum
        End If

        ' Issue a repaint command
        Invalidate()
    End Sub

    ''' <summary>
    ''' What is the maximum value for the progress bar?
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetMaximum() As Integer

        Return _Maximum
    End Function

    ''' <summary>
    ''' Set the maximum value for the progress bar.
    ''' </summary>
    ''' <param name="nmax"></param>
    ''' <remarks></remarks>
    Public Sub SetMaximum(ByVal nMax As Integer)
        ' First set the maximum value
        ' Set max value
        If nMax < _Minimum Then
            ' A maximum below the minimum drags the minimum down too, so Minimum does not exceed
            ' Maximum after this call.
            _Minimum = nMax
        End If
        _Maximum = nMax

        ' If our value is more than the maximum then change it so it is not
        If _Value > _Maximum Then
            _Value = _Maximum
        End If

        ' Redraw the bar
        Invalidate()
    End Sub

    ''' <summary>
    ''' Get the current value the progress bar is at.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetValue() As Integer
        Return _Value
    End Function

    ''' <summary>
    ''' Find it what length of a step should be and step it.
    ''' </summary>
    ''' <param name="newValue"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal newValue As Integer)
        ' Make the new value fits in our dimension.
        Dim oldValue As Integer = _Value

        ' Out-of-range values are clamped, not rejected. With a range of 0 to 100, SetValue(150)
        ' stores 100.
        If newValue < _Minimum Then
            _Value = _Minimum
        ElseIf newValue > _Maximum Then
            _Value = _Maximum
        Else
            _Value = newValue
        End If

        ' Calculate how much of a step this is

        Dim newFill As Rectangle = Me.ClientRectangle
        Dim oldFill As Rectangle = Me.ClientRectangle

        ' newFill and oldFill hold the filled widths for the new value and the old value.
        Dim percent As Decimal = If(_Maximum = _Minimum, 0D, CDec((_Value - _Minimum) / (_Maximum - _Minimum)))
        newFill.Width = Convert.ToInt32(newFill.Width * percent)

        percent = If(_Maximum = _Minimum, 0D, CDec((oldValue - _Minimum) / (_Maximum - _Minimum)))
        oldFill.Width = Convert.ToInt32(oldFill.Width * percent)

        ' EN: changedStrip stores the new
        ' changed rectangle
        ' IT: changedStrip contiene il nuovo rettangolo modificato
        Dim changedStrip As Rectangle = New Rectangle
        ' changedStrip covers the strip between the old and new fill edges, whichever way the bar
        ' moved. For example, widths 40 and 60 give X 40 and width 20.
        If newFill.Width > oldFill.Width Then

            changedStrip.X = oldFill.Size.Width
            changedStrip.Width = newFill.Width - oldFill.Width
        Else
            changedStrip.X = newFill.Size.Width
            changedStrip.Width = oldFill.Width - newFill.Width
        End If

        ' Set our height
        changedStrip.Height = Me.Height

        ' Invalidate and Paint
        Invalidate()
    End Sub

    ''' <summary>
    ''' Determine what color the progress bar state at.
    ''' </summary>
    Public Function GetBarColor() As Color
        ' Our color
        Return _BarColor
    End Function

    ''' <summary>
    ''' Set the color of the progress bar.
    ''' </summary>
    ''' <param name="color"></param>
    Public Sub SetBarColor(ByVal color As Color)
        ' Any Color is accepted. The brush is built from it on every paint.
        _BarColor = color

        ' Redraw the bar
        Invalidate()
    End Sub

    Private Sub DrawText(ByVal g As Graphics)

        Dim penWidth As Integer = CInt(Pens.White.Width)

    End Sub


    Private Sub ProgressBarControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
End Class
