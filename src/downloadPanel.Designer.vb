Partial Class downloadPanel
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(downloadPanel))
        Me.MainPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.BottomLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PreviewPicture = New System.Windows.Forms.PictureBox()
        Me.FormatAndFolderLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.FormatLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.FormatLabel = New System.Windows.Forms.Label()
        Me.QualityCombo = New System.Windows.Forms.ComboBox()
        Me.FormatOptionsButton = New DevExpress.XtraEditors.SimpleButton()
        Me.SettingsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.FolderLabel = New System.Windows.Forms.Label()
        Me.LocationTextBox = New System.Windows.Forms.TextBox()
        Me.KeepPreviewCheck = New System.Windows.Forms.CheckBox()
        Me.SelectFolderButton = New DevExpress.XtraEditors.SimpleButton()
        Me.OpenFolderButton = New DevExpress.XtraEditors.SimpleButton()
        Me.DownloadTree = New DevExpress.XtraTreeList.TreeList()
        Me.NameColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.InfoColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ProgressColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.StatusColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ProgressEditor = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.IdleEditor = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.EtaEditor = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.IconList = New System.Windows.Forms.ImageList(Me._components)
        Me.AddressLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.InputTextBox = New System.Windows.Forms.TextBox()
        Me.AddressLabel = New System.Windows.Forms.Label()
        Me.StartButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ItemContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.RenameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyUrlMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.HeadersMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThirdSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ClipboardTimer = New System.Windows.Forms.Timer(Me._components)
        Me.HintToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.QueueTimer = New System.Windows.Forms.Timer(Me._components)
        Me.ServiceIconList = New System.Windows.Forms.ImageList(Me._components)
        Me.ResolveTimer = New System.Windows.Forms.Timer(Me._components)
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.UrlLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.AutoStartCheck = New System.Windows.Forms.CheckBox()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.PreviewLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.SubscribeCheck = New System.Windows.Forms.CheckBox()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.MainPanel.SuspendLayout()
        Me.BottomLayout.SuspendLayout()
        Me.PictureLayout.SuspendLayout()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FormatAndFolderLayout.SuspendLayout()
        Me.FormatLayout.SuspendLayout()
        Me.SettingsLayout.SuspendLayout()
        CType(Me.DownloadTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdleEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EtaEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AddressLayout.SuspendLayout()
        Me.ItemContextMenu.SuspendLayout()
        Me.UrlLayout.SuspendLayout()
        Me.PreviewLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.ColumnCount = 1
        Me.MainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainPanel.Controls.Add(Me.BottomLayout, 0, 2)
        Me.MainPanel.Controls.Add(Me.DownloadTree, 0, 1)
        Me.MainPanel.Controls.Add(Me.AddressLayout, 0, 0)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MainPanel.Name = "TableLayoutPanel8"
        Me.MainPanel.RowCount = 3
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 223.0!))
        Me.MainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainPanel.Size = New System.Drawing.Size(622, 463)
        Me.MainPanel.TabIndex = 24
        '
        'BottomLayout
        '
        Me.BottomLayout.ColumnCount = 2
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.BottomLayout.Controls.Add(Me.PictureLayout, 0, 0)
        Me.BottomLayout.Controls.Add(Me.FormatAndFolderLayout, 1, 0)
        Me.BottomLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BottomLayout.Location = New System.Drawing.Point(0, 353)
        Me.BottomLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.BottomLayout.Name = "TableLayoutPanel7"
        Me.BottomLayout.RowCount = 1
        Me.BottomLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.BottomLayout.Size = New System.Drawing.Size(622, 110)
        Me.BottomLayout.TabIndex = 33
        '
        'PictureLayout
        '
        Me.PictureLayout.ColumnCount = 1
        Me.PictureLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PictureLayout.Controls.Add(Me.PreviewPicture, 0, 0)
        Me.PictureLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureLayout.Location = New System.Drawing.Point(0, 0)
        Me.PictureLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureLayout.Name = "TableLayoutPanel9"
        Me.PictureLayout.RowCount = 1
        Me.PictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.PictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.PictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.PictureLayout.Size = New System.Drawing.Size(168, 110)
        Me.PictureLayout.TabIndex = 34
        '
        'PreviewPicture
        '
        Me.PreviewPicture.BackColor = System.Drawing.Color.Black
        Me.PreviewPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewPicture.Location = New System.Drawing.Point(0, 3)
        Me.PreviewPicture.Margin = New System.Windows.Forms.Padding(0, 3, 0, 6)
        Me.PreviewPicture.Name = StringTable.wl(2053693462)
        Me.PreviewPicture.Size = New System.Drawing.Size(168, 104)
        Me.PreviewPicture.TabIndex = 0
        Me.PreviewPicture.TabStop = False
        '
        'FormatAndFolderLayout
        '
        Me.FormatAndFolderLayout.ColumnCount = 1
        Me.FormatAndFolderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FormatAndFolderLayout.Controls.Add(Me.FormatLayout, 0, 0)
        Me.FormatAndFolderLayout.Controls.Add(Me.SettingsLayout, 0, 1)
        Me.FormatAndFolderLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormatAndFolderLayout.Location = New System.Drawing.Point(168, 0)
        Me.FormatAndFolderLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.FormatAndFolderLayout.Name = "TableLayoutPanel3"
        Me.FormatAndFolderLayout.RowCount = 2
        Me.FormatAndFolderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 54.54546!))
        Me.FormatAndFolderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.45454!))
        Me.FormatAndFolderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.FormatAndFolderLayout.Size = New System.Drawing.Size(454, 110)
        Me.FormatAndFolderLayout.TabIndex = 0
        '
        'FormatLayout
        '
        Me.FormatLayout.ColumnCount = 3
        Me.FormatLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.FormatLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FormatLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.FormatLayout.Controls.Add(Me.FormatLabel, 0, 0)
        Me.FormatLayout.Controls.Add(Me.QualityCombo, 1, 0)
        Me.FormatLayout.Controls.Add(Me.FormatOptionsButton, 2, 0)
        Me.FormatLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormatLayout.Location = New System.Drawing.Point(0, 10)
        Me.FormatLayout.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.FormatLayout.Name = "TableLayoutPanel5"
        Me.FormatLayout.RowCount = 1
        Me.FormatLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FormatLayout.Size = New System.Drawing.Size(454, 50)
        Me.FormatLayout.TabIndex = 25
        '
        'FormatLabel
        '
        Me.FormatLabel.AutoSize = True
        Me.FormatLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormatLabel.Location = New System.Drawing.Point(10, 3)
        Me.FormatLabel.Margin = New System.Windows.Forms.Padding(10, 3, 3, 0)
        Me.FormatLabel.Name = "Label2"
        Me.FormatLabel.Size = New System.Drawing.Size(96, 47)
        Me.FormatLabel.TabIndex = 6
        Me.FormatLabel.Text = "Quality"
        '
        'QualityCombo
        '
        Me.QualityCombo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QualityCombo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QualityCombo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.QualityCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.QualityCombo.IntegralHeight = False
        Me.QualityCombo.Location = New System.Drawing.Point(109, 3)
        Me.QualityCombo.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.QualityCombo.MaxDropDownItems = 100
        Me.QualityCombo.Name = StringTable.wl(2053697324)
        Me.QualityCombo.Size = New System.Drawing.Size(232, 44)
        Me.QualityCombo.TabIndex = 5
        '
        'FormatOptionsButton
        '
        Me.FormatOptionsButton.Appearance.Options.UseTextOptions = True
        Me.FormatOptionsButton.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.FormatOptionsButton.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.FormatOptionsButton.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.FormatOptionsButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormatOptionsButton.Image = CType(resources.GetObject(StringTable.wl(2053697330)), System.Drawing.Image)
        Me.FormatOptionsButton.Location = New System.Drawing.Point(347, 3)
        Me.FormatOptionsButton.Name = StringTable.wl(2053697018)
        Me.FormatOptionsButton.Size = New System.Drawing.Size(104, 44)
        Me.FormatOptionsButton.TabIndex = 7
        Me.FormatOptionsButton.Text = StringTable.wl(2053697286)
        '
        'SettingsLayout
        '
        Me.SettingsLayout.ColumnCount = 4
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 81.0!))
        Me.SettingsLayout.Controls.Add(Me.FolderLabel, 0, 0)
        Me.SettingsLayout.Controls.Add(Me.LocationTextBox, 1, 0)
        Me.SettingsLayout.Controls.Add(Me.KeepPreviewCheck, 1, 1)
        Me.SettingsLayout.Controls.Add(Me.SelectFolderButton, 2, 0)
        Me.SettingsLayout.Controls.Add(Me.OpenFolderButton, 3, 0)
        Me.SettingsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsLayout.Location = New System.Drawing.Point(0, 62)
        Me.SettingsLayout.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.SettingsLayout.Name = "TableLayoutPanel4"
        Me.SettingsLayout.RowCount = 2
        Me.SettingsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SettingsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.SettingsLayout.Size = New System.Drawing.Size(454, 48)
        Me.SettingsLayout.TabIndex = 24
        '
        'FolderLabel
        '
        Me.FolderLabel.AutoSize = True
        Me.FolderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FolderLabel.Location = New System.Drawing.Point(10, 7)
        Me.FolderLabel.Margin = New System.Windows.Forms.Padding(10, 7, 3, 0)
        Me.FolderLabel.Name = "Label10"
        Me.FolderLabel.Size = New System.Drawing.Size(96, 20)
        Me.FolderLabel.TabIndex = 8
        Me.FolderLabel.Text = "Save to"
        '
        'LocationTextBox
        '
        Me.LocationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LocationTextBox.Location = New System.Drawing.Point(109, 3)
        Me.LocationTextBox.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.LocationTextBox.Name = "txtLocation"
        Me.LocationTextBox.ReadOnly = True
        Me.LocationTextBox.Size = New System.Drawing.Size(235, 20)
        Me.LocationTextBox.TabIndex = 9
        '
        'KeepPreviewCheck
        '
        Me.KeepPreviewCheck.AutoSize = True
        Me.KeepPreviewCheck.Checked = True
        Me.KeepPreviewCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.KeepPreviewCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KeepPreviewCheck.Location = New System.Drawing.Point(112, 30)
        Me.KeepPreviewCheck.Name = "chbxOpenFolderAfterComplete"
        Me.KeepPreviewCheck.Size = New System.Drawing.Size(229, 15)
        Me.KeepPreviewCheck.TabIndex = 19
        Me.KeepPreviewCheck.Text = "Open folder after download complete"
        Me.KeepPreviewCheck.UseVisualStyleBackColor = True
        '
        'SelectFolderButton
        '
        Me.SelectFolderButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectFolderButton.Location = New System.Drawing.Point(347, 3)
        Me.SelectFolderButton.Name = "selectFolderButton"
        Me.SelectFolderButton.Size = New System.Drawing.Size(23, 21)
        Me.SelectFolderButton.TabIndex = 20
        Me.SelectFolderButton.Text = "..."
        '
        'OpenFolderButton
        '
        Me.OpenFolderButton.Image = CType(resources.GetObject(StringTable.wl(2053697428)), System.Drawing.Image)
        Me.OpenFolderButton.Location = New System.Drawing.Point(376, 3)
        Me.OpenFolderButton.Name = "Button1"
        Me.OpenFolderButton.Size = New System.Drawing.Size(25, 21)
        Me.OpenFolderButton.TabIndex = 21
        '
        'DownloadTree
        '
        Me.DownloadTree.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.DownloadTree.Appearance.FocusedRow.Options.UseBackColor = True
        Me.DownloadTree.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.DownloadTree.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.DownloadTree.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.DownloadTree.Appearance.SelectedRow.Options.UseBackColor = True
        Me.DownloadTree.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.NameColumn, Me.InfoColumn, Me.ProgressColumn, Me.StatusColumn})
        Me.DownloadTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DownloadTree.FixedLineWidth = 1
        Me.DownloadTree.Location = New System.Drawing.Point(0, 30)
        Me.DownloadTree.Margin = New System.Windows.Forms.Padding(0)
        Me.DownloadTree.Name = StringTable.wl(2053697482)
        Me.DownloadTree.OptionsBehavior.AllowIncrementalSearch = True
        Me.DownloadTree.OptionsBehavior.AutoNodeHeight = False
        Me.DownloadTree.OptionsBehavior.CloseEditorOnLostFocus = False
        Me.DownloadTree.OptionsBehavior.Editable = False
        Me.DownloadTree.OptionsBehavior.SmartMouseHover = False
        Me.DownloadTree.OptionsLayout.AddNewColumns = False
        Me.DownloadTree.OptionsLayout.StoreAppearance = True
        Me.DownloadTree.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.DownloadTree.OptionsSelection.MultiSelect = True
        Me.DownloadTree.OptionsSelection.UseIndicatorForSelection = True
        Me.DownloadTree.OptionsView.EnableAppearanceEvenRow = True
        Me.DownloadTree.OptionsView.ShowFocusedFrame = False
        Me.DownloadTree.OptionsView.ShowHorzLines = False
        Me.DownloadTree.OptionsView.ShowIndentAsRowStyle = True
        Me.DownloadTree.OptionsView.ShowIndicator = False
        Me.DownloadTree.OptionsView.ShowRoot = False
        Me.DownloadTree.OptionsView.ShowVertLines = False
        Me.DownloadTree.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.DownloadTree.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.ProgressEditor, Me.IdleEditor, Me.EtaEditor})
        Me.DownloadTree.SelectImageList = Me.IconList
        Me.DownloadTree.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowAlways
        Me.DownloadTree.Size = New System.Drawing.Size(622, 323)
        Me.DownloadTree.TabIndex = 31
        Me.DownloadTree.TreeLineStyle = DevExpress.XtraTreeList.LineStyle.Percent50
        '
        'NameColumn
        '
        Me.NameColumn.Caption = StringTable.wl(2053697503)
        Me.NameColumn.FieldName = StringTable.wl(2053697503)
        Me.NameColumn.ImageAlignment = System.Drawing.StringAlignment.Far
        Me.NameColumn.ImageIndex = 0
        Me.NameColumn.MinWidth = 65
        Me.NameColumn.Name = StringTable.wl(2053697064)
        Me.NameColumn.Visible = True
        Me.NameColumn.VisibleIndex = 0
        Me.NameColumn.Width = 295
        '
        'InfoColumn
        '
        Me.InfoColumn.Caption = StringTable.wl(2053697081)
        Me.InfoColumn.FieldName = StringTable.wl(2053697081)
        Me.InfoColumn.Name = StringTable.wl(2053697081)
        Me.InfoColumn.Visible = True
        Me.InfoColumn.VisibleIndex = 1
        Me.InfoColumn.Width = 139
        '
        'ProgressColumn
        '
        Me.ProgressColumn.AppearanceCell.Options.UseTextOptions = True
        Me.ProgressColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ProgressColumn.Caption = StringTable.wl(2053697076)
        Me.ProgressColumn.FieldName = StringTable.wl(2053697076)
        Me.ProgressColumn.ImageAlignment = System.Drawing.StringAlignment.Center
        Me.ProgressColumn.Name = StringTable.wl(2053697076)
        Me.ProgressColumn.Visible = True
        Me.ProgressColumn.VisibleIndex = 2
        Me.ProgressColumn.Width = 100
        '
        'StatusColumn
        '
        Me.StatusColumn.Caption = StringTable.wl(2053697029)
        Me.StatusColumn.FieldName = StringTable.wl(2053697029)
        Me.StatusColumn.Name = StringTable.wl(2053697029)
        Me.StatusColumn.Visible = True
        Me.StatusColumn.VisibleIndex = 3
        Me.StatusColumn.Width = 80
        '
        'ProgressEditor
        '
        Me.ProgressEditor.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ProgressEditor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ProgressEditor.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ProgressEditor.EndColor = System.Drawing.Color.FromArgb(172, 200, 153)
        Me.ProgressEditor.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.ProgressEditor.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressEditor.Name = StringTable.wl(2053697045)
        Me.ProgressEditor.NullText = StringTable.wl(2053697102)
        Me.ProgressEditor.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.ProgressEditor.ReadOnly = True
        Me.ProgressEditor.ShowTitle = True
        Me.ProgressEditor.StartColor = System.Drawing.Color.FromArgb(172, 200, 153)
        '
        'IdleEditor
        '
        Me.IdleEditor.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.IdleEditor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.IdleEditor.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.IdleEditor.EndColor = System.Drawing.Color.FromArgb(201, 201, 201)
        Me.IdleEditor.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.IdleEditor.LookAndFeel.UseDefaultLookAndFeel = False
        Me.IdleEditor.Name = StringTable.wl(2053697093)
        Me.IdleEditor.NullText = StringTable.wl(2053697102)
        Me.IdleEditor.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.IdleEditor.ReadOnly = True
        Me.IdleEditor.ShowTitle = True
        Me.IdleEditor.StartColor = System.Drawing.Color.FromArgb(201, 201, 201)
        '
        'EtaEditor
        '
        Me.EtaEditor.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.EtaEditor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.EtaEditor.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.EtaEditor.EndColor = System.Drawing.Color.FromArgb(162, 173, 179)
        Me.EtaEditor.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.EtaEditor.LookAndFeel.UseDefaultLookAndFeel = False
        Me.EtaEditor.Name = StringTable.wl(2053697213)
        Me.EtaEditor.NullText = StringTable.wl(2053697102)
        Me.EtaEditor.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.EtaEditor.ReadOnly = True
        Me.EtaEditor.ShowTitle = True
        Me.EtaEditor.StartColor = System.Drawing.Color.FromArgb(162, 173, 179)
        '
        'IconList
        '
        Me.IconList.ImageStream = CType(resources.GetObject(StringTable.wl(2053697169)), System.Windows.Forms.ImageListStreamer)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        Me.IconList.Images.SetKeyName(0, StringTable.wl(2053697276))
        Me.IconList.Images.SetKeyName(1, StringTable.wl(2053697244))
        Me.IconList.Images.SetKeyName(2, StringTable.wl(2053695802))
        Me.IconList.Images.SetKeyName(3, StringTable.wl(2053695754))
        Me.IconList.Images.SetKeyName(4, StringTable.wl(2053695771))
        Me.IconList.Images.SetKeyName(5, StringTable.wl(2053695847))
        Me.IconList.Images.SetKeyName(6, StringTable.wl(2053695819))
        Me.IconList.Images.SetKeyName(7, StringTable.wl(2053695838))
        Me.IconList.Images.SetKeyName(8, StringTable.wl(2053695907))
        Me.IconList.Images.SetKeyName(9, StringTable.wl(2053695925))
        Me.IconList.Images.SetKeyName(10, StringTable.wl(2053695898))
        Me.IconList.Images.SetKeyName(11, StringTable.wl(2053695971))
        Me.IconList.Images.SetKeyName(12, StringTable.wl(2053695949))
        Me.IconList.Images.SetKeyName(13, StringTable.wl(2053695955))
        Me.IconList.Images.SetKeyName(14, StringTable.wl(2053695520))
        Me.IconList.Images.SetKeyName(15, StringTable.wl(2053695971))
        Me.IconList.Images.SetKeyName(16, StringTable.wl(2053695499))
        Me.IconList.Images.SetKeyName(17, StringTable.wl(2053695505))
        Me.IconList.Images.SetKeyName(18, StringTable.wl(2053695585))
        '
        'AddressLayout
        '
        Me.AddressLayout.ColumnCount = 3
        Me.AddressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.AddressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AddressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.AddressLayout.Controls.Add(Me.InputTextBox, 1, 0)
        Me.AddressLayout.Controls.Add(Me.AddressLabel, 0, 0)
        Me.AddressLayout.Controls.Add(Me.StartButton, 2, 0)
        Me.AddressLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddressLayout.Location = New System.Drawing.Point(0, 0)
        Me.AddressLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.AddressLayout.Name = "TableLayoutPanel13"
        Me.AddressLayout.RowCount = 1
        Me.AddressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AddressLayout.Size = New System.Drawing.Size(622, 30)
        Me.AddressLayout.TabIndex = 0
        '
        'InputTextBox
        '
        Me.InputTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InputTextBox.Location = New System.Drawing.Point(55, 5)
        Me.InputTextBox.Margin = New System.Windows.Forms.Padding(10, 5, 0, 0)
        Me.InputTextBox.Name = "txtKeyword"
        Me.InputTextBox.Size = New System.Drawing.Size(455, 20)
        Me.InputTextBox.TabIndex = 14
        Me.HintToolTip.SetToolTip(Me.InputTextBox, "search keyword in '&URL' and '&File Name' fileds")
        '
        'AddressLabel
        '
        Me.AddressLabel.AutoSize = True
        Me.AddressLabel.Location = New System.Drawing.Point(10, 8)
        Me.AddressLabel.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.AddressLabel.Name = "Label9"
        Me.AddressLabel.Size = New System.Drawing.Size(32, 13)
        Me.AddressLabel.TabIndex = 15
        Me.AddressLabel.Text = "Filter"
        '
        'StartButton
        '
        Me.StartButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartButton.Image = CType(resources.GetObject(StringTable.wl(2053695617)), System.Drawing.Image)
        Me.StartButton.Location = New System.Drawing.Point(515, 2)
        Me.StartButton.Margin = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.StartButton.Name = "btn_searchInList"
        Me.StartButton.Size = New System.Drawing.Size(107, 26)
        Me.StartButton.TabIndex = 16
        Me.StartButton.Text = "Filter List"
        '
        'ItemContextMenu
        '
        Me.ItemContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameMenuItem, Me.RemoveMenuItem, Me.FirstSeparator, Me.CopyUrlMenuItem, Me.SecondSeparator, Me.HeadersMenuItem, Me.ThirdSeparator, Me.PropertiesMenuItem})
        Me.ItemContextMenu.Name = "ContextMenuStrip1"
        Me.ItemContextMenu.Size = New System.Drawing.Size(236, 132)
        '
        'RenameMenuItem
        '
        Me.RenameMenuItem.Image = CType(resources.GetObject(StringTable.wl(2053695694)), System.Drawing.Image)
        Me.RenameMenuItem.Name = "ToolStripMenuItem1"
        Me.RenameMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.RenameMenuItem.Text = "Rename"
        '
        'RemoveMenuItem
        '
        Me.RemoveMenuItem.Image = CType(resources.GetObject(StringTable.wl(2053696287)), System.Drawing.Image)
        Me.RemoveMenuItem.Name = "ToolStripMenuItem4"
        Me.RemoveMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.RemoveMenuItem.Text = "Remove From List"
        '
        'FirstSeparator
        '
        Me.FirstSeparator.Name = "ToolStripSeparator3"
        Me.FirstSeparator.Size = New System.Drawing.Size(232, 6)
        '
        'CopyUrlMenuItem
        '
        Me.CopyUrlMenuItem.Image = CType(resources.GetObject(StringTable.wl(2053696442)), System.Drawing.Image)
        Me.CopyUrlMenuItem.Name = "tlsm_CopyDownloadUrl"
        Me.CopyUrlMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.CopyUrlMenuItem.Text = "Copy Download URL"
        '
        'SecondSeparator
        '
        Me.SecondSeparator.Name = "tlsm_Sep1"
        Me.SecondSeparator.Size = New System.Drawing.Size(232, 6)
        '
        'HeadersMenuItem
        '
        Me.HeadersMenuItem.Name = "tlsm_showReqHeaders"
        Me.HeadersMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.HeadersMenuItem.Text = "Show Download ReqHeaders()"
        '
        'ThirdSeparator
        '
        Me.ThirdSeparator.Name = "tlsm_sep2"
        Me.ThirdSeparator.Size = New System.Drawing.Size(232, 6)
        '
        'PropertiesMenuItem
        '
        Me.PropertiesMenuItem.Image = CType(resources.GetObject(StringTable.wl(2053696094)), System.Drawing.Image)
        Me.PropertiesMenuItem.Name = StringTable.wl(2053696181)
        Me.PropertiesMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.PropertiesMenuItem.Text = StringTable.wl(2053696234)
        '
        'ClipboardTimer
        '
        Me.ClipboardTimer.Enabled = True
        Me.ClipboardTimer.Interval = 500
        '
        'HintToolTip
        '
        Me.HintToolTip.IsBalloon = True
        Me.HintToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.HintToolTip.ToolTipTitle = "Title"
        '
        'QueueTimer
        '
        Me.QueueTimer.Enabled = True
        Me.QueueTimer.Interval = 500
        '
        'ServiceIconList
        '
        Me.ServiceIconList.ImageStream = CType(resources.GetObject("IvwService.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ServiceIconList.TransparentColor = System.Drawing.Color.Transparent
        Me.ServiceIconList.Images.SetKeyName(0, StringTable.wl(2053696212))
        Me.ServiceIconList.Images.SetKeyName(1, StringTable.wl(2053698878))
        Me.ServiceIconList.Images.SetKeyName(2, StringTable.wl(2053698830))
        Me.ServiceIconList.Images.SetKeyName(3, StringTable.wl(2053698846))
        Me.ServiceIconList.Images.SetKeyName(4, StringTable.wl(2053698926))
        Me.ServiceIconList.Images.SetKeyName(5, StringTable.wl(2053698942))
        Me.ServiceIconList.Images.SetKeyName(6, StringTable.wl(2053698888))
        Me.ServiceIconList.Images.SetKeyName(7, StringTable.wl(2053698904))
        Me.ServiceIconList.Images.SetKeyName(8, StringTable.wl(2053698984))
        Me.ServiceIconList.Images.SetKeyName(9, StringTable.wl(2053699007))
        Me.ServiceIconList.Images.SetKeyName(10, StringTable.wl(2053698945))
        Me.ServiceIconList.Images.SetKeyName(11, StringTable.wl(2053698960))
        Me.ServiceIconList.Images.SetKeyName(12, StringTable.wl(2053698945))
        Me.ServiceIconList.Images.SetKeyName(13, StringTable.wl(2053699044))
        Me.ServiceIconList.Images.SetKeyName(14, StringTable.wl(2053699060))
        Me.ServiceIconList.Images.SetKeyName(15, StringTable.wl(2053699012))
        Me.ServiceIconList.Images.SetKeyName(16, StringTable.wl(2053698600))
        Me.ServiceIconList.Images.SetKeyName(17, StringTable.wl(2053698616))
        Me.ServiceIconList.Images.SetKeyName(18, StringTable.wl(2053698568))
        Me.ServiceIconList.Images.SetKeyName(19, StringTable.wl(2053698591))
        Me.ServiceIconList.Images.SetKeyName(20, StringTable.wl(2053698668))
        '
        'ResolveTimer
        '
        Me.ResolveTimer.Enabled = True
        Me.ResolveTimer.Interval = 500
        '
        'UrlLayout
        '
        Me.UrlLayout.BackColor = System.Drawing.SystemColors.Control
        Me.UrlLayout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UrlLayout.ColumnCount = 2
        Me.UrlLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.23188!))
        Me.UrlLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.76812!))
        Me.UrlLayout.Controls.Add(Me.AutoStartCheck, 0, 0)
        Me.UrlLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UrlLayout.Location = New System.Drawing.Point(0, 0)
        Me.UrlLayout.Name = "TableLayoutPanel14"
        Me.UrlLayout.RowCount = 1
        Me.UrlLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.UrlLayout.Size = New System.Drawing.Size(200, 100)
        Me.UrlLayout.TabIndex = 0
        '
        'AutoStartCheck
        '
        Me.AutoStartCheck.BackColor = System.Drawing.Color.Transparent
        Me.AutoStartCheck.ForeColor = System.Drawing.Color.White
        Me.AutoStartCheck.Location = New System.Drawing.Point(2, 1)
        Me.AutoStartCheck.Margin = New System.Windows.Forms.Padding(2, 1, 0, 0)
        Me.AutoStartCheck.Name = "cb_showDownloadListFromStart"
        Me.AutoStartCheck.Size = New System.Drawing.Size(58, 17)
        Me.AutoStartCheck.TabIndex = 35
        Me.AutoStartCheck.Text = "Start"
        Me.AutoStartCheck.UseVisualStyleBackColor = False
        '
        'NoteLabel
        '
        Me.NoteLabel.AutoSize = True
        Me.NoteLabel.BackColor = System.Drawing.Color.Transparent
        Me.NoteLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NoteLabel.ForeColor = System.Drawing.Color.White
        Me.NoteLabel.Location = New System.Drawing.Point(60, 2)
        Me.NoteLabel.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.NoteLabel.Name = "Label11"
        Me.NoteLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NoteLabel.Size = New System.Drawing.Size(107, 18)
        Me.NoteLabel.TabIndex = 36
        Me.NoteLabel.Text = "When DalvinorVideoDownloader is started  "
        '
        'PreviewLayout
        '
        Me.PreviewLayout.BackColor = System.Drawing.SystemColors.Control
        Me.PreviewLayout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PreviewLayout.ColumnCount = 2
        Me.PreviewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.23188!))
        Me.PreviewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.76812!))
        Me.PreviewLayout.Controls.Add(Me.SubscribeCheck, 0, 0)
        Me.PreviewLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewLayout.Location = New System.Drawing.Point(0, 0)
        Me.PreviewLayout.Name = "TableLayoutPanel15"
        Me.PreviewLayout.RowCount = 1
        Me.PreviewLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PreviewLayout.Size = New System.Drawing.Size(200, 100)
        Me.PreviewLayout.TabIndex = 0
        '
        'SubscribeCheck
        '
        Me.SubscribeCheck.BackColor = System.Drawing.Color.Transparent
        Me.SubscribeCheck.ForeColor = System.Drawing.Color.White
        Me.SubscribeCheck.Location = New System.Drawing.Point(2, 1)
        Me.SubscribeCheck.Margin = New System.Windows.Forms.Padding(2, 1, 0, 0)
        Me.SubscribeCheck.Name = "cb_susbscribe"
        Me.SubscribeCheck.Size = New System.Drawing.Size(58, 17)
        Me.SubscribeCheck.TabIndex = 35
        Me.SubscribeCheck.Text = "Start"
        Me.SubscribeCheck.UseVisualStyleBackColor = False
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.BackColor = System.Drawing.Color.Transparent
        Me.SizeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SizeLabel.ForeColor = System.Drawing.Color.White
        Me.SizeLabel.Location = New System.Drawing.Point(60, 2)
        Me.SizeLabel.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.SizeLabel.Name = "Label12"
        Me.SizeLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SizeLabel.Size = New System.Drawing.Size(107, 89)
        Me.SizeLabel.TabIndex = 36
        Me.SizeLabel.Text = "When DalvinorVideoDownloader is started  "
        '
        'downloadPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainPanel)
        Me.Name = "downloadPanel"
        Me.Size = New System.Drawing.Size(622, 463)
        Me.MainPanel.ResumeLayout(False)
        Me.BottomLayout.ResumeLayout(False)
        Me.PictureLayout.ResumeLayout(False)
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FormatAndFolderLayout.ResumeLayout(False)
        Me.FormatLayout.ResumeLayout(False)
        Me.FormatLayout.PerformLayout()
        Me.SettingsLayout.ResumeLayout(False)
        Me.SettingsLayout.PerformLayout()
        CType(Me.DownloadTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdleEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EtaEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AddressLayout.ResumeLayout(False)
        Me.AddressLayout.PerformLayout()
        Me.ItemContextMenu.ResumeLayout(False)
        Me.UrlLayout.ResumeLayout(False)
        Me.PreviewLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BottomLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents FormatAndFolderLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FormatLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FormatLabel As System.Windows.Forms.Label
    Friend WithEvents QualityCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FormatOptionsButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SettingsLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FolderLabel As System.Windows.Forms.Label
    Friend WithEvents LocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SelectFolderButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents OpenFolderButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DownloadTree As DevExpress.XtraTreeList.TreeList
    Friend WithEvents NameColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents InfoColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ProgressColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents StatusColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ProgressEditor As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents IdleEditor As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents EtaEditor As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents AddressLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AddressLabel As System.Windows.Forms.Label
    Friend WithEvents StartButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ItemContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyUrlMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HeadersMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThirdSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ClipboardTimer As System.Windows.Forms.Timer
    Friend WithEvents HintToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents QueueTimer As System.Windows.Forms.Timer
    Friend WithEvents ServiceIconList As System.Windows.Forms.ImageList
    Friend WithEvents ResolveTimer As System.Windows.Forms.Timer
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UrlLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AutoStartCheck As System.Windows.Forms.CheckBox
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SubscribeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    ' The format list's icons, filled by InitializeFormatList.
    Friend FormatIcons As New System.Windows.Forms.ImageList

End Class
