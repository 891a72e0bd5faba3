' Stand-in for DevExpress.XtraEditors: buttons, labels, editors and a split container over plain WinForms controls.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors.Controls

    Public Enum ProgressViewStyle
        Solid
        Broken
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property NullText As String = ""
        Public Property [ReadOnly] As Boolean
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private ReadOnly _edit As TextBox

        Friend Sub New(edit As TextBox)
            _edit = edit
        End Sub

        Public Property PasswordChar As Char
            Get
                Return _edit.PasswordChar
            End Get
            Set(value As Char)
                _edit.PasswordChar = value
            End Set
        End Property
    End Class

    ' Draws a cell value between Minimum and Maximum as a bar filled from StartColor to EndColor.
    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem

        Public Property StartColor As Color
        Public Property EndColor As Color
        Public Property ProgressViewStyle As ProgressViewStyle
        Public Property ShowTitle As Boolean
        Public Property Minimum As Integer = 0
        Public Property Maximum As Integer = 100

        Friend Sub DrawCell(g As Graphics, r As Rectangle, value As Object, font As Font, fore As Color)
            Dim format As StringFormat = Appearance.GetStringFormat()
            format.Alignment = StringAlignment.Center
            If value Is Nothing OrElse IsDBNull(value) Then
                Using b As New SolidBrush(fore)
                    g.DrawString(NullText, font, b, r, format)
                End Using
                Return
            End If
            Dim part As Double = (Val(value.ToString()) - Minimum) / Math.Max(1, Maximum - Minimum)
            part = Math.Max(0, Math.Min(1, part))
            g.FillRectangle(Brushes.White, r)
            If BorderStyle <> BorderStyles.NoBorder Then g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            Dim fill As Integer = CInt(r.Width * part)
            If fill > 0 AndAlso r.Height > 2 Then
                Dim c1 As Color = If(StartColor.IsEmpty, SystemColors.Highlight, StartColor)
                Dim c2 As Color = If(EndColor.IsEmpty, c1, EndColor)
                Using b As New LinearGradientBrush(New Rectangle(r.X, r.Y, r.Width + 1, r.Height), c1, c2, LinearGradientMode.Horizontal)
                    If ProgressViewStyle = ProgressViewStyle.Broken Then
                        For x As Integer = r.X + 1 To r.X + fill - 1 Step 8
                            g.FillRectangle(b, x, r.Y + 1, Math.Min(6, r.X + fill - x), r.Height - 2)
                        Next
                    Else
                        g.FillRectangle(b, r.X, r.Y, fill, r.Height)
                    End If
                End Using
            End If
            If ShowTitle Then g.DrawString(CInt(part * 100) & "%", font, Brushes.Black, r, format)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property Appearance As AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub New()
            Appearance = New AppearanceObject(Me)
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub
    End Class

    Public Class LabelControl
        Inherits Label

        Public ReadOnly Property Appearance As AppearanceObject

        Public Sub New()
            Appearance = New AppearanceObject(Me)
            AutoSize = True
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextBox

        Public ReadOnly Property Properties As RepositoryItemTextEdit
        Public Property MenuManager As Object

        Public Sub New()
            Properties = New RepositoryItemTextEdit(Me)
        End Sub
    End Class

    ' A numeric up-down whose Text accepts numbers written as text.
    Public Class SpinEdit
        Inherits NumericUpDown

        ''' <summary>
        ''' Properties is a plain RepositoryItem in this stub, so DevExpress' RepositoryItemSpinEdit
        ''' settings such as MinValue, MaxValue and Increment do not exist. Limits come only from
        ''' NumericUpDown's Minimum and Maximum.
        ''' </summary>
        Public ReadOnly Property Properties As New RepositoryItem

        Public Sub New()
            Minimum = Integer.MinValue
            Maximum = Integer.MaxValue
        End Sub

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                If IsNumeric(value) Then
                    Dim d As Decimal = Math.Max(Minimum, Math.Min(Maximum, CDec(value)))
                    If d <> Me.Value Then Me.Value = d
                    If d <> CDec(value) Then value = d.ToString()
                End If
                MyBase.Text = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(v As Object)
                Value = Math.Max(Minimum, Math.Min(Maximum, CDec(v)))
            End Set
        End Property
    End Class

    ' A button that opens the DXPopupMenu or PopupMenu held in DropDownControl when clicked.
    Public Class DropDownButton
        Inherits SimpleButton

        Public Property DropDownControl As Object

        Public Sub New()
            Padding = New Padding(0, 0, 12, 0)
        End Sub

        ''' <summary>
        ''' In this stub any click on the button raises Click and then opens the menu. In DevExpress
        ''' only the arrow area opens the menu, and the main area just raises Click unless
        ''' ActAsDropDown is set.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim pt As New Point(0, Height)
            If TypeOf DropDownControl Is DXPopupMenu Then
                DirectCast(DropDownControl, DXPopupMenu).Show(Me, pt)
            ElseIf TypeOf DropDownControl Is XtraBars.PopupMenu Then
                DirectCast(DropDownControl, XtraBars.PopupMenu).ShowPopup(PointToScreen(pt))
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Integer = Width - 12, y As Integer = Height \ 2 - 2
            e.Graphics.FillPolygon(SystemBrushes.ControlText, {New Point(x, y), New Point(x + 7, y), New Point(x + 3, y + 4)})
        End Sub
    End Class

    ' Horizontal = True puts the panels side by side; SplitterPosition is kept and re-applied after resizes.
    Public Class SplitContainerControl
        Inherits SplitContainer

        Private _position As Integer = -1
        Private _applying As Boolean

        Public Sub New()
            AddHandler SplitterMoved, Sub(s, e)
                                          If Not _applying Then _position = SplitterDistance
                                      End Sub
        End Sub

        Public Property Horizontal As Boolean
            Get
                Return Orientation = Orientation.Vertical
            End Get
            Set(value As Boolean)
                Orientation = If(value, Orientation.Vertical, Orientation.Horizontal)
            End Set
        End Property

        Public Property SplitterPosition As Integer
            Get
                Return SplitterDistance
            End Get
            Set(value As Integer)
                _position = value
                ApplyPosition()
            End Set
        End Property

        Private Sub ApplyPosition()
            If _position < 0 Then Return
            Dim size As Integer = If(Horizontal, Width, Height) - SplitterWidth - Panel2MinSize
            If size < Panel1MinSize Then Return
            _applying = True
            SplitterDistance = Math.Max(Panel1MinSize, Math.Min(_position, size))
            _applying = False
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            ApplyPosition()
        End Sub
    End Class

End Namespace
