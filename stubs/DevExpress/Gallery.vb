' Stand-in for the DevExpress.XtraBars.Ribbon gallery: an owner-drawn, scrolling grid of checkable image tiles.
Imports DevExpress.Utils

Namespace DevExpress.XtraBars.Ribbon

    Public Enum ItemCheckMode
        None
        SingleCheck
        Multiple
    End Enum

    Public Class GalleryItem
        Private _image As Image
        Private _checked As Boolean
        Friend Group As GalleryItemGroup

        Public Property Caption As String = ""
        Public Property Description As String = ""
        Public Property Tag As Object
        ''' <summary>
        ''' Hint is only stored; nothing in this stub shows it, whereas a DevExpress gallery shows
        ''' an item's Hint as its tooltip.
        ''' </summary>
        Public Property Hint As String = ""

        Public Sub New()
        End Sub

        Public Sub New(image As Image, caption As String, description As String)
            _image = image
            Me.Caption = caption
            Me.Description = description
        End Sub

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Changed()
            End Set
        End Property


        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If Group IsNot Nothing AndAlso Group.Gallery IsNot Nothing AndAlso Group.Gallery.Control IsNot Nothing Then Group.Gallery.Control.Invalidate()
        End Sub
    End Class

    Public Class GalleryItemGroup
        Friend Gallery As GalleryControlGallery

        Public Property Caption As String = ""
        Public ReadOnly Property Items As New NotifyCollection(Of GalleryItem)

        Public Sub New()
            Items.OnAdd = Sub(i) i.Group = Me
            Items.OnChange = Sub()
                                 If Gallery IsNot Nothing Then Gallery.Changed()
                             End Sub
        End Sub
    End Class

    Public Class GalleryItemClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As GalleryItem

        Public Sub New(item As GalleryItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub GalleryItemClickEventHandler(sender As Object, e As GalleryItemClickEventArgs)

    Public Class GalleryControlGallery
        Friend ReadOnly Control As GalleryControl

        Public Event ItemClick As GalleryItemClickEventHandler

        Public ReadOnly Property Groups As New NotifyCollection(Of GalleryItemGroup)
        Public Property ShowItemText As Boolean = True
        Public Property ItemCheckMode As ItemCheckMode
        Public Property ImageSize As New Size(120, 90)

        Friend Sub New(control As GalleryControl)
            Me.Control = control
            Groups.OnAdd = Sub(g) g.Gallery = Me
            Groups.OnChange = AddressOf Changed
        End Sub

        Public Function GetCheckedItems() As List(Of GalleryItem)
            Return Groups.SelectMany(Function(g) g.Items).Where(Function(i) i.Checked).ToList()
        End Function

        Friend Sub Changed()
            Control.UpdateLayout()
        End Sub

        Friend Sub OnItemClick(item As GalleryItem)
            If ItemCheckMode = ItemCheckMode.Multiple Then
                item.Checked = Not item.Checked
            ElseIf ItemCheckMode = ItemCheckMode.SingleCheck Then
                For Each other As GalleryItem In GetCheckedItems()
                    If other IsNot item Then other.Checked = False
                Next
                item.Checked = True
            End If
            RaiseEvent ItemClick(Me, New GalleryItemClickEventArgs(item))
        End Sub
    End Class

    Public Class GalleryControl
        Inherits Control

        Private ReadOnly _scroll As New VScrollBar

        Public ReadOnly Property Gallery As GalleryControlGallery

        Public Sub New()
            Gallery = New GalleryControlGallery(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
            _scroll.Dock = DockStyle.Right
            _scroll.Visible = False
            AddHandler _scroll.ValueChanged, Sub(s, e) Invalidate()
            Controls.Add(_scroll)
        End Sub

        Private ReadOnly Property TileSize As Size
            Get
                Dim text As Integer = If(Gallery.ShowItemText, Font.Height * 2 + 6, 0)
                Return New Size(Gallery.ImageSize.Width + 12, Gallery.ImageSize.Height + 12 + text)
            End Get
        End Property

        ' Places group captions and tiles in rows; returns the content height.
        Private Function Arrange(tiles As List(Of KeyValuePair(Of GalleryItem, Rectangle)), captions As List(Of KeyValuePair(Of String, Rectangle))) As Integer
            Dim tile As Size = TileSize
            Dim avail As Integer = ClientSize.Width - If(_scroll.Visible, _scroll.Width, 0)
            Dim perRow As Integer = Math.Max(1, (avail - 4) \ (tile.Width + 4))
            Dim y As Integer = 4 - If(_scroll.Visible, _scroll.Value, 0)
            For Each g As GalleryItemGroup In Gallery.Groups
                If g.Caption <> "" Then
                    captions.Add(New KeyValuePair(Of String, Rectangle)(g.Caption, New Rectangle(4, y, avail - 8, Font.Height + 4)))
                    y += Font.Height + 8
                End If
                For i As Integer = 0 To g.Items.Count - 1
                    Dim r As New Rectangle(4 + (i Mod perRow) * (tile.Width + 4), y + (i \ perRow) * (tile.Height + 4), tile.Width, tile.Height)
                    tiles.Add(New KeyValuePair(Of GalleryItem, Rectangle)(g.Items(i), r))
                Next
                y += ((g.Items.Count + perRow - 1) \ perRow) * (tile.Height + 4) + 4
            Next
            Return y + If(_scroll.Visible, _scroll.Value, 0)
        End Function

        Friend Sub UpdateLayout()
            Dim height As Integer = Arrange(New List(Of KeyValuePair(Of GalleryItem, Rectangle)), New List(Of KeyValuePair(Of String, Rectangle)))
            _scroll.Visible = height > ClientSize.Height
            If _scroll.Visible Then
                _scroll.Maximum = height
                _scroll.LargeChange = Math.Max(1, ClientSize.Height)
                _scroll.SmallChange = TileSize.Height \ 2
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateLayout()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If _scroll.Visible Then _scroll.Value = Math.Max(0, Math.Min(_scroll.Maximum - _scroll.LargeChange + 1, _scroll.Value - e.Delta \ 2))
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            Dim tiles As New List(Of KeyValuePair(Of GalleryItem, Rectangle))
            Arrange(tiles, New List(Of KeyValuePair(Of String, Rectangle)))
            For Each t In tiles
                If t.Value.Contains(e.Location) Then Gallery.OnItemClick(t.Key)
            Next
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim tiles As New List(Of KeyValuePair(Of GalleryItem, Rectangle))
            Dim captions As New List(Of KeyValuePair(Of String, Rectangle))
            Arrange(tiles, captions)
            Using bold As New Font(Font, FontStyle.Bold), f As New StringFormat(StringFormatFlags.NoWrap) With {.Trimming = StringTrimming.EllipsisCharacter}
                For Each c In captions
                    g.FillRectangle(SystemBrushes.Control, c.Value)
                    g.DrawString(c.Key, bold, SystemBrushes.ControlText, c.Value, f)
                Next
                For Each t In tiles
                    DrawTile(g, t.Key, t.Value, bold, f)
                Next
            End Using
            ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawTile(g As Graphics, item As GalleryItem, r As Rectangle, bold As Font, f As StringFormat)
            If item.Checked Then
                Using b As New SolidBrush(Color.FromArgb(60, SystemColors.Highlight))
                    g.FillRectangle(b, r)
                End Using
            End If
            g.DrawRectangle(If(item.Checked, SystemPens.Highlight, SystemPens.ControlLight), r.X, r.Y, r.Width - 1, r.Height - 1)
            Dim box As New Rectangle(r.X + 6, r.Y + 6, Gallery.ImageSize.Width, Gallery.ImageSize.Height)
            If item.Image IsNot Nothing Then
                Dim scale As Double = Math.Min(box.Width / item.Image.Width, box.Height / item.Image.Height)
                Dim w As Integer = CInt(item.Image.Width * scale), h As Integer = CInt(item.Image.Height * scale)
                g.DrawImage(item.Image, box.X + (box.Width - w) \ 2, box.Y + (box.Height - h) \ 2, w, h)
            End If
            If Gallery.ItemCheckMode <> ItemCheckMode.None Then
                ControlPaint.DrawCheckBox(g, r.X + 3, r.Y + 3, 14, 14, If(item.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            End If
            If Gallery.ShowItemText Then
                Dim line As Integer = Font.Height + 2
                g.DrawString(item.Caption, bold, SystemBrushes.ControlText, New RectangleF(r.X + 4, box.Bottom + 4, r.Width - 8, line), f)
                g.DrawString(item.Description, Font, SystemBrushes.GrayText, New RectangleF(r.X + 4, box.Bottom + 4 + line, r.Width - 8, line), f)
            End If
        End Sub
    End Class

End Namespace
