<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowserPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PageLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AddressBarLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtNavigate As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents GoButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BackButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ForwardButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RefreshButton As DevExpress.XtraEditors.SimpleButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.AddressBarLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.BackButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ForwardButton = New DevExpress.XtraEditors.SimpleButton()
        Me.RefreshButton = New DevExpress.XtraEditors.SimpleButton()
        Me.txtNavigate = New System.Windows.Forms.TextBox()
        Me.GoButton = New DevExpress.XtraEditors.SimpleButton()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'AddressBarLayout: back, forward, refresh, the address and go
        '
        Me.AddressBarLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddressBarLayout.ColumnCount = 5
        Me.AddressBarLayout.RowCount = 1
        For Each button As DevExpress.XtraEditors.SimpleButton In New DevExpress.XtraEditors.SimpleButton() {Me.BackButton, Me.ForwardButton, Me.RefreshButton, Me.GoButton}
            button.Dock = System.Windows.Forms.DockStyle.Fill
        Next
        Me.BackButton.Text = "<"
        Me.ForwardButton.Text = ">"
        Me.RefreshButton.Text = "Refresh"
        Me.GoButton.Text = "Go"
        Me.txtNavigate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddressBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.AddressBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.AddressBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.AddressBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AddressBarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.AddressBarLayout.Controls.Add(Me.BackButton, 0, 0)
        Me.AddressBarLayout.Controls.Add(Me.ForwardButton, 1, 0)
        Me.AddressBarLayout.Controls.Add(Me.RefreshButton, 2, 0)
        Me.AddressBarLayout.Controls.Add(Me.txtNavigate, 3, 0)
        Me.AddressBarLayout.Controls.Add(Me.GoButton, 4, 0)
        '
        'PageLayout: the address bar over the page
        '
        Me.WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageLayout.ColumnCount = 1
        Me.PageLayout.RowCount = 2
        Me.PageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.PageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PageLayout.Controls.Add(Me.AddressBarLayout, 0, 0)
        Me.PageLayout.Controls.Add(Me.WebBrowser, 0, 1)
        '
        'BrowserPanel
        '
        Me.Controls.Add(Me.PageLayout)
        Me.Name = "BrowserPanel"
        Me.Size = New System.Drawing.Size(800, 500)
        Me.ResumeLayout(False)
    End Sub

End Class
