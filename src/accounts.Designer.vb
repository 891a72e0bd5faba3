<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class accounts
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(accounts))
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl
        Me.StatusVideoCount = New DevExpress.XtraBars.BarStaticItem
        Me.RibbonButtonItem = New DevExpress.XtraBars.BarButtonItem
        Me.StatusPageItem = New DevExpress.XtraBars.BarStaticItem
        Me.PageButtonItem = New DevExpress.XtraBars.BarButtonItem
        Me.TitleLabel = New DevExpress.XtraEditors.LabelControl
        Me.SubtitleLabel = New DevExpress.XtraEditors.LabelControl
        Me.LoginLabel = New DevExpress.XtraEditors.LabelControl
        Me.PasswordLabel = New DevExpress.XtraEditors.LabelControl
        Me.UserNameEdit = New DevExpress.XtraEditors.TextEdit
        Me.PasswordEdit = New DevExpress.XtraEditors.TextEdit
        Me.SaveButton = New DevExpress.XtraEditors.SimpleButton
        Me.CancelButton = New DevExpress.XtraEditors.SimpleButton
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ApplicationCaption = "Account Manager"
        Me.RibbonControl1.AutoSizeItems = True
        Me.RibbonControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RibbonControl1.ColorScheme = DevExpress.XtraBars.Ribbon.RibbonControlColorScheme.Yellow
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.ExpandCollapseItem.Name = ""
        Me.RibbonControl1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.StatusVideoCount, Me.RibbonButtonItem, Me.StatusPageItem, Me.PageButtonItem})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 26
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.RibbonControl1.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowCategoryInCaption = False
        Me.RibbonControl1.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Hide
        Me.RibbonControl1.ShowToolbarCustomizeItem = False
        Me.RibbonControl1.Size = New System.Drawing.Size(396, 49)
        Me.RibbonControl1.Toolbar.ShowCustomizeItem = False
        Me.RibbonControl1.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Above
        '
        'StatusVideoCount
        '
        Me.StatusVideoCount.Caption = "BarStaticItem1"
        Me.StatusVideoCount.Id = 21
        Me.StatusVideoCount.Name = "statusBarNbVideo"
        Me.StatusVideoCount.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'RibbonButtonItem
        '
        Me.RibbonButtonItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonButtonItem.Caption = "BarButtonItem3"
        Me.RibbonButtonItem.Id = 22
        Me.RibbonButtonItem.Name = "BarButtonItem3"
        '
        'StatusPageItem
        '
        Me.StatusPageItem.Caption = "BarStaticItem1"
        Me.StatusPageItem.Id = 23
        Me.StatusPageItem.Name = "statusBarPage"
        Me.StatusPageItem.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'PageButtonItem
        '
        Me.PageButtonItem.Caption = "BarButtonItem10"
        Me.PageButtonItem.Glyph = ImageResources.GetBitmap25()
        Me.PageButtonItem.Id = 25
        Me.PageButtonItem.Name = "BarButtonItem10"
        '
        'TitleLabel
        '
        Me.TitleLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Location = New System.Drawing.Point(12, 55)
        Me.TitleLabel.Name = "LabelControl1"
        Me.TitleLabel.Size = New System.Drawing.Size(209, 19)
        Me.TitleLabel.TabIndex = 4
        Me.TitleLabel.Text = "Username and Password "
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SubtitleLabel.Location = New System.Drawing.Point(12, 74)
        Me.SubtitleLabel.Name = "LabelControl2"
        Me.SubtitleLabel.Size = New System.Drawing.Size(314, 13)
        Me.SubtitleLabel.TabIndex = 5
        Me.SubtitleLabel.Text = "Make sure the username and password are correct !"
        '
        'LoginLabel
        '
        Me.LoginLabel.Location = New System.Drawing.Point(12, 116)
        Me.LoginLabel.Name = "LabelControl3"
        Me.LoginLabel.Size = New System.Drawing.Size(29, 13)
        Me.LoginLabel.TabIndex = 6
        Me.LoginLabel.Text = "Login:"
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 139)
        Me.PasswordLabel.Name = "LabelControl4"
        Me.PasswordLabel.Size = New System.Drawing.Size(50, 13)
        Me.PasswordLabel.TabIndex = 7
        Me.PasswordLabel.Text = "Password:"
        '
        'UserNameEdit
        '
        Me.UserNameEdit.Location = New System.Drawing.Point(94, 113)
        Me.UserNameEdit.MenuManager = Me.RibbonControl1
        Me.UserNameEdit.Name = "TextEdit1"
        Me.UserNameEdit.Size = New System.Drawing.Size(290, 20)
        Me.UserNameEdit.TabIndex = 8
        '
        'PasswordEdit
        '
        Me.PasswordEdit.Location = New System.Drawing.Point(94, 136)
        Me.PasswordEdit.MenuManager = Me.RibbonControl1
        Me.PasswordEdit.Name = "TextEdit2"
        Me.PasswordEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordEdit.Size = New System.Drawing.Size(290, 20)
        Me.PasswordEdit.TabIndex = 9
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(298, 182)
        Me.SaveButton.Name = "SimpleButton1"
        Me.SaveButton.Size = New System.Drawing.Size(86, 31)
        Me.SaveButton.TabIndex = 10
        Me.SaveButton.Text = "OK"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(206, 182)
        Me.CancelButton.Name = "SimpleButton2"
        Me.CancelButton.Size = New System.Drawing.Size(86, 31)
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Text = "Cancel"
        '
        'accounts
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[False]
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 225)
        Me.ControlBox = False
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.PasswordEdit)
        Me.Controls.Add(Me.UserNameEdit)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.LoginLabel)
        Me.Controls.Add(Me.SubtitleLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "accounts"
        Me.Ribbon = Me.RibbonControl1
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Account Manager"
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents StatusVideoCount As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents RibbonButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StatusPageItem As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents PageButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TitleLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SubtitleLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LoginLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PasswordLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserNameEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SaveButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelButton As DevExpress.XtraEditors.SimpleButton
End Class
