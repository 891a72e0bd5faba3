Imports System.ComponentModel
Imports System.Text.RegularExpressions
Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl
    Implements Interfaces.IHost

    Friend WithEvents mainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents urlLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents urlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents folderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents clipboardTimer As System.Windows.Forms.Timer
    Friend WithEvents imageList As System.Windows.Forms.ImageList
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents actionTimer As System.Windows.Forms.Timer
    Friend WithEvents iconImageList As System.Windows.Forms.ImageList
    Friend WithEvents contextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cancelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cancelAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSeparatorOne As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents removeErrorsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents showFfmpegLogMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSeparatorThree As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents informationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileNameColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents remainingColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents convertProgressBar As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents downloadProgressBar As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents doneProgressBar As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents asyncLinkTimer As System.Windows.Forms.Timer
    Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents optionsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents buttonsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents footerLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents formatLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents formatLabel As System.Windows.Forms.Label
    Friend WithEvents formatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents settingsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pathLabel As System.Windows.Forms.Label
    Friend WithEvents pathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents convertLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents previewCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents timeLeftLabel As System.Windows.Forms.Label
    Friend WithEvents logoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents bottomLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents autoStartCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents hintLabel As System.Windows.Forms.Label
    Friend WithEvents previewOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents stopButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pauseButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents removeButton As DevExpress.XtraEditors.SimpleButton

#Region "Declarations"
    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new link unhooks the old one's
    ''' Handles-bound handlers and hooks the new one's.
    ''' </summary>
    Private WithEvents downloaderLink As videoDownloaderLib.DownloadLink
    Private WithEvents asyncDownloaderLink As videoDownloaderLib.DownloadLink
#End Region
    Protected Function ExtractDomainFromURL(ByVal sURL As String) As String
        Dim oRegEx As New Regex("^[A-Za-z]+://(?<domain>[\w. ]+)")
        If (oRegEx.IsMatch(sURL)) Then
            Return oRegEx.Match(sURL).Result("${domain}")
        Else
            ' Text without a letters-only scheme and "://" at the very start yields an empty
            ' string, not Nothing.
            Return String.Empty
        End If
    End Function

#Region "Thread Safe Public Methods"

    Public Sub changeStateMultiple(ByVal value As Boolean)
        ' Any exception, including one raised while marshalling, ends here with no error reaching
        ' the caller.
        Try
            ' Calls from a worker thread are re-sent to the UI thread with the same value. Invoke
            ' blocks until the UI thread has run the call.
            If Me.InvokeRequired Then
                ' FlagChangedHandler must take a single Boolean, or this delegate cannot wrap the
                ' method.
                Dim d As New FlagChangedHandler(AddressOf changeStateMultiple)
                Me.Invoke(d, New Object() {value})
            Else
                If value Then
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "ThreadSafe Properties"

    ''' <summary>
    ''' Returns the field as it stands, so callers get Nothing until a link is assigned.
    ''' </summary>
    Public Overridable ReadOnly Property myDownloader() As videoDownloaderLib.DownloadLink Implements Interfaces.IHost.myDownloader
        Get
            Return Me.downloaderLink
        End Get
    End Property
    ''' <summary>
    ''' Kept separate from myDownloader so the two links can be held and used independently through
    ''' IHost.
    ''' </summary>
    Public Overridable ReadOnly Property myDownloaderAsync() As videoDownloaderLib.DownloadLink Implements Interfaces.IHost.myDownloaderAsync
        Get
            Return Me.asyncDownloaderLink
        End Get
    End Property
#End Region

#End Region

End Class
