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
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Private ReadOnly _owner As AppearanceObject
        Private _h As HorzAlignment
        Private _v As VertAlignment

        Friend Sub New(owner As AppearanceObject)
            _owner = owner
        End Sub

        Public Property HAlignment As HorzAlignment
            Get
                Return _h
            End Get
            Set(value As HorzAlignment)
                _h = value
                _owner.Changed()
            End Set
        End Property

        Public Property VAlignment As VertAlignment
            Get
                Return _v
            End Get
            Set(value As VertAlignment)
                _v = value
                _owner.Changed()
            End Set
        End Property

        Public Property WordWrap As WordWrap
    End Class

    ' Colours and font set here are copied onto the owner control, if there is one.
    Public Class AppearanceObject
        Private ReadOnly _control As Control
        Private _back As Color
        Private _fore As Color
        Private _font As Font

        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As TextOptions

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Friend Sub New(control As Control)
            _control = control
            TextOptions = New TextOptions(Me)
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
                _font = value
                Options.UseFont = True
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If _control Is Nothing Then Return
            If _font IsNot Nothing Then _control.Font = _font
            If Not _fore.IsEmpty Then _control.ForeColor = _fore
            If Not _back.IsEmpty Then _control.BackColor = _back
            If TextOptions.HAlignment = HorzAlignment.Default AndAlso TextOptions.VAlignment = VertAlignment.Default Then Return
            Dim isButton As Boolean = TypeOf _control Is ButtonBase
            Dim h As Integer = Array.IndexOf({HorzAlignment.Near, HorzAlignment.Center, HorzAlignment.Far}, TextOptions.HAlignment)
            Dim v As Integer = Array.IndexOf({VertAlignment.Top, VertAlignment.Center, VertAlignment.Bottom}, TextOptions.VAlignment)
            If h < 0 Then h = If(isButton, 1, 0)
            If v < 0 Then v = If(isButton, 1, 0)
            Dim align As ContentAlignment = CType((1 << h) << (4 * v), ContentAlignment)
            If isButton Then
                DirectCast(_control, ButtonBase).TextAlign = align
            ElseIf TypeOf _control Is Label Then
                DirectCast(_control, Label).TextAlign = align
            End If
        End Sub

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
        UltraFlat
        Style3D
        Office2003
        Skin
    End Enum

    Public Class UserLookAndFeel
        Public Property Style As LookAndFeelStyle = LookAndFeelStyle.Skin
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property SkinName As String = ""
    End Class

End Namespace
