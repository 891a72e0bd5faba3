' Stand-in for DevExpress.Utils and DevExpress.LookAndFeel: appearance settings applied to plain WinForms controls.
Imports System.Collections.ObjectModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum VertAlignment
        [Default]
        Top
        Center
        Bottom
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property VAlignment As VertAlignment
        Public Property WordWrap As WordWrap
    End Class

    ' Colours and font set here are copied onto the owning control, if any; text options are read when cells are drawn.
    Public Class AppearanceObject
        Private ReadOnly _control As Control
        Private _back As Color
        Private _fore As Color
        Private _font As Font

        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Friend Sub New(control As Control)
            _control = control
        End Sub

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value
                Options.UseBackColor = True
                Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value
                Options.UseForeColor = True
                Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                ' Setting Font raises no Use flag here, while BackColor and ForeColor do. In
                ' DevExpress, setting Font also sets Options.UseFont, which this stub lacks.
                _font = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If _control Is Nothing Then Return
            If _font IsNot Nothing Then _control.Font = _font
            If Not _fore.IsEmpty Then _control.ForeColor = _fore
            If Not _back.IsEmpty Then _control.BackColor = _back
        End Sub

        ''' <summary>
        ''' TextOptions.VAlignment and WordWrap are ignored, so text is always centred vertically on
        ''' a single line. DevExpress applies both settings when it draws.
        ''' </summary>
        Friend Function GetStringFormat() As StringFormat
            Dim f As New StringFormat(StringFormatFlags.NoWrap)
            f.LineAlignment = StringAlignment.Center
            f.Trimming = StringTrimming.EllipsisCharacter
            If TextOptions.HAlignment = HorzAlignment.Center Then f.Alignment = StringAlignment.Center
            If TextOptions.HAlignment = HorzAlignment.Far Then f.Alignment = StringAlignment.Far
            Return f
        End Function
    End Class

    ' A collection that tells its owner when an item is added, removed or cleared.
    Public Class NotifyCollection(Of T)
        Inherits Collection(Of T)

        Friend OnAdd As Action(Of T)
        Friend OnChange As Action

        Public Sub AddRange(items As IEnumerable(Of T))
            For Each item As T In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            If OnAdd IsNot Nothing Then OnAdd(item)
            If OnChange IsNot Nothing Then OnChange()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            If OnChange IsNot Nothing Then OnChange()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If OnChange IsNot Nothing Then OnChange()
        End Sub
    End Class

End Namespace

Namespace DevExpress.LookAndFeel

    Public Enum LookAndFeelStyle
        Flat
        Skin
    End Enum

    Public Class UserLookAndFeel
        Public Property Style As LookAndFeelStyle = LookAndFeelStyle.Skin
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

End Namespace
