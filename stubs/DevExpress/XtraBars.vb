' Stand-in for DevExpress.XtraBars: bar items shown as labels and buttons, and a popup menu of them.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraBars

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As BarItem

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    ' Every place that shows the item gets its own control (a view); changing the item updates all of them.
    Public Class BarItem
        Private _caption As String = ""
        Private _glyph As Image
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private ReadOnly _views As New List(Of Control)

        Public Event ItemClick As ItemClickEventHandler

        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Alignment As BarItemLinkAlignment

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                UpdateViews()
            End Set
        End Property

        Public Property Glyph As Image
            Get
                Return _glyph
            End Get
            Set(value As Image)
                _glyph = value
                UpdateViews()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                UpdateViews()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                UpdateViews()
            End Set
        End Property

        Public Sub PerformClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Protected Friend Overridable Function CreateControl() As Control
            Return New Label With {.TextAlign = ContentAlignment.MiddleLeft}
        End Function

        ' large: image above the text, as in a ribbon group; otherwise image before the text.
        Friend Function CreateView(large As Boolean) As Control
            Dim v As Control = CreateControl()
            v.Tag = Me
            v.Font = Control.DefaultFont
            If TypeOf v Is ButtonBase Then DirectCast(v, ButtonBase).TextImageRelation = If(large, TextImageRelation.ImageAboveText, TextImageRelation.ImageBeforeText)
            _views.Add(v)
            AddHandler v.Disposed, Sub(s, e) _views.Remove(v)
            UpdateView(v)
            Return v
        End Function

        Private Sub UpdateViews()
            For Each v As Control In _views.ToList()
                UpdateView(v)
                If v.Parent IsNot Nothing Then v.Parent.PerformLayout()
            Next
        End Sub

        Private Sub UpdateView(v As Control)
            v.Text = _caption
            v.Enabled = _enabled
            v.Visible = _visible
            If TypeOf v Is ButtonBase Then DirectCast(v, ButtonBase).Image = _glyph
        End Sub

        Friend Function ViewSize(v As Control) As Size
            Dim text As Size = TextRenderer.MeasureText(_caption, v.Font)
            Dim img As Size = If(_glyph Is Nothing, Size.Empty, _glyph.Size)
            If Not TypeOf v Is ButtonBase Then Return New Size(text.Width + 6, text.Height + 4)
            If DirectCast(v, ButtonBase).TextImageRelation = TextImageRelation.ImageAboveText Then
                Return New Size(Math.Max(48, Math.Max(text.Width, img.Width) + 16), img.Height + text.Height + 16)
            End If
            Return New Size(text.Width + img.Width + 20, Math.Max(text.Height, img.Height) + 8)
        End Function
    End Class

    Public Class BarStaticItem
        Inherits BarItem

        Public Property TextAlignment As StringAlignment

        Protected Friend Overrides Function CreateControl() As Control
            Dim align As ContentAlignment() = {ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight}
            Return New Label With {.TextAlign = align(TextAlignment)}
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Protected Friend Overrides Function CreateControl() As Control
            Dim b As New Button With {.FlatStyle = FlatStyle.Flat, .UseVisualStyleBackColor = False}
            b.FlatAppearance.BorderSize = 0
            AddHandler b.Click, Sub(s, e) PerformClick()
            Return b
        End Function
    End Class

    ' Shows its items as a ContextMenuStrip; clicking an entry raises the item's ItemClick.
    Public Class PopupMenu
        Inherits Component

        Private _strip As ContextMenuStrip

        Public ReadOnly Property ItemLinks As New NotifyCollection(Of BarItem)
        ''' <summary>
        ''' Nothing here reads Ribbon, and ShowPopup works without it. A DevExpress PopupMenu needs
        ''' a Ribbon or BarManager before it can show its links.
        ''' </summary>
        Public Property Ribbon As Global.DevExpress.XtraBars.Ribbon.RibbonControl

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub ShowPopup(screenPoint As Point)
            If _strip Is Nothing Then _strip = New ContextMenuStrip()
            _strip.Items.Clear()
            For Each item As BarItem In ItemLinks
                If Not item.Visible Then Continue For
                Dim m As New ToolStripMenuItem(item.Caption, item.Glyph, Sub(s, e) item.PerformClick())
                m.Enabled = item.Enabled
                _strip.Items.Add(m)
            Next
            _strip.Show(screenPoint)
        End Sub
    End Class

End Namespace
