<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FFmpegLog
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FFmpegLog))
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.StatusVideoCount = New DevExpress.XtraBars.BarStaticItem()
        Me.CleanLogItem = New DevExpress.XtraBars.BarButtonItem()
        Me.StatusPageItem = New DevExpress.XtraBars.BarStaticItem()
        Me.HelpItem = New DevExpress.XtraBars.BarButtonItem()
        Me.LogTextBox = New System.Windows.Forms.TextBox()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ApplicationCaption = "FFmpeg - YouTube downloader"
        Me.RibbonControl1.AutoSizeItems = True
        Me.RibbonControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RibbonControl1.ColorScheme = DevExpress.XtraBars.Ribbon.RibbonControlColorScheme.Blue
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.ExpandCollapseItem.Name = ""
        Me.RibbonControl1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.StatusVideoCount, Me.CleanLogItem, Me.StatusPageItem, Me.HelpItem})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 26
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.RibbonControl1.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowCategoryInCaption = False
        Me.RibbonControl1.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Hide
        Me.RibbonControl1.ShowToolbarCustomizeItem = False
        Me.RibbonControl1.Size = New System.Drawing.Size(556, 49)
        Me.RibbonControl1.Toolbar.ShowCustomizeItem = False
        Me.RibbonControl1.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Above
        '
        'StatusVideoCount
        '
        Me.StatusVideoCount.Caption = "BarStaticItem"
        Me.StatusVideoCount.Id = 21
        Me.StatusVideoCount.Name = "statusBarNbVideo"
        Me.StatusVideoCount.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'CleanLogItem
        '
        Me.CleanLogItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.CleanLogItem.Caption = "Clean Log"
        Me.CleanLogItem.Id = 22
        Me.CleanLogItem.Name = "BarButtonItem3"
        '
        'StatusPageItem
        '
        Me.StatusPageItem.Caption = "BarStaticItem"
        Me.StatusPageItem.Id = 23
        Me.StatusPageItem.Name = "statusBarPage"
        Me.StatusPageItem.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'HelpItem
        '
        Me.HelpItem.Caption = "Help"
        Me.HelpItem.Glyph = ImageResources.GetBitmap25()
        Me.HelpItem.Id = 25
        Me.HelpItem.Name = "BarButtonItem10"
        '
        'LogTextBox
        '
        Me.LogTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogTextBox.Location = New System.Drawing.Point(0, 49)
        Me.LogTextBox.Multiline = True
        Me.LogTextBox.Name = "TextBox1"
        Me.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogTextBox.Size = New System.Drawing.Size(556, 222)
        Me.LogTextBox.TabIndex = 1
        Me.LogTextBox.TabStop = False
        '
        'FFmpegLog
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[False]
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(556, 271)
        Me.Controls.Add(Me.LogTextBox)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FFmpegLog"
        Me.Ribbon = Me.RibbonControl1
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FFmpeg - YouTube downloader"
        Me.TopMost = True
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents StatusVideoCount As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents CleanLogItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StatusPageItem As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents HelpItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LogTextBox As System.Windows.Forms.TextBox
End Class
