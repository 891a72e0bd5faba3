' Stand-in for DevExpress.XtraTreeList: an owner-drawn grid of nodes with column headers, icons, check boxes and progress cells.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    Public Enum ShowButtonModeEnum
        [Default]
        ShowAlways
    End Enum

    Public Enum LineStyle
        None
        Percent50
    End Enum

    Public Class FocusedNodeChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property OldNode As TreeListNode
        Public ReadOnly Property Node As TreeListNode

        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            Me.OldNode = oldNode
            Me.Node = node
        End Sub
    End Class

    Public Class GetCustomNodeCellEditEventArgs
        Inherits EventArgs

        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Node As TreeListNode
        Public Property RepositoryItem As RepositoryItem

        Public Sub New(column As TreeListColumn, node As TreeListNode, item As RepositoryItem)
            Me.Column = column
            Me.Node = node
            RepositoryItem = item
        End Sub
    End Class

    Public Delegate Sub FocusedNodeChangedEventHandler(sender As Object, e As FocusedNodeChangedEventArgs)
    Public Delegate Sub GetCustomNodeCellEditEventHandler(sender As Object, e As GetCustomNodeCellEditEventArgs)

    ''' <summary>
    ''' Nothing in this stub reads these behavior options, or those of TreeListOptionsLayout, so
    ''' they have no effect. Unlike DevExpress, this tree never opens in-place cell editors and does
    ''' no incremental search.
    ''' </summary>
    Public Class TreeListOptionsBehavior
        Public Property AllowIncrementalSearch As Boolean
        Public Property AutoNodeHeight As Boolean = True
        Public Property CloseEditorOnLostFocus As Boolean = True
        Public Property Editable As Boolean = True
        Public Property SmartMouseHover As Boolean = True
    End Class

    Public Class TreeListOptionsLayout
        Public Property AddNewColumns As Boolean = True
        Public Property StoreAppearance As Boolean
    End Class

    Public Class TreeListOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property MultiSelect As Boolean
        Public Property UseIndicatorForSelection As Boolean
    End Class

    ''' <summary>
    ''' Of these view options, only AutoWidth, EnableAppearanceEvenRow, ShowCheckBoxes,
    ''' ShowHorzLines and ShowVertLines change anything here. ShowIndicator, ShowRoot,
    ''' ShowFocusedFrame and ShowIndentAsRowStyle are stored but never read, whereas DevExpress
    ''' draws the indicator column, root lines and focus frame from them.
    ''' </summary>
    Public Class TreeListOptionsView
        Public Property AutoWidth As Boolean = True
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property ShowCheckBoxes As Boolean
        Public Property ShowFocusedFrame As Boolean = True
        Public Property ShowHorzLines As Boolean = True
        Public Property ShowVertLines As Boolean = True
        Public Property ShowIndentAsRowStyle As Boolean
        Public Property ShowIndicator As Boolean = True
        Public Property ShowRoot As Boolean = True
    End Class

    Public Class TreeListAppearanceCollection
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        Public ReadOnly Property HideSelectionRow As New AppearanceObject
        Public ReadOnly Property EvenRow As New AppearanceObject
    End Class

    ' Selected nodes in the order they were selected; an index past the end gives Nothing.
    Public Class TreeListMultiSelection
        Friend ReadOnly List As New List(Of TreeListNode)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return If(index >= 0 AndAlso index < List.Count, List(index), Nothing)
            End Get
        End Property
    End Class

    Public Class TreeList
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _scroll As New VScrollBar
        Private _focused As TreeListNode
        Private _lock As Integer
        Private _top As Integer

        Public Event FocusedNodeChanged As FocusedNodeChangedEventHandler
        Public Event CustomNodeCellEdit As GetCustomNodeCellEditEventHandler

        Public ReadOnly Property Columns As New NotifyCollection(Of TreeListColumn)
        Public ReadOnly Property Nodes As TreeListNodes
        Public ReadOnly Property Selection As New TreeListMultiSelection
        Public ReadOnly Property RepositoryItems As New NotifyCollection(Of RepositoryItem)
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property OptionsLayout As New TreeListOptionsLayout
        Public ReadOnly Property OptionsSelection As New TreeListOptionsSelection
        Public ReadOnly Property OptionsView As New TreeListOptionsView
        ''' <summary>
        ''' FixedLineWidth, ShowButtonMode and TreeLineStyle are never read here, because this stub
        ''' draws no expand buttons and no tree lines.
        ''' </summary>
        Public Property FixedLineWidth As Integer = 2
        Public Property ShowButtonMode As ShowButtonModeEnum
        Public Property TreeLineStyle As LineStyle
        Public Property SelectImageList As ImageList
        Public Property StateImageList As ImageList

        Public Sub New()
            Nodes = New TreeListNodes(Me, Nothing)
            Columns.OnChange = AddressOf Changed
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            _scroll.Dock = DockStyle.Right
            _scroll.Visible = False
            AddHandler _scroll.ValueChanged, Sub(s, e)
                                                 _top = _scroll.Value
                                                 Invalidate()
                                             End Sub
            Controls.Add(_scroll)
        End Sub

        Public Property FocusedNode As TreeListNode
            Get
                Return _focused
            End Get
            Set(value As TreeListNode)
                Selection.List.Clear()
                If value IsNot Nothing Then Selection.List.Add(value)
                SetFocused(value)
                Changed()
            End Set
        End Property

        Public Function AppendNode(values As Object, parentNode As TreeListNode) As TreeListNode
            Dim owner As TreeListNodes = If(parentNode Is Nothing, Nodes, parentNode.Nodes)
            ' Only an Object() array fills the cells. Any other nodeData, such as a DataRow that
            ' DevExpress would read values from, is dropped by TryCast, and the node is created
            ' with no values.
            Dim node As New TreeListNode(Me, owner, parentNode, TryCast(values, Object()))
            owner.Add(node)
            Return node
        End Function

        Public Sub DeleteNode(node As TreeListNode)
            If node Is Nothing OrElse Not node.IsAttached() Then Return
            Dim wasFocused As Boolean = _focused IsNot Nothing AndAlso _focused.HasAncestor(node)
            Dim index As Integer = VisibleRows().IndexOf(node)
            node.Owner.Remove(node)
            If wasFocused Then
                Dim rows As List(Of TreeListNode) = VisibleRows()
                FocusedNode = If(rows.Count = 0, Nothing, rows(Math.Max(0, Math.Min(index, rows.Count - 1))))
            End If
        End Sub

        Public Sub BeginUnboundLoad()
            _lock += 1
        End Sub

        Public Sub EndUnboundLoad()
            _lock = Math.Max(0, _lock - 1)
            Changed()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUnboundLoad()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUnboundLoad()
        End Sub

        Public Sub MakeNodeVisible(node As TreeListNode)
            Dim index As Integer = VisibleRows().IndexOf(node)
            If index < 0 Then Return
            Dim capacity As Integer = Math.Max(1, (ClientSize.Height - HeaderHeight) \ RowHeight)
            If index < _top Then _top = index
            If index >= _top + capacity Then _top = index - capacity + 1
            Changed()
        End Sub

        Friend Sub Changed()
            If _lock > 0 OrElse IsDisposed Then Return
            Dim rows As Integer = VisibleRows().Count
            Dim capacity As Integer = Math.Max(1, (ClientSize.Height - HeaderHeight) \ RowHeight)
            _top = Math.Max(0, Math.Min(_top, rows - capacity))
            _scroll.Visible = rows > capacity
            If _scroll.Visible Then
                _scroll.Maximum = rows - 1
                _scroll.LargeChange = capacity
                _scroll.Value = _top
            End If
            Invalidate()
        End Sub

        ' Drops selected or focused nodes that are no longer in the tree.
        Friend Sub Prune()
            Selection.List.RemoveAll(Function(n) Not n.IsAttached())
            If _focused IsNot Nothing AndAlso Not _focused.IsAttached() Then SetFocused(Nothing)
            Changed()
        End Sub

        Private Sub SetFocused(node As TreeListNode)
            If node Is _focused Then Return
            Dim old As TreeListNode = _focused
            _focused = node
            RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(old, node))
        End Sub

        Friend Function VisibleRows() As List(Of TreeListNode)
            Dim rows As New List(Of TreeListNode)
            AddRows(Nodes, rows)
            Return rows
        End Function

        ''' <summary>
        ''' Every descendant is listed in depth-first order, whether or not its parent is expanded,
        ''' because nodes here have no expanded state. DevExpress lists the children only of
        ''' expanded nodes, so a collapsed branch that is hidden there is always shown here.
        ''' </summary>
        Private Sub AddRows(list As TreeListNodes, rows As List(Of TreeListNode))
            For Each n As TreeListNode In list
                rows.Add(n)
                AddRows(n.Nodes, rows)
            Next
        End Sub

        Private Function VisibleColumns() As List(Of TreeListColumn)
            Return Columns.Where(Function(c) c.Visible).OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)).ThenBy(Function(c) Columns.IndexOf(c)).ToList()
        End Function

        Private Function ColumnWidths(cols As List(Of TreeListColumn)) As Integer()
            Dim widths As Integer() = cols.Select(Function(c) Math.Max(c.MinWidth, c.Width)).ToArray()
            Dim avail As Integer = ClientSize.Width - If(_scroll.Visible, _scroll.Width, 0)
            Dim total As Integer = widths.Sum()
            If Not OptionsView.AutoWidth OrElse total <= 0 OrElse widths.Length = 0 Then Return widths
            For i As Integer = 0 To widths.Length - 1
                widths(i) = Math.Max(cols(i).MinWidth, CInt(widths(i) * avail / total))
            Next
            widths(widths.Length - 1) = Math.Max(cols(widths.Length - 1).MinWidth, avail - widths.Sum() + widths(widths.Length - 1))
            Return widths
        End Function

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return Font.Height + 8
            End Get
        End Property

        Private ReadOnly Property RowHeight As Integer
            Get
                Dim h As Integer = Font.Height + 5
                If SelectImageList IsNot Nothing Then h = Math.Max(h, SelectImageList.ImageSize.Height + 2)
                If StateImageList IsNot Nothing Then h = Math.Max(h, StateImageList.ImageSize.Height + 2)
                Return Math.Max(h, 18)
            End Get
        End Property

        Private Function RowAt(y As Integer) As TreeListNode
            If y < HeaderHeight Then Return Nothing
            Dim index As Integer = _top + (y - HeaderHeight) \ RowHeight
            Dim rows As List(Of TreeListNode) = VisibleRows()
            Return If(index < rows.Count, rows(index), Nothing)
        End Function

        Private Function CheckBoxBounds(node As TreeListNode, rowTop As Integer) As Rectangle
            Return New Rectangle(3 + node.Level * 16, rowTop + (RowHeight - 13) \ 2, 13, 13)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim cols As List(Of TreeListColumn) = VisibleColumns()
            Dim widths As Integer() = ColumnWidths(cols)
            Dim x As Integer = 0
            For i As Integer = 0 To cols.Count - 1
                Dim r As New Rectangle(x, 0, widths(i), HeaderHeight)
                g.FillRectangle(SystemBrushes.Control, r)
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                r.Inflate(-4, 0)
                Using f As StringFormat = New AppearanceObject().GetStringFormat()
                    g.DrawString(cols(i).Caption, Font, SystemBrushes.ControlText, r, f)
                End Using
                x += widths(i)
            Next
            Dim rows As List(Of TreeListNode) = VisibleRows()
            For index As Integer = _top To rows.Count - 1
                Dim y As Integer = HeaderHeight + (index - _top) * RowHeight
                If y > ClientSize.Height Then Exit For
                DrawRow(g, rows(index), index, y, cols, widths)
            Next
            ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawRow(g As Graphics, node As TreeListNode, index As Integer, y As Integer, cols As List(Of TreeListColumn), widths As Integer())
            Dim back As Color = BackColor, fore As Color = ForeColor
            If OptionsView.EnableAppearanceEvenRow AndAlso index Mod 2 = 1 AndAlso Appearance.EvenRow.Options.UseBackColor Then back = Appearance.EvenRow.BackColor
            If node.Selected OrElse node Is _focused Then
                Dim a As AppearanceObject = If(Not Focused, Appearance.HideSelectionRow, If(node Is _focused, Appearance.FocusedRow, Appearance.SelectedRow))
                If a.Options.UseBackColor Then
                    back = a.BackColor
                Else
                    back = SystemColors.Highlight
                    fore = SystemColors.HighlightText
                End If
                If a.Options.UseForeColor Then fore = a.ForeColor
            End If
            Dim rowWidth As Integer = widths.Sum()
            Using b As New SolidBrush(back)
                g.FillRectangle(b, 0, y, rowWidth, RowHeight)
            End Using
            If OptionsView.ShowHorzLines Then g.DrawLine(SystemPens.ControlLight, 0, y + RowHeight - 1, rowWidth, y + RowHeight - 1)
            Dim x As Integer = 0
            For c As Integer = 0 To cols.Count - 1
                Dim col As TreeListColumn = cols(c)
                Dim r As New Rectangle(x, y, widths(c), RowHeight)
                If c = 0 Then
                    Dim left As Integer = 3 + node.Level * 16
                    If OptionsView.ShowCheckBoxes Then
                        ControlPaint.DrawCheckBox(g, CheckBoxBounds(node, y), If(node.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                        left += 17
                    End If
                    left = DrawImage(g, StateImageList, node.StateImageIndex, left, y)
                    left = DrawImage(g, SelectImageList, If(node Is _focused, node.SelectImageIndex, node.ImageIndex), left, y)
                    r = New Rectangle(left, y, Math.Max(0, r.Right - left), RowHeight)
                End If
                Dim args As New GetCustomNodeCellEditEventArgs(col, node, col.ColumnEdit)
                RaiseEvent CustomNodeCellEdit(Me, args)
                Dim value As Object = node(Columns.IndexOf(col))
                g.SetClip(r)
                If TypeOf args.RepositoryItem Is RepositoryItemProgressBar Then
                    DirectCast(args.RepositoryItem, RepositoryItemProgressBar).DrawCell(g, Rectangle.Inflate(r, -2, -2), value, Font, fore)
                Else
                    Using f As StringFormat = col.AppearanceCell.GetStringFormat(), b As New SolidBrush(fore)
                        g.DrawString(If(value Is Nothing, "", value.ToString()), Font, b, Rectangle.Inflate(r, -3, 0), f)
                    End Using
                End If
                g.ResetClip()
                x += widths(c)
                If OptionsView.ShowVertLines Then g.DrawLine(SystemPens.ControlLight, x - 1, y, x - 1, y + RowHeight)
            Next
        End Sub

        Private Function DrawImage(g As Graphics, list As ImageList, index As Integer, left As Integer, y As Integer) As Integer
            If list Is Nothing Then Return left
            If index >= 0 AndAlso index < list.Images.Count Then g.DrawImage(list.Images(index), left, y + (RowHeight - list.ImageSize.Height) \ 2, list.ImageSize.Width, list.ImageSize.Height)
            Return left + list.ImageSize.Width + 2
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim node As TreeListNode = RowAt(e.Y)
            If node IsNot Nothing Then
                Dim rowTop As Integer = HeaderHeight + (VisibleRows().IndexOf(node) - _top) * RowHeight
                If e.Button = MouseButtons.Left AndAlso OptionsView.ShowCheckBoxes AndAlso CheckBoxBounds(node, rowTop).Contains(e.Location) Then
                    node.Checked = Not node.Checked
                ElseIf Not (e.Button = MouseButtons.Right AndAlso node.Selected) Then
                    SelectFromUser(node)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub SelectFromUser(node As TreeListNode)
            Dim multi As Boolean = OptionsSelection.MultiSelect
            If multi AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
                node.Selected = Not node.Selected
                SetFocused(node)
            ElseIf multi AndAlso (ModifierKeys And Keys.Shift) = Keys.Shift AndAlso _focused IsNot Nothing Then
                Dim rows As List(Of TreeListNode) = VisibleRows()
                Dim a As Integer = rows.IndexOf(_focused), b As Integer = rows.IndexOf(node)
                Selection.List.Clear()
                For i As Integer = Math.Min(a, b) To Math.Max(a, b)
                    Selection.List.Add(rows(i))
                Next
                SetFocused(node)
            Else
                FocusedNode = node
            End If
            Changed()
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim rows As List(Of TreeListNode) = VisibleRows()
            Dim index As Integer = rows.IndexOf(_focused)
            Dim page As Integer = Math.Max(1, (ClientSize.Height - HeaderHeight) \ RowHeight - 1)
            Select Case e.KeyCode
                Case Keys.Up : index -= 1
                Case Keys.Down : index += 1
                Case Keys.PageUp : index -= page
                Case Keys.PageDown : index += page
                Case Keys.Home : index = 0
                Case Keys.End : index = rows.Count - 1
                Case Else : index = -2
            End Select
            If index <> -2 AndAlso rows.Count > 0 Then
                FocusedNode = rows(Math.Max(0, Math.Min(index, rows.Count - 1)))
                MakeNodeVisible(_focused)
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            _top -= Math.Sign(e.Delta) * 3
            Changed()
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Changed()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class TreeListColumn
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Name As String = ""
        ''' <summary>
        ''' Visible and VisibleIndex are independent in this stub, and Visible starts False. A
        ''' column appears only once Visible is set. In DevExpress, setting VisibleIndex to -1 hides
        ''' the column and making it visible assigns it an index.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
        Public Property MinWidth As Integer = 20
        ''' <summary>
        ''' ImageIndex and ImageAlignment are stored only; column headers are drawn with their
        ''' caption alone, without the header image DevExpress would show.
        ''' </summary>
        Public Property ImageIndex As Integer = -1
        Public Property ImageAlignment As StringAlignment
        Public Property ColumnEdit As RepositoryItem
        Public ReadOnly Property AppearanceCell As New AppearanceObject
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNodes
        Inherits Collection(Of TreeListNode)

        Private ReadOnly _tree As TreeList

        Public ReadOnly Property ParentNode As TreeListNode

        Friend Sub New(tree As TreeList, parentNode As TreeListNode)
            _tree = tree
            Me.ParentNode = parentNode
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TreeListNode)
            MyBase.InsertItem(index, item)
            _tree.Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _tree.Prune()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _tree.Prune()
        End Sub
    End Class

    Public Class TreeListNode
        Private _values As Object()
        Private _checked As Boolean

        Public ReadOnly Property TreeList As TreeList
        Public ReadOnly Property ParentNode As TreeListNode
        Public ReadOnly Property Nodes As TreeListNodes
        Friend ReadOnly Owner As TreeListNodes
        Public Property Tag As Object
        Public Property ImageIndex As Integer = -1
        Public Property SelectImageIndex As Integer = -1
        Public Property StateImageIndex As Integer = -1

        Friend Sub New(tree As TreeList, owner As TreeListNodes, parentNode As TreeListNode, values As Object())
            TreeList = tree
            Me.Owner = owner
            Me.ParentNode = parentNode
            Nodes = New TreeListNodes(tree, Me)
            _values = If(values, New Object() {})
        End Sub

        ' The cell value of a column given by index, field name or TreeListColumn.
        Default Public Property Item(column As Object) As Object
            Get
                Dim i As Integer = ColumnIndex(column)
                Return If(i >= 0 AndAlso i < _values.Length, _values(i), Nothing)
            End Get
            Set(value As Object)
                Dim i As Integer = ColumnIndex(column)
                If i < 0 Then Return
                If i >= _values.Length Then Array.Resize(_values, i + 1)
                _values(i) = value
                TreeList.Changed()
            End Set
        End Property

        Private Function ColumnIndex(column As Object) As Integer
            If TypeOf column Is TreeListColumn Then Return TreeList.Columns.IndexOf(DirectCast(column, TreeListColumn))
            If TypeOf column Is String Then
                Dim name As String = DirectCast(column, String)
                Dim col As TreeListColumn = TreeList.Columns.FirstOrDefault(Function(c) c.FieldName = name)
                Return If(col Is Nothing, -1, TreeList.Columns.IndexOf(col))
            End If
            Return CInt(column)
        End Function

        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                TreeList.Changed()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return TreeList.Selection.List.Contains(Me)
            End Get
            Set(value As Boolean)
                Dim list As List(Of TreeListNode) = TreeList.Selection.List
                If value AndAlso Not list.Contains(Me) Then
                    If Not TreeList.OptionsSelection.MultiSelect Then list.Clear()
                    list.Add(Me)
                ElseIf Not value Then
                    list.Remove(Me)
                End If
                TreeList.Changed()
            End Set
        End Property

        Friend Function IsAttached() As Boolean
            Dim n As TreeListNode = Me
            While n IsNot Nothing
                If Not n.Owner.Contains(n) Then Return False
                n = n.ParentNode
            End While
            Return True
        End Function

        Friend Function HasAncestor(node As TreeListNode) As Boolean
            Dim n As TreeListNode = Me
            While n IsNot Nothing
                If n Is node Then Return True
                n = n.ParentNode
            End While
            Return False
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Menu

    ' A popup menu whose Show(location) takes a point in the tree's client coordinates.
    Public Class TreeListMenu
        Inherits DXPopupMenu

        Public Sub New(treeList As TreeList)
            Owner = treeList
        End Sub
    End Class

End Namespace
