' Stand-in for DevExpress.XtraBars.Ribbon: a ribbon strip of grouped item buttons, a status bar and the form hosting them.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraBars.Ribbon

    Public Enum RibbonControlStyle
        [Default]
        Office2010
    End Enum

    Public Enum RibbonControlColorScheme
        [Default]
        Blue
        Yellow
    End Enum

    Public Enum ShowPageHeadersMode
        [Default]
        Hide
    End Enum

    Public Enum RibbonQuickAccessToolbarLocation
        [Default]
        Above
    End Enum

    Public Class RibbonQuickAccessToolbar
        Public Property ShowCustomizeItem As Boolean = True
    End Class

    Public Class RibbonForm
        Inherits Form

        Public Property AllowFormGlass As DefaultBoolean
        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
    End Class

    Public Class RibbonPage
        Public Property Text As String = ""
        Public Property Name As String = ""
        Public ReadOnly Property Groups As New NotifyCollection(Of RibbonPageGroup)
        Friend Ribbon As RibbonControl

        Public Sub New()
            Groups.OnAdd = Sub(g) g.Page = Me
            Groups.OnChange = AddressOf Changed
        End Sub

        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub

        Friend Sub Changed()
            If Ribbon IsNot Nothing Then Ribbon.Rebuild()
        End Sub
    End Class

    Public Class RibbonPageGroup
        Private _visible As Boolean = True

        Public Property Text As String = ""
        Public Property Name As String = ""
        ''' <summary>
        ''' This stub draws no caption button whatever this value is. The DevExpress ribbon shows a
        ''' caption button in the group's caption area when it is True.
        ''' </summary>
        Public Property ShowCaptionButton As Boolean = True
        Public ReadOnly Property ItemLinks As New NotifyCollection(Of BarItem)
        Friend Page As RibbonPage

        Public Sub New()
            ItemLinks.OnChange = AddressOf Changed
        End Sub

        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If Page IsNot Nothing Then Page.Changed()
        End Sub
    End Class

    ' Docked at the top; shows the first page's visible groups side by side, each as its
    ' item buttons over the group caption. With nothing to show it paints ApplicationCaption.
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize

        Private _caption As String = ""
        Private _init As Integer
        Private ReadOnly _groups As New List(Of KeyValuePair(Of Label, List(Of Control)))
        Private ReadOnly _separators As New List(Of Integer)

        Public ReadOnly Property Items As New NotifyCollection(Of BarItem)
        Public ReadOnly Property Pages As New NotifyCollection(Of RibbonPage)
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property Toolbar As New RibbonQuickAccessToolbar
        Public Property MaxItemId As Integer
        Public Property AutoSizeItems As Boolean
        ''' <summary>
        ''' These display settings, like Toolbar and ExpandCollapseItem, are only stored and never
        ''' read here. The DevExpress ribbon uses them to choose its look, page headers and quick
        ''' access toolbar.
        ''' </summary>
        Public Property ColorScheme As RibbonControlColorScheme
        Public Property RibbonStyle As RibbonControlStyle
        Public Property ShowApplicationButton As DefaultBoolean
        Public Property ShowCategoryInCaption As Boolean = True
        Public Property ShowExpandCollapseButton As DefaultBoolean
        Public Property ShowPageHeadersMode As ShowPageHeadersMode
        Public Property ShowToolbarCustomizeItem As Boolean = True
        Public Property ToolbarLocation As RibbonQuickAccessToolbarLocation

        Public Sub New()
            Pages.OnAdd = Sub(p) p.Ribbon = Me
            Pages.OnChange = AddressOf Rebuild
            Dock = DockStyle.Top
            BackColor = Color.FromArgb(223, 233, 245)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ' Shown as the title of the form holding the ribbon.
        Public Property ApplicationCaption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                ApplyCaption()
                Invalidate()
            End Set
        End Property

        Private Sub ApplyCaption()
            Dim f As Form = FindForm()
            ' This replaces the form's whole title, and only when the caption is not empty. A
            ' DevExpress RibbonForm instead shows ApplicationCaption next to the form's own Text.
            If f IsNot Nothing AndAlso _caption <> "" Then f.Text = _caption
        End Sub

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            ApplyCaption()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            Rebuild()
        End Sub

        Friend Sub Rebuild()
            If _init > 0 OrElse IsDisposed Then Return
            SuspendLayout()
            For Each c As Control In Controls.Cast(Of Control)().ToList()
                c.Dispose()
            Next
            _groups.Clear()
            ' This stub lays out only the first page and has no page tabs, so groups on later
            ' pages are never shown. The DevExpress ribbon shows page headers and the selected
            ' page.
            Dim page As RibbonPage = Pages.FirstOrDefault()
            If page IsNot Nothing Then
                For Each g As RibbonPageGroup In page.Groups.Where(Function(x) x.Visible)
                    Dim views As New List(Of Control)
                    For Each item As BarItem In g.ItemLinks
                        ' Every link is built as a large button with its image above the text. The
                        ' DevExpress ribbon can also show small items stacked in columns within a
                        ' group.
                        views.Add(item.CreateView(True))
                    Next
                    Dim caption As New Label With {.Text = g.Text, .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = SystemColors.GrayText, .Font = Control.DefaultFont}
                    _groups.Add(New KeyValuePair(Of Label, List(Of Control))(caption, views))
                    Controls.AddRange(views.ToArray())
                    Controls.Add(caption)
                Next
            End If
            ResumeLayout(True)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _groups.Count = 0 Then Return
            Dim shown = Function(v As Control) TypeOf v.Tag Is BarItem AndAlso DirectCast(v.Tag, BarItem).Visible
            Dim itemHeight As Integer = 24
            For Each g In _groups
                For Each v As Control In g.Value.Where(shown)
                    itemHeight = Math.Max(itemHeight, DirectCast(v.Tag, BarItem).ViewSize(v).Height)
                Next
            Next
            Dim captionHeight As Integer = Control.DefaultFont.Height + 4
            Dim x As Integer = 4
            _separators.Clear()
            For Each g In _groups
                Dim start As Integer = x
                For Each v As Control In g.Value.Where(shown)
                    Dim w As Integer = DirectCast(v.Tag, BarItem).ViewSize(v).Width
                    v.SetBounds(x, 3, w, itemHeight)
                    x += w + 2
                Next
                Dim width As Integer = Math.Max(x - start, g.Key.PreferredWidth)
                g.Key.SetBounds(start, itemHeight + 5, width, captionHeight)
                x = start + width + 8
                _separators.Add(x - 4)
            Next
            Dim h As Integer = itemHeight + captionHeight + 8
            If Height <> h Then Height = h
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each x As Integer In _separators
                e.Graphics.DrawLine(SystemPens.ControlDark, x, 4, x, Height - 6)
            Next
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1)
            If _groups.Count = 0 AndAlso _caption <> "" Then
                Using b As New SolidBrush(ForeColor), f As New StringFormat With {.LineAlignment = StringAlignment.Center}
                    e.Graphics.DrawString(_caption, Font, b, New RectangleF(8, 0, Width - 16, Height), f)
                End Using
            End If
        End Sub
    End Class

    ' Docked at the bottom; shows its items in a row, items aligned Right from the right edge.
    Public Class RibbonStatusBar
        Inherits Control

        Public ReadOnly Property ItemLinks As New NotifyCollection(Of BarItem)
        Public Property Ribbon As RibbonControl

        Public Sub New()
            ItemLinks.OnChange = AddressOf Rebuild
            Dock = DockStyle.Bottom
            Height = Control.DefaultFont.Height + 12
            BackColor = Color.FromArgb(223, 233, 245)
        End Sub

        Private Sub Rebuild()
            SuspendLayout()
            For Each c As Control In Controls.Cast(Of Control)().ToList()
                c.Dispose()
            Next
            For Each item As BarItem In ItemLinks
                Controls.Add(item.CreateView(False))
            Next
            ResumeLayout(True)
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim left As Integer = 4, right As Integer = ClientSize.Width - 4
            Dim views As List(Of Control) = Controls.Cast(Of Control)().Where(Function(v) TypeOf v.Tag Is BarItem AndAlso DirectCast(v.Tag, BarItem).Visible).ToList()
            For Each v As Control In views.Where(Function(c) DirectCast(c.Tag, BarItem).Alignment <> BarItemLinkAlignment.Right)
                Dim s As Size = DirectCast(v.Tag, BarItem).ViewSize(v)
                v.SetBounds(left, (ClientSize.Height - s.Height) \ 2, s.Width, s.Height)
                left += s.Width + 8
            Next
            For Each v As Control In views.Where(Function(c) DirectCast(c.Tag, BarItem).Alignment = BarItemLinkAlignment.Right).Reverse()
                Dim s As Size = DirectCast(v.Tag, BarItem).ViewSize(v)
                right -= s.Width
                v.SetBounds(right, (ClientSize.Height - s.Height) \ 2, s.Width, s.Height)
                right -= 8
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, Width, 0)
        End Sub
    End Class

End Namespace
