' Stand-in for DevExpress.Utils.Menu: menu items shown through a WinForms ContextMenuStrip.
Imports System.Collections.ObjectModel

Namespace DevExpress.Utils.Menu

    Public Class DXMenuItem
        Public Event Click As EventHandler

        Public Property Caption As String = ""
        Public Property Tag As Object
        Public Property Image As Image
        Public Property BeginGroup As Boolean
        Public Property Enabled As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(caption As String)
            Me.Caption = caption
        End Sub

        Public Sub New(caption As String, click As EventHandler)
            Me.Caption = caption
            If click IsNot Nothing Then AddHandler Me.Click, click
        End Sub

        Protected Friend Overridable Sub OnClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Friend Overridable Function CreateMenuItem() As ToolStripMenuItem
            Dim m As New ToolStripMenuItem(Caption, Image, Sub(s, e) OnClick())
            m.Enabled = Enabled
            Return m
        End Function
    End Class

    ' Clicking toggles Checked before the Click handlers run.
    Public Class DXMenuCheckItem
        Inherits DXMenuItem

        Public Property Checked As Boolean

        Public Sub New()
        End Sub

        Public Sub New(caption As String, checked As Boolean, image As Image, click As EventHandler)
            MyBase.New(caption, click)
            Me.Checked = checked
            Me.Image = image
        End Sub

        Protected Friend Overrides Sub OnClick()
            Checked = Not Checked
            MyBase.OnClick()
        End Sub

        Friend Overrides Function CreateMenuItem() As ToolStripMenuItem
            Dim m As ToolStripMenuItem = MyBase.CreateMenuItem()
            m.Checked = Checked
            Return m
        End Function
    End Class

    Public Class DXMenuItemCollection
        Inherits Collection(Of DXMenuItem)

        Public Shadows Function Add(item As DXMenuItem) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function
    End Class

    Public Class DXPopupMenu
        Private _strip As ContextMenuStrip

        Public ReadOnly Property Items As New DXMenuItemCollection
        ' The control that Show(location) positions against; Nothing means screen coordinates.
        Public Property Owner As Control

        Public Sub Show(location As Point)
            Show(Owner, location)
        End Sub

        Public Sub Show(control As Control, location As Point)
            If _strip Is Nothing Then _strip = New ContextMenuStrip()
            _strip.Items.Clear()
            For Each item As DXMenuItem In Items
                If item.BeginGroup AndAlso _strip.Items.Count > 0 Then _strip.Items.Add(New ToolStripSeparator())
                _strip.Items.Add(item.CreateMenuItem())
            Next
            If control Is Nothing Then
                _strip.Show(location)
            Else
                _strip.Show(control, location)
            End If
        End Sub
    End Class

End Namespace
