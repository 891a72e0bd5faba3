' Stand-in for CheckBoxComboBox: a ComboBox whose drop-down shows a check box per item and whose text lists the checked ones.
Namespace PresentationControls

    Public Class CheckBoxComboBox
        Inherits ComboBox

        Private ReadOnly _checkBoxItems As New CheckBoxComboBoxItemList
        Private ReadOnly _panel As New Panel With {.AutoScroll = True, .BackColor = SystemColors.Window}
        Private ReadOnly _host As New ToolStripControlHost(_panel) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty, .ControlAlign = ContentAlignment.TopLeft}
        Private ReadOnly _dropDown As New ToolStripDropDown With {.Padding = Padding.Empty}

        Public Sub New()
            ' The native list is kept one pixel high and closed at once; the check boxes show instead.
            DropDownHeight = 1
            _dropDown.Items.Add(_host)
        End Sub

        ''' <summary>
        ''' One check box per entry of Items, in the same order; it is brought in line with Items on every read.
        ''' </summary>
        Public ReadOnly Property CheckBoxItems As CheckBoxComboBoxItemList
            Get
                Dim old As New List(Of CheckBoxComboBoxItem)(_checkBoxItems)
                _checkBoxItems.Clear()
                For Each entry As Object In Items
                    Dim text As String = GetItemText(entry)
                    Dim item As CheckBoxComboBoxItem = old.Find(Function(c) c.Text = text)
                    If item Is Nothing Then
                        item = New CheckBoxComboBoxItem(Me, text)
                    Else
                        old.Remove(item)
                    End If
                    _checkBoxItems.Add(item)
                Next
                Return _checkBoxItems
            End Get
        End Property

        ''' <summary>
        ''' The texts of the checked items, joined by ", ".
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return String.Join(", ", CheckBoxItems.Where(Function(c) c.Checked).Select(Function(c) c.Text))
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        Friend Sub UpdateText()
            MyBase.Text = Text
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            MyBase.OnDropDown(e)
            BeginInvoke(New MethodInvoker(AddressOf ShowCheckBoxes))
        End Sub

        Private Sub ShowCheckBoxes()
            DroppedDown = False
            Dim list As CheckBoxComboBoxItemList = CheckBoxItems
            Dim rowHeight As Integer = Math.Max(ItemHeight, Font.Height) + 6
            Dim rowWidth As Integer = Math.Max(Width - SystemInformation.VerticalScrollBarWidth - 4, list.Select(Function(c) TextRenderer.MeasureText(c.Text, _dropDown.Font).Width + rowHeight).DefaultIfEmpty().Max())
            _panel.Controls.Clear()
            For i As Integer = 0 To list.Count - 1
                list(i).SetBounds(2, i * rowHeight, rowWidth, rowHeight)
                _panel.Controls.Add(list(i))
            Next
            _host.Size = New Size(rowWidth + SystemInformation.VerticalScrollBarWidth + 4, Math.Max(1, Math.Min(list.Count, MaxDropDownItems)) * rowHeight + 6)
            _dropDown.Show(Me, 0, Height)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                _dropDown.Dispose()
                _checkBoxItems.ForEach(Sub(c) c.Dispose())
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

    Public Class CheckBoxComboBoxItem
        Inherits CheckBox

        Private ReadOnly _owner As CheckBoxComboBox

        Public Sub New(ByVal owner As CheckBoxComboBox, ByVal text As String)
            _owner = owner
            Me.Text = text
        End Sub

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            MyBase.OnCheckedChanged(e)
            _owner.UpdateText()
        End Sub

    End Class

    Public Class CheckBoxComboBoxItemList
        Inherits List(Of CheckBoxComboBoxItem)

        ''' <summary>
        ''' The first check box whose text is the given one, or Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal text As String) As CheckBoxComboBoxItem
            Get
                Return Find(Function(c) c.Text = text)
            End Get
        End Property

    End Class

End Namespace
