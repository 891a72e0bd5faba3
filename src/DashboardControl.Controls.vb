''' <summary>
''' The names the other parts of the panel use for the controls that InitializeComponent creates,
''' and the delegates they marshal calls with.
''' </summary>
Partial Public NotInheritable Class DashboardControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The nine parameters follow AddResultNode's order, and Invoke passes them as an Object array
    ''' in that same order, so this delegate, that array and the method signature must change
    ''' together.
    ''' </summary>
    Private Delegate Sub AddResultNodeHandler(ByVal url As String, ByVal title As String, ByVal description As String, ByVal thumbnailUrl As String, ByVal author As String, ByVal published As String, ByVal duration As String, ByVal site As String, ByVal videoId As String)
    ''' <summary>
    ''' SetPageStatus wraps itself in this delegate to run again on the UI thread when called from a
    ''' search event.
    ''' </summary>
    Private Delegate Sub SetPageStatusHandler(ByVal text As String)
    ''' <summary>
    ''' SetSearchState re-enters through this delegate; enabled False marks a running search and
    ''' also writes the status to the count slot.
    ''' </summary>
    Private Delegate Sub SetSearchStateHandler(ByVal enabled As Boolean, ByVal status As String)
    ''' <summary>
    ''' Takes the single link argument that OnLinkResolved hands to ShowResolvedLink.
    ''' </summary>
    Private Delegate Sub ShowResolvedLinkHandler(ByVal link As String)

    ''' <summary>
    ''' Each accessor returns its designer field unchanged, so the other partial files name controls
    ''' only through these functions and a renamed field needs just its accessor edited.
    ''' </summary>
    Private Function SearchBox() As TextBox
        Return _textSearch
    End Function

    Private Function SearchButton() As DevExpress.XtraEditors.SimpleButton
        Return _buttonSearch
    End Function

    Private Function LimitSpin() As DevExpress.XtraEditors.SpinEdit
        Return _spinMaxResults
    End Function

    ''' <summary>
    ''' ApplyLocalizedText fills this list as relevance, published and rating, and StartSearch
    ''' passes SelectedIndex as the sort code, so the item order is part of the search call.
    ''' </summary>
    Private Function SortCombo() As ComboBox
        Return _comboSort
    End Function

    ''' <summary>
    ''' Index 0 shows the tree and index 1 the gallery; ApplyLocalizedText writes Items(0) and
    ''' Items(1) directly, so two items must already exist.
    ''' </summary>
    Private Function ViewCombo() As ComboBox
        Return _comboViewMode
    End Function

    ''' <summary>
    ''' StartSearch joins the Text of each checked item in list order, while InitializeView finds
    ''' items by their text.
    ''' </summary>
    Private Function SitesCombo() As PresentationControls.CheckBoxComboBox
        Return _comboSources
    End Function

    ''' <summary>
    ''' AddResultNode writes nine values by position and OnViewSelectionChanged reads them back by
    ''' the same indices.
    ''' </summary>
    Private Function ResultsTree() As DevExpress.XtraTreeList.TreeList
        Return _treeVideos
    End Function

    ''' <summary>
    ''' InitializeView attaches the download popup menu here as the DropDownControl.
    ''' </summary>
    Private Function DownloadCurrentButton() As DevExpress.XtraEditors.DropDownButton
        Return _buttonDownloadCurrent
    End Function

    Private Function PreviewPictureBox() As PictureBox
        Return _pictureBoxPreview
    End Function

    Private Function DetailTitleLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelDetailTitle
    End Function

    Private Function DetailDescriptionLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelDetailDescription
    End Function

    Private Function DetailDurationLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelDetailDuration
    End Function

    Private Function DetailPublishedLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelDetailPublished
    End Function

    ''' <summary>
    ''' ApplyLocalizedText appends a suffix to the localized caption, and ClearDetails hides this
    ''' label.
    ''' </summary>
    Private Function DurationCaptionLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelDurationText
    End Function

    Private Function PublishedCaptionLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelPublishedText
    End Function

    Private Function OpenPageButton() As DevExpress.XtraEditors.SimpleButton
        Return _buttonOpenPage
    End Function

    Private Function PlayButton() As DevExpress.XtraEditors.SimpleButton
        Return _buttonPlay
    End Function

    Private Function IntroLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelIntro
    End Function

    Private Function KeywordsCaptionLabel() As Label
        Return _labelSearch
    End Function

    Private Function SortCaptionLabel() As Label
        Return _labelSortText
    End Function

    Private Function LimitCaptionLabel() As Label
        Return _labelLimitText
    End Function

    Private Function SitesCaptionLabel() As DevExpress.XtraEditors.LabelControl
        Return _labelSourceFilter
    End Function

    Private Function GetDetailSplitter() As DevExpress.XtraEditors.SplitContainerControl
        Return _splitDetails
    End Function

    Private Function GetMainSplitter() As DevExpress.XtraEditors.SplitContainerControl
        Return _splitMain
    End Function

    Private Function GetAnimationTimer() As Timer
        Return _timerAnimate
    End Function

    Private Function GetToolbarLayout() As TableLayoutPanel
        Return _layoutToolbar
    End Function

    Private Function GetFooterLayout() As TableLayoutPanel
        Return _layoutPlayerBar
    End Function

    ''' <summary>
    ''' Because OnLinkResolved uses Handles on _downloader, assigning a new instance to the field
    ''' moves the handler to that instance.
    ''' </summary>
    Private Function GetDownloader() As videoDownloaderLib.link
        Return _downloader
    End Function

    ''' <summary>
    ''' The link the downloader found for the result being played goes to the player.
    ''' </summary>
    Private Sub OnLinkResolved(ByVal status As Integer, ByVal pageUrl As String, ByVal title As String, ByVal link As String) Handles _downloader.linkResolved
        ' Any status other than 1 drops the call, so ShowResolvedLink is not reached.
        If status = 1 Then ShowResolvedLink(link)
    End Sub

End Class
