' The controls of the main window under the accessor names the handlers read them by.
Partial Public NotInheritable Class MainForm

    Friend Function GetRecordsGrid() As DataGridView
        Return RecordsGrid
    End Function

    Friend Function GetFolderTree() As TreeView
        Return FolderTree
    End Function

    Friend Function GetLogGrid() As DataGridView
        Return LogGrid
    End Function

    Friend Function GetExportDialog() As SaveFileDialog
        Return ExportDialog
    End Function

    Friend Function GetDetailGrid() As DataGridView
        Return DetailGrid
    End Function

    Friend Function GetStatusLabel2() As Label
        Return MessageLabel
    End Function

    Friend Function GetTimeLabel() As Label
        Return TimeLabel
    End Function

    Friend Function GetNotesBox() As RichTextBox
        Return NotesBox
    End Function

    Friend Function GetViewTabs() As TabControl
        Return ViewTabs
    End Function

    Friend Function GetApplyButton() As Button
        Return ApplyButton
    End Function

    Friend Function GetSummaryDetailGrid() As DataGridView
        Return SummaryDetailGrid
    End Function

    Friend Function GetCancelButton() As Button
        Return CancelButton
    End Function

    Friend Function GetIndexGrid() As DataGridView
        Return SummaryGrid
    End Function

    Friend Function GetColumnDetailsGrid() As DataGridView
        Return SummaryGrid
    End Function

    Friend Function GetStatusLabel() As ToolStripStatusLabel
        Return StatusLabel
    End Function

    Friend Function GetQueryResultGrid() As DataGridView
        Return SummaryGrid
    End Function

    Friend Function GetPendingGrid() As DataGridView
        Return SummaryGrid
    End Function

    Friend Function GetRefreshButton() As Button
        Return RefreshButton
    End Function

    Friend Function GetMainSplitter() As SplitContainer
        Return MainSplitter
    End Function

    Friend Function GetDetailSplitter() As SplitContainer
        Return DetailSplitter
    End Function

    Friend Function GetTreeIcons() As ImageList
        Return TreeIcons
    End Function

    Friend Function GetUpdateMenuItem() As ToolStripMenuItem
        Return UpdateMenuItem
    End Function

    Friend Function GetAboutItem() As ToolStripMenuItem
        Return AboutItem
    End Function

    Friend Function GetTreeContextMenu() As ContextMenuStrip
        Return TreeContextMenu
    End Function

    Friend Function GetProgressBar() As ProgressBar
        Return ProgressBar
    End Function

    Friend Function GetActionButton() As Button
        Return BrowseButton
    End Function

    Friend Function GetUndoButton() As Button
        Return BrowseButton
    End Function

    Friend Function GetDiscardButton() As Button
        Return BrowseButton
    End Function

    Friend Function GetUpdateButton() As Button
        Return BrowseButton
    End Function

    Friend Function GetNameLabel() As Button
        Return BrowseButton
    End Function

    Friend Function GetRunIndexButton() As Button
        Return CancelButton
    End Function

    Friend Function GetSourcePanel() As SplitterPanel
        Return DetailSplitter.Panel2
    End Function

    Friend Function GetRowContextMenu() As ContextMenuStrip
        Return RowContextMenu
    End Function

    Friend Function GetRecentFile2Item() As ToolStripMenuItem
        Return RecentFile2Item
    End Function

    Friend Function GetPathLabel() As Label
        Return PathLabel
    End Function

    Friend Function GetCountLabel() As Label
        Return CountLabel
    End Function

    Friend Function GetSaveButton() As Button
        Return SaveButton
    End Function

    Friend Function GetFilterMenuItem() As ToolStripMenuItem
        Return FilterMenuItem
    End Function

    Friend Function GetViewMenuItem() As ToolStripMenuItem
        Return ViewMenuItem
    End Function

    Friend Function GetZoomInMenuItem() As ToolStripMenuItem
        Return ZoomInMenuItem
    End Function

    Friend Function GetGroupMenuItem() As ToolStripMenuItem
        Return GroupMenuItem
    End Function

    Friend Function GetAboutMenuItem() As ToolStripMenuItem
        Return AboutMenuItem
    End Function

    Friend Function GetOpenItem() As ToolStripMenuItem
        Return OpenItem
    End Function

    Friend Function GetToolsMenuItem() As ToolStripMenuItem
        Return ToolsMenuItem
    End Function

    Friend Function GetLogMenuItem() As ToolStripMenuItem
        Return LogMenuItem
    End Function

    Friend Function GetRefreshMenuItem() As ToolStripMenuItem
        Return RefreshMenuItem
    End Function

    Friend Function GetZoomOutMenuItem() As ToolStripMenuItem
        Return ZoomOutMenuItem
    End Function

    Friend Function GetHelpMenuItem() As ToolStripMenuItem
        Return HelpMenuItem
    End Function

    Friend Function GetOptionsItem() As ToolStripMenuItem
        Return OptionsItem
    End Function

    Friend Function GetExitItem() As ToolStripMenuItem
        Return ExitItem
    End Function
End Class
