Imports DevExpress.XtraTreeList.Nodes

Partial Public Class downloadPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The main window's status item that OnQueueTimerTick writes the item counts into.
    ''' </summary>
    Friend StatusItem As DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' Returns the panel's own tree, not a copy, so callers that change its nodes change the list
    ''' shown here.
    ''' </summary>
    Public Function GetDownloadList() As DevExpress.XtraTreeList.TreeList
        Return DownloadTree
    End Function

    ''' <summary>
    ''' Passes all seven arguments straight to modifyListItem. The parameter list matches
    ''' ModifyItemHandler, so this method can be wrapped in that delegate.
    ''' </summary>
    Private Sub ModifyListItemSimple(ByVal rowId As String, ByVal imageIndex As Integer, ByVal statusText As String, ByVal percentText As String, ByVal progress As Long, ByVal barColor As Color, ByVal remainingText As String)
        modifyListItem(rowId, imageIndex, statusText, percentText, progress, barColor, remainingText)
    End Sub

#Region "Item menu"

    Private Sub HandleRemoveClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveSelectedItems()
    End Sub

    Private Sub HandleCancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        CancelSelectedItems()
    End Sub

    Private Sub HandleRemoveFailedClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveFailedItems()
    End Sub

    Private Sub HandleLogClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowItemSummary()
    End Sub

    ''' <summary>
    ''' When no video is current, nothing happens.
    ''' </summary>
    Private Sub HandleBlankScreenClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppGlobals.CurrentVideo IsNot Nothing Then AppGlobals.CurrentVideo.blankScreen()
    End Sub

    Private Sub HandleLinkDetailsClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowLinkDetails()
    End Sub

#End Region

End Class

Partial Public Class downloadPanel

    ''' <summary>
    ''' One menu entry per language file in the language folder, named as the language setting
    ''' stores it.
    ''' </summary>
    Friend Function LanguageMenuItems() As ToolStripItem()
        Dim items As New List(Of ToolStripItem)
        ' If the language folder is missing, the result is an empty array rather than an error.
        If IO.Directory.Exists(Localization.LanguageFolder) Then
            ' Only files whose names end with the language suffix are listed, in the order
            ' GetFiles returns them.
            For Each languageFile As String In IO.Directory.GetFiles(Localization.LanguageFolder, "*" & StringTable.GetString(2053696574))
                Dim fileName As String = IO.Path.GetFileName(languageFile)
                ' The menu text is the file name with the suffix cut off. For example, a
                ' 10-character name with a 4-character suffix keeps its first 6 characters. Every
                ' entry shares OnLanguageItemClick, which receives the clicked item as sender.
                items.Add(New ToolStripMenuItem(fileName.Substring(0, fileName.Length - StringTable.GetString(2053696574).Length), Nothing, AddressOf OnLanguageItemClick))
            Next
        End If
        Return items.ToArray()
    End Function

End Class
