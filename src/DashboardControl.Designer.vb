Partial Public NotInheritable Class DashboardControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents _layoutMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _layoutFilters As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _labelLimitText As System.Windows.Forms.Label
    Friend WithEvents _labelSortText As System.Windows.Forms.Label
    Friend WithEvents _layoutToolbar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _labelIntro As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _splitMain As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents _treeVideos As DevExpress.XtraTreeList.TreeList
    Friend WithEvents _columnTitle As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnDescription As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnDuration As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnAuthor As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnPublished As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnSource As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnImage As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _columnUrl As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _panelDetails As System.Windows.Forms.Panel
    Friend WithEvents _splitDetails As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents _layoutPlayer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _layoutPlayerBar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _buttonDownload As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _layoutSearchBar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _layoutSortBar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _labelDetailTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _layoutDetailRow1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _labelDetailDescription As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _layoutDetailRow2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _labelPublishedText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _labelDetailPublished As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _labelDurationText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _labelDetailDuration As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _imagesSmall As System.Windows.Forms.ImageList
    Friend WithEvents _menuNodes As DevExpress.XtraBars.PopupMenu
    Friend WithEvents _labelSearch As System.Windows.Forms.Label
    Friend WithEvents _layoutSearchRow As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _textSearch As System.Windows.Forms.TextBox
    Friend WithEvents _progressBarRepo1 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents _progressBarRepo2 As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents _spinMaxResults As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents _pictureBoxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents _columnVideoId As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents _buttonDownloadCurrent As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents _menuPlay As DevExpress.XtraBars.PopupMenu
    Friend WithEvents _layoutSortRow As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _comboSort As System.Windows.Forms.ComboBox
    Friend WithEvents _labelSourceFilter As DevExpress.XtraEditors.LabelControl
    Friend WithEvents _comboSources As PresentationControls.CheckBoxComboBox
    Friend WithEvents _buttonSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _buttonSecond As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _buttonThird As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _timerAnimate As System.Windows.Forms.Timer
    Friend WithEvents _buttonOpenPage As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents _comboViewMode As System.Windows.Forms.ComboBox
    Friend WithEvents _infoLabel As DevExpress.XtraEditors.LabelControl

    ''' <summary>
    ''' Builds the panel: the search bar on top, the results (tree or gallery) on the left and the
    ''' selected result's preview and details on the right.
    ''' </summary>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me._layoutMain = New System.Windows.Forms.TableLayoutPanel()
        Me._layoutToolbar = New System.Windows.Forms.TableLayoutPanel()
        Me._layoutSearchBar = New System.Windows.Forms.TableLayoutPanel()
        Me._labelSearch = New System.Windows.Forms.Label()
        Me._layoutSearchRow = New System.Windows.Forms.TableLayoutPanel()
        Me._textSearch = New System.Windows.Forms.TextBox()
        Me._buttonSearch = New DevExpress.XtraEditors.SimpleButton()
        Me._layoutSortBar = New System.Windows.Forms.TableLayoutPanel()
        Me._labelSortText = New System.Windows.Forms.Label()
        Me._layoutSortRow = New System.Windows.Forms.TableLayoutPanel()
        Me._comboSort = New System.Windows.Forms.ComboBox()
        Me._labelLimitText = New System.Windows.Forms.Label()
        Me._spinMaxResults = New DevExpress.XtraEditors.SpinEdit()
        Me._comboViewMode = New System.Windows.Forms.ComboBox()
        Me._layoutFilters = New System.Windows.Forms.TableLayoutPanel()
        Me._labelSourceFilter = New DevExpress.XtraEditors.LabelControl()
        Me._comboSources = New PresentationControls.CheckBoxComboBox()
        Me._labelIntro = New DevExpress.XtraEditors.LabelControl()
        Me._infoLabel = New DevExpress.XtraEditors.LabelControl()
        Me._splitMain = New DevExpress.XtraEditors.SplitContainerControl()
        Me._treeVideos = New DevExpress.XtraTreeList.TreeList()
        Me._columnTitle = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnDescription = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnDuration = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnPublished = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnAuthor = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnSource = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnImage = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnUrl = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._columnVideoId = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me._imagesSmall = New System.Windows.Forms.ImageList(Me._components)
        Me._progressBarRepo1 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me._progressBarRepo2 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me._panelDetails = New System.Windows.Forms.Panel()
        Me._splitDetails = New DevExpress.XtraEditors.SplitContainerControl()
        Me._layoutPlayer = New System.Windows.Forms.TableLayoutPanel()
        Me._pictureBoxPreview = New System.Windows.Forms.PictureBox()
        Me._labelDetailTitle = New DevExpress.XtraEditors.LabelControl()
        Me._layoutDetailRow1 = New System.Windows.Forms.TableLayoutPanel()
        Me._labelDurationText = New DevExpress.XtraEditors.LabelControl()
        Me._labelDetailDuration = New DevExpress.XtraEditors.LabelControl()
        Me._layoutDetailRow2 = New System.Windows.Forms.TableLayoutPanel()
        Me._labelPublishedText = New DevExpress.XtraEditors.LabelControl()
        Me._labelDetailPublished = New DevExpress.XtraEditors.LabelControl()
        Me._labelDetailDescription = New DevExpress.XtraEditors.LabelControl()
        Me._layoutPlayerBar = New System.Windows.Forms.TableLayoutPanel()
        Me._buttonDownloadCurrent = New DevExpress.XtraEditors.DropDownButton()
        Me._buttonPlay = New DevExpress.XtraEditors.SimpleButton()
        Me._buttonOpenPage = New DevExpress.XtraEditors.SimpleButton()
        Me._buttonDownload = New DevExpress.XtraEditors.SimpleButton()
        Me._buttonSecond = New DevExpress.XtraEditors.SimpleButton()
        Me._buttonThird = New DevExpress.XtraEditors.SimpleButton()
        Me._menuNodes = New DevExpress.XtraBars.PopupMenu()
        Me._menuPlay = New DevExpress.XtraBars.PopupMenu()
        Me._timerAnimate = New System.Windows.Forms.Timer(Me._components)
        Me.SuspendLayout()
        '
        'search bar: keywords, sort, limit, view and sites, over the intro and info texts
        '
        AddRow(Me._layoutSearchRow, Me._textSearch, Me._buttonSearch)
        Me._layoutSearchRow.ColumnStyles(0).SizeType = SizeType.Percent
        Me._layoutSearchRow.ColumnStyles(0).Width = 100
        Me._layoutSearchRow.ColumnStyles(1).SizeType = SizeType.Absolute
        Me._layoutSearchRow.ColumnStyles(1).Width = 90
        AddRow(Me._layoutSearchBar, Me._labelSearch, Me._layoutSearchRow)
        AddRow(Me._layoutSortRow, Me._comboSort, Me._labelLimitText, Me._spinMaxResults, Me._comboViewMode)
        AddRow(Me._layoutSortBar, Me._labelSortText, Me._layoutSortRow)
        AddRow(Me._layoutFilters, Me._labelSourceFilter, Me._comboSources, Me._infoLabel)
        Me._comboSort.DropDownStyle = ComboBoxStyle.DropDownList
        Me._comboViewMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me._comboViewMode.Items.AddRange(New Object() {String.Empty, String.Empty})
        Me._layoutToolbar.Dock = DockStyle.Fill
        Me._layoutToolbar.ColumnCount = 1
        Me._layoutToolbar.Controls.Add(Me._labelIntro, 0, 0)
        Me._layoutToolbar.Controls.Add(Me._layoutSearchBar, 0, 1)
        Me._layoutToolbar.Controls.Add(Me._layoutSortBar, 0, 2)
        Me._layoutToolbar.Controls.Add(Me._layoutFilters, 0, 3)
        '
        'results: the tree's nine columns in the order AddResultNode fills them
        '
        Me._treeVideos.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me._columnTitle, Me._columnDescription, Me._columnDuration, Me._columnPublished, Me._columnAuthor, Me._columnSource, Me._columnImage, Me._columnUrl, Me._columnVideoId})
        For index As Integer = 0 To 8
            Me._treeVideos.Columns(index).Visible = index < 5
            Me._treeVideos.Columns(index).VisibleIndex = If(index < 5, index, -1)
            Me._treeVideos.Columns(index).Width = If(index < 2, 200, 90)
        Next
        Me._treeVideos.Dock = DockStyle.Fill
        Me._treeVideos.OptionsSelection.MultiSelect = True
        Me._treeVideos.OptionsView.ShowCheckBoxes = True
        Me._treeVideos.SelectImageList = Me._imagesSmall
        Me._treeVideos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me._progressBarRepo1, Me._progressBarRepo2})
        Me._splitMain.Dock = DockStyle.Fill
        Me._splitMain.Panel1.Controls.Add(Me._treeVideos)
        Me._splitMain.Panel2.Controls.Add(Me._panelDetails)
        Me._splitMain.SplitterPosition = 520
        '
        'details: preview on top, then title, duration, published, description and the actions (captions and actions hidden until a result is shown)
        '
        Me._pictureBoxPreview.Dock = DockStyle.Fill
        Me._pictureBoxPreview.SizeMode = PictureBoxSizeMode.Zoom
        Me._layoutPlayer.Dock = DockStyle.Fill
        Me._layoutPlayer.Controls.Add(Me._pictureBoxPreview, 0, 0)
        AddRow(Me._layoutDetailRow1, Me._labelDurationText, Me._labelDetailDuration)
        AddRow(Me._layoutDetailRow2, Me._labelPublishedText, Me._labelDetailPublished)
        AddRow(Me._layoutPlayerBar, Me._buttonPlay, Me._buttonDownloadCurrent, Me._buttonOpenPage, Me._buttonDownload)
        Me._layoutPlayerBar.Height = 30
        Me._labelDetailDescription.AutoSize = False
        Me._labelDetailDescription.Height = 60
        For Each control As Control In New Control() {Me._layoutPlayerBar, Me._labelDetailDescription, Me._layoutDetailRow2, Me._layoutDetailRow1, Me._labelDetailTitle}
            control.Dock = DockStyle.Top
            Me._splitDetails.Panel2.Controls.Add(control)
        Next
        For Each control As Control In New Control() {Me._labelDurationText, Me._labelPublishedText, Me._buttonOpenPage, Me._buttonDownloadCurrent, Me._buttonPlay}
            control.Visible = False
        Next
        Me._labelDetailTitle.Appearance.Font = New Font(Me.Font, FontStyle.Bold)
        Me._splitDetails.Horizontal = False
        Me._splitDetails.Dock = DockStyle.Fill
        Me._splitDetails.Panel1.Controls.Add(Me._layoutPlayer)
        Me._panelDetails.Dock = DockStyle.Fill
        Me._panelDetails.Controls.Add(Me._splitDetails)
        Me._timerAnimate.Interval = 20
        Me._buttonSearch.Text = "Search"
        Me._buttonOpenPage.Text = "Open page"
        Me._buttonPlay.Text = "Play"
        Me._buttonDownload.Text = "Download checked"
        '
        'DashboardControl
        '
        Me._layoutMain.Dock = DockStyle.Fill
        Me._layoutMain.ColumnCount = 1
        Me._layoutMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 120.0!))
        Me._layoutMain.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me._layoutMain.Controls.Add(Me._layoutToolbar, 0, 0)
        Me._layoutMain.Controls.Add(Me._splitMain, 0, 1)
        Me.Controls.Add(Me._layoutMain)
        Me.Name = "DashboardControl"
        Me.Size = New Size(900, 560)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Lays the controls out in one row of the table, the first ones sized to their content and
    ''' the last one filling what is left.
    ''' </summary>
    Private Shared Sub AddRow(ByVal table As TableLayoutPanel, ByVal ParamArray controls As Control())
        table.Dock = DockStyle.Fill
        table.Height = 28
        table.Margin = New Padding(0)
        table.ColumnCount = controls.Length
        table.RowCount = 1
        For index As Integer = 0 To controls.Length - 1
            table.ColumnStyles.Add(If(index = controls.Length - 1, New ColumnStyle(SizeType.Percent, 100.0!), New ColumnStyle(SizeType.AutoSize)))
            controls(index).Dock = DockStyle.Fill
            table.Controls.Add(controls(index), index, 0)
        Next
    End Sub

End Class
