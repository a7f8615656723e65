' Drives the folder tree on the main form and loads the chosen table's rows, column info, index
' list and foreign keys into grids. A click on a tree node sets CurrentFileName and calls
' LoadTables. LoadTables fills _resultDataSet, RecordData and IndexData, binds each one to its
' grid and then closes the shared connection. LoadColumnGrids fills KeyData and ConstraintData and
' binds them through BindGridColumns. Each binding is followed by an Apply*ColumnOrder routine,
' which rearranges the columns from a pipe-separated setting. The connection, commands and
' adapters live on AppHelpers and are reconfigured by each fill, so IndexKeyCommand is shared by
' FillIndexData and FillKeyData.
#Region " Imports "

Imports System.IO

#End Region

Partial Public NotInheritable Class MainForm
    Inherits Form


#Region " Class Member Declarations "


#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Returns False when the file is not read-only or the user agreed to make it writable, and
    ''' True when the user declined so the caller can stop the save. An exception from the attribute
    ''' calls is swallowed and the function falls off its end, which returns the Boolean default of
    ''' False.
    ''' </summary>
    Private Function ConfirmClearReadOnly(ByVal path As String) As Boolean

        Try

            Dim attributes As FileAttributes
            ' The attributes are tested bitwise because a read-only file usually carries other
            ' flags too, such as Archive.
            attributes = IO.File.GetAttributes(path)

            If (attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then

                ' ask the user if they want to make it writable
                If MessageBox.Show(AppHelpers.Resources.GetString(354) + Environment.NewLine + Environment.NewLine + AppHelpers.Resources.GetString(350), AppHelpers.Resources.GetString(112), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' the user wants to make the file writable
                    ' strip off the READONLY flag
                    Dim newAttributes = FileAttributes.Normal
                    ' Setting Normal replaces every attribute flag, not only ReadOnly, so flags
                    ' such as Hidden are cleared as well.
                    IO.File.SetAttributes(path, newAttributes)

                Else

                    ' the user has decided not to make the file writable

                    ' return TRUE so another check can be made to
                    ' stop the save if the file remains readonly
                    Return True

                End If

            End If

            Return False

        Catch ex As Exception

        End Try

    End Function

#End Region

#Region " Private Event Handlers "


    ''' <summary>
    ''' Only nodes below level 1 can be dragged, and the dragged text is a quoted identifier ready
    ''' to drop into query text.
    ''' </summary>
    Private Sub OnTreeItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles FolderTree.ItemDrag

        If e.Item.Level > 1 Then
            Dim dragText As String
            ' Under the 963 and 991 groups the node's Tag holds the identifier, while elsewhere
            ' the visible Text is used.
            If e.Item.Parent.Text = AppHelpers.Resources.GetString(963) OrElse e.Item.Parent.Text = AppHelpers.Resources.GetString(991) Then
                dragText = AppHelpers.QuoteIdentifier(e.Item.Tag)
            Else
                dragText = AppHelpers.QuoteIdentifier(e.Item.Text)
            End If
            GetFolderTree.DoDragDrop(dragText, DragDropEffects.Copy)

        End If

    End Sub


    ''' <summary>
    ''' Builds the right-click menu state from the node under the pointer, then shows
    ''' GetRowContextMenu at the click point.
    ''' </summary>
    Private Sub ShowTreeContextMenu(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FolderTree.MouseUp
        'show context menu for treeview
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        Try

            ' These three items are reset on every right-click, and the checks below may turn them
            ' back off.
            GetAboutItem.Enabled = True
            GetOptionsItem.Enabled = False
            GetExitItem.Enabled = False
            Dim node As Windows.Forms.TreeNode = GetFolderTree.GetNodeAt(e.X, e.Y)
            If node Is Nothing Then Return
            ' The node under the pointer is selected first, so the later SelectedNode checks refer
            ' to the node that was right-clicked.
            GetFolderTree.SelectedNode = node

            If GetFolderTree.SelectedNode.Level = 1 Then
                Dim nodeText As String
                nodeText = GetFolderTree.SelectedNode.Text
                ' Only a level-1 group node whose text matches 991 disables the About item here,
                ' because the outer test has already excluded the 133 and 963 texts.
                If nodeText <> AppHelpers.Resources.GetString(133) AndAlso nodeText <> AppHelpers.Resources.GetString(963) Then

                    If nodeText = AppHelpers.Resources.GetString(991) Then
                        GetAboutItem.Enabled = False
                    End If
                End If

            End If

            If node.Level = 2 AndAlso node.Parent.Text = AppHelpers.Resources.GetString(133) Then
                ' A right-click on a table under the 133 group makes it current without loading
                ' it, so the enabled menu actions work on that table.
                CurrentFileName = node.Text
                GetFilterMenuItem.Enabled = True


                GetViewMenuItem.Enabled = True
                GetZoomInMenuItem.Enabled = True
                GetGroupMenuItem.Enabled = True
                GetAboutMenuItem.Enabled = True
                GetOpenItem.Enabled = True

            Else
                GetFilterMenuItem.Enabled = False

                GetViewMenuItem.Enabled = False
                GetZoomInMenuItem.Enabled = False
                GetGroupMenuItem.Enabled = False
                GetAboutMenuItem.Enabled = False
                GetOpenItem.Enabled = False

            End If

            If node.Level = 2 AndAlso node.Parent.Text = AppHelpers.Resources.GetString(963) Then
                GetToolsMenuItem.Enabled = True
                GetLogMenuItem.Enabled = True
                GetOptionsItem.Enabled = True
                GetExitItem.Enabled = True
                ' Image index 5 marks a node for which the update action is turned off, and the
                ' double-click handler makes the same check.
                If GetFolderTree.SelectedNode.SelectedImageIndex = 5 Then
                    GetUpdateMenuItem.Enabled = False
                Else
                    GetUpdateMenuItem.Enabled = True
                End If
            Else
                GetToolsMenuItem.Enabled = False
                GetLogMenuItem.Enabled = False
                GetUpdateMenuItem.Enabled = False
            End If

            If node.Level = 2 AndAlso node.Parent.Text = AppHelpers.Resources.GetString(991) Then
                GetAboutItem.Enabled = False
                MenuItem2.Enabled = True
                MenuItem4.Enabled = True
                MenuItem3.Enabled = True
            Else
                MenuItem2.Enabled = False
                MenuItem4.Enabled = False
                MenuItem3.Enabled = False
            End If

            If node.Level = 3 Then
                ' Level-3 nodes whose text ends in " *" cannot be refreshed.
                GetRefreshMenuItem.Enabled = Not node.Text.EndsWith(" *")
                GetZoomOutMenuItem.Enabled = True
                GetHelpMenuItem.Enabled = True
            Else
                GetRefreshMenuItem.Enabled = False
                GetZoomOutMenuItem.Enabled = False
                GetHelpMenuItem.Enabled = False
            End If
            ' For the database type named by resource 999 the About item stays off whatever node
            ' was clicked.
            If AppHelpers.DatabaseType = AppHelpers.Resources.GetString(999) Then
                GetAboutItem.Enabled = False
            End If

            GetRowContextMenu.Show(CType(sender, Control), e.Location)
        Catch erexcept As Exception
            MessageBox.Show(erexcept.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' The status label reads "&lt;328&gt;: name" only after LoadTables has shown that table, so
    ''' comparing against it skips a reload of the table already on screen. Unsaved edits are
    ''' offered for saving before another table replaces them.
    ''' </summary>
    Private Sub OnTreeNodeClicked(ByVal sender As Object, ByVal e As Windows.Forms.TreeNodeMouseClickEventArgs) Handles FolderTree.NodeMouseClick
        If e.Node.Level = 2 Then

            If e.Node.Parent.Text = AppHelpers.Resources.GetString(133) AndAlso GetStatusLabel2.Text <> AppHelpers.Resources.GetString(328) & ": " & e.Node.Text Then
                SaveChangesIfModified()
                CurrentFileName = e.Node.Text
                LoadTables()
            End If

            ' A node under the 963 group keeps its table name in Tag. Clicking it loads both the
            ' table and its key and constraint grids, then shows tab 2, and it does not check
            ' whether that table is already shown.
            If e.Node.Parent.Text = AppHelpers.Resources.GetString(963) Then
                CurrentFileName = e.Node.Tag
                LoadTables()
                LoadColumnGrids()
                GetViewTabs.SelectedIndex = 2
            End If

            ' The 991 group works on whatever table is already current, so nothing happens until
            ' one has been loaded. It then shows tab 4.
            If e.Node.Parent.Text = AppHelpers.Resources.GetString(991) AndAlso CurrentFileName <> String.Empty Then
                LoadColumnGrids()
                GetViewTabs.SelectedIndex = 4
            End If

        End If

        ' At level 3 the parent node's text is the table name, so clicking a child node loads its
        ' owning table.
        If e.Node.Level = 3 AndAlso GetStatusLabel2.Text <> AppHelpers.Resources.GetString(328) & ": " & e.Node.Parent.Text Then
            SaveChangesIfModified()
            CurrentFileName = e.Node.Parent.Text
            LoadTables()
        End If

    End Sub

    ''' <summary>
    ''' A double-click runs the same action as the matching context-menu item through PerformClick,
    ''' so both paths share one handler.
    ''' </summary>
    Private Sub InvokeContextMenuAction(ByVal sender As Object, ByVal e As Windows.Forms.TreeNodeMouseClickEventArgs) Handles FolderTree.NodeMouseDoubleClick
        If e.Node.Level <> 2 Then Return

        If e.Node.Parent.Text = AppHelpers.Resources.GetString(963) Then
            ' The selected node's image index is checked, as the context menu does, so image index
            ' 5 blocks the update here too.
            If GetFolderTree.SelectedNode.SelectedImageIndex <> 5 Then
                GetUpdateMenuItem.PerformClick()
            End If
        End If

        If e.Node.Parent.Text = AppHelpers.Resources.GetString(991) Then
            MenuItem3.PerformClick()
        End If
    End Sub

#End Region

#Region " Public Methods "

    Public Sub LoadTables()

        ' The nag dialog is modal, so loading waits until the user closes it.
        If AppHelpers.LicenseState = 1 AndAlso AppHelpers.DaysRemaining < 5 Then
            Dim aboutDialog As New AboutForm ' nag screen
            aboutDialog.MessageLabel.Text = AppHelpers.StatusMessage
            aboutDialog.ShowDialog()
        End If

        Me.Cursor = Cursors.WaitCursor
        GetTimeLabel.Text = String.Empty
        GetStatusLabel2.Text = String.Empty
        GetTimeLabel.Refresh()
        GetStatusLabel2.Refresh()
        GetRecordsGrid.Visible = False
        ' The grid is hidden and its layout suspended while the data source changes, then restored
        ' on both exit paths below.
        GetRecordsGrid.SuspendLayout()
        GetRecordsGrid.DataSource = Nothing

        _resultDataSet = New DataSet

        ' If LoadNameList returns Nothing, the null-conditional gives Nothing, and If treats that
        ' as False, so the not-found branch runs.
        If LoadNameList()?.Contains(CurrentFileName) Then
            If AppHelpers.DatabaseType <> AppHelpers.Resources.GetString(999) AndAlso AppHelpers.LimitGridLines Then

                ' The row count is read first, then the full table is filled, when line limiting
                ' is on and the database type differs from resource 999.
                AppHelpers.Command.CommandText = "SELECT COUNT(*) FROM " & AppHelpers.QuoteIdentifier(CurrentFileName)


                AppHelpers.Command.Connection = AppHelpers.Connection

                If AppHelpers.Connection.State = ConnectionState.Closed Then
                    AppHelpers.Connection.Open()
                End If


                'do it and display in data grid
                Dim reccount As Integer

                ' ExecuteScalar returns Object, and the assignment converts it to Integer.
                reccount = AppHelpers.Command.ExecuteScalar


                FillDataSetByQuery("SELECT * FROM " & AppHelpers.QuoteIdentifier(CurrentFileName), _resultDataSet)


                'alert user if record counts above limit
                If reccount > 100 Then GetTimeLabel.Text &= AppHelpers.Resources.GetString(157) & reccount.ToString

            Else
                FillDataSetFromTable(CurrentFileName, _resultDataSet)
            End If

            GetRecordsGrid.DataSource = _resultDataSet.Tables(0)
        Else
            ' An unknown name clears CurrentFileName and returns early, which leaves the schema
            ' and index grids showing their previous content and the connection as it was.
            CurrentFileName = String.Empty
            GetRecordsGrid.ResumeLayout()
            GetRecordsGrid.Visible = True
            Me.Cursor = Cursors.Default
            Return
        End If

        GetTimeLabel.Text = AppHelpers.Resources.GetString(521) + _resultDataSet.Tables(0).Rows.Count.ToString
        GetStatusLabel2.Text = AppHelpers.Resources.GetString(328) & ": " & CurrentFileName

        ' Row auto-sizing starts off and is switched to AllCells only when AutosizeGrid is set and
        ' some column's value type name matches resource 903.
        GetRecordsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        For Each dc As DataGridViewColumn In GetRecordsGrid.Columns
            If AppHelpers.DateTimeDisplayFormat <> String.Empty AndAlso dc.ValueType.Name = AppHelpers.Resources.GetString(918) Then dc.DefaultCellStyle.Format = AppHelpers.DateTimeDisplayFormat
            If AppHelpers.AutosizeGrid AndAlso dc.ValueType.Name = AppHelpers.Resources.GetString(903) Then GetRecordsGrid.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Next


        GetRecordsGrid.ResumeLayout()
        GetRecordsGrid.Visible = True
        GetRecordsGrid.Refresh()

        ' Each column is given its fitted all-cells width once, with auto-sizing off, so later
        ' data or user resizing does not refit it. This has to run after the grid is visible and
        ' refreshed.
        For Each dc As DataGridViewColumn In GetRecordsGrid.Columns
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dc.Width = dc.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True)
        Next

        Me.Cursor = Cursors.Default

        ' Columns exist only after the DataSource is set, so each Apply*ColumnOrder call must
        ' follow its binding. A fill that failed (and said so) leaves no table, and the grid empty.
        RecordData.Clear()
        FillSchemaData(CurrentFileName)
        GetLogGrid.DataSource = If(RecordData.Tables.Count > 0, RecordData.Tables(0), Nothing)
        ApplySchemaColumnOrder()
        GetLogGrid.Refresh()
        For Each dc As DataGridViewColumn In GetLogGrid.Columns
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dc.Width = dc.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True)
        Next

        IndexData.Clear()
        FillIndexData(CurrentFileName)
        GetIndexGrid.DataSource = If(IndexData.Tables.Count > 0, IndexData.Tables(0), Nothing)
        ApplyIndexColumnOrder()
        GetIndexGrid.Refresh()
        For Each dc As DataGridViewColumn In GetIndexGrid.Columns
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dc.Width = dc.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True)
        Next

        ' The connection opened above, or left open by an earlier fill, is closed once all three
        ' grids are loaded.
        AppHelpers.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fills the foreign-key and constraint datasets for CurrentFileName and binds each one to its
    ''' grid with its own column-order routine.
    ''' </summary>
    Public Sub LoadColumnGrids()
        Me.Cursor = Cursors.WaitCursor

        KeyData.Clear()
        FillKeyData()
        BindGridColumns(GetSummaryDetailGrid, KeyData, AddressOf ApplyKeyColumnOrder)

        ConstraintData.Clear()
        LoadDataSet()
        BindGridColumns(GetDetailGrid, ConstraintData, AddressOf ApplyConstraintColumnOrder)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns without touching the grid when the fill produced no table, so the grid keeps its
    ''' earlier binding. The order routine runs only after binding, because columns are generated
    ''' when DataSource is set. Widths are kept at their current values with auto-sizing turned off,
    ''' rather than refitted as LoadTables does.
    ''' </summary>
    Private Sub BindGridColumns(ByVal grid As DataGridView, ByVal data As DataSet, ByVal applyOrder As System.Action)
        If data.Tables.Count = 0 Then Return
        grid.DataSource = data.Tables(0)
        applyOrder.Invoke()
        grid.Refresh()

        For Each dc As DataGridViewColumn In grid.Columns
            Dim width As Integer = dc.Width
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dc.Width = width
        Next
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Reads SQLite's column list for the table into a new RecordData through the shared ColumnInfo
    ''' command and adapter.
    ''' </summary>
    Public Sub FillSchemaData(ByVal tableName As String)

        Try

            AppHelpers.ColumnInfoCommand.Connection = AppHelpers.Connection
            AppHelpers.ColumnInfoCommand.CommandType = CommandType.Text
            AppHelpers.ColumnInfoCommand.CommandText = String.Concat("PRAGMA TABLE_INFO(", AppHelpers.QuoteIdentifier(tableName), ")")

            ' AddWithKey makes Fill also bring in primary-key information for the resulting table.
            AppHelpers.ColumnInfoAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            AppHelpers.ColumnInfoAdapter.SelectCommand = AppHelpers.ColumnInfoCommand
            RecordData = New DataSet

            ' Attaching the command builder to the adapter lets it generate update commands from
            ' this select.
            AppHelpers.ColumnInfoCommandBuilder.DataAdapter = AppHelpers.ColumnInfoAdapter
            AppHelpers.ColumnInfoAdapter.Fill(RecordData)

        Catch erfill As Exception
            ' If the failure happens before the new DataSet is created, RecordData stays the
            ' dataset LoadTables just cleared.
            MessageBox.Show(erfill.Message, AppHelpers.Resources.GetString(350), MessageBoxButtons.OK)
        End Try


    End Sub

    ''' <summary>
    ''' Entry i of colSchOrd is the display index for column i. For each target index, from highest
    ''' to lowest, the first matching column from the right is moved there. For example, "2|0|1" on
    ''' three columns sets column 0 to 2, column 2 to 1 and column 1 to 0, which displays the
    ''' columns as 1, 2, 0.
    ''' </summary>
    Private Sub ApplySchemaColumnOrder()
        Try
            Dim mystr(32) As String
            mystr = SettingsAccess.Settings.colSchOrd.Split("|")
            Dim iCol, iOrd As Integer
            ' Only the first colcnt entries and columns take part, so extra entries are ignored
            ' and extra columns keep their place.
            Dim colcnt As Integer = Math.Min(mystr.Length, GetLogGrid.Columns.Count)


            For iOrd = colcnt - 1 To 0 Step -1
                For iCol = colcnt - 1 To 0 Step -1
                    ' Val turns a non-numeric entry into 0, so such a column competes for display
                    ' index 0.
                    If Val(mystr(iCol)) = iOrd Then
                        GetLogGrid.Columns.Item(iCol).DisplayIndex = iOrd
                        Exit For
                    End If
                Next
            Next

        Catch myex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same scheme as the schema grid, driven by colIndOrd. Here the inner loop scans from the
    ''' left, so with duplicate values the lowest column index wins. Non-numeric entries are
    ''' skipped, and any exception leaves the order partly applied.
    ''' </summary>
    Private Sub ApplyIndexColumnOrder()
        Try

            Dim iCol, iOrd As Integer
            Dim IndOrd() As String

            IndOrd = SettingsAccess.Settings.colIndOrd.Split("|")
            Dim colcnt As Integer = Math.Min(IndOrd.Length, GetIndexGrid.Columns.Count)

            'to rearrange the columns, which have an index from 0 to colcnt-1 we start setting the last one first
            'in case the destination is an already set column, moving from the end to the start we set the highest index first


            For iOrd = colcnt - 1 To 0 Step -1

                For iCol = 0 To colcnt - 1
                    Dim s As String = IndOrd(iCol)
                    Dim n As Integer = 0

                    If Integer.TryParse(s, n) Then
                        If (Integer.Parse(IndOrd(iCol)) = iOrd) Then
                            GetIndexGrid.Columns.Item(iCol).DisplayIndex = iOrd
                            Exit For
                        End If
                    End If
                Next iCol
            Next iOrd

        Catch myex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Applies colKeyOrd to the foreign-key grid using the same highest-first, left-scan matching
    ''' as the index grid.
    ''' </summary>
    Private Sub ApplyKeyColumnOrder()
        Try

            Dim iCol, iOrd As Integer
            Dim KeyOrd() As String

            KeyOrd = SettingsAccess.Settings.colKeyOrd.Split("|")
            Dim colcnt As Integer = Math.Min(KeyOrd.Length, GetSummaryDetailGrid.Columns.Count)

            'to rearrange the columns, which have an index from 0 to colcnt-1 we start setting the last one first
            'in case the destination is an already set column, moving from the end to the start we set the highest index first


            For iOrd = colcnt - 1 To 0 Step -1

                For iCol = 0 To colcnt - 1
                    Dim s As String = KeyOrd(iCol)
                    Dim n As Integer = 0
                    If Integer.TryParse(s, n) Then
                        If (Integer.Parse(KeyOrd(iCol)) = iOrd) Then
                            GetSummaryDetailGrid.Columns.Item(iCol).DisplayIndex = iOrd
                            Exit For
                        End If
                    End If
                Next iCol
            Next iOrd

        Catch myex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Applies colConOrd to the constraint grid using the same matching, and a failed DisplayIndex
    ''' assignment silently ends the ordering.
    ''' </summary>
    Private Sub ApplyConstraintColumnOrder()
        Try


            Dim iCol, iOrd As Integer
            Dim ConOrd() As String

            ConOrd = SettingsAccess.Settings.colConOrd.Split("|")
            Dim colcnt As Integer = Math.Min(ConOrd.Length, GetDetailGrid.Columns.Count)

            'to rearrange the columns, which have an index from 0 to colcnt-1 we start setting the last one first
            'in case the destination is an already set column, moving from the end to the start we set the highest index first


            For iOrd = colcnt - 1 To 0 Step -1

                For iCol = 0 To colcnt - 1
                    Dim s As String = ConOrd(iCol)
                    Dim n As Integer = 0
                    If Integer.TryParse(s, n) Then
                        If (Integer.Parse(ConOrd(iCol)) = iOrd) Then
                            GetDetailGrid.Columns.Item(iCol).DisplayIndex = iOrd
                            Exit For
                        End If
                    End If
                Next iCol
            Next iOrd

        Catch myex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Reads SQLite's index list for the table into a new IndexData through IndexKeyCommand, which
    ''' FillKeyData also reconfigures. Parameters are not cleared here, so any left by FillKeyData
    ''' stay attached to the command.
    ''' </summary>
    Public Sub FillIndexData(ByVal tableName As String)

        Try

            AppHelpers.IndexKeyCommand.Connection = AppHelpers.Connection
            AppHelpers.IndexKeyCommand.CommandType = CommandType.Text
            AppHelpers.IndexKeyCommand.CommandText = String.Concat("PRAGMA INDEX_LIST(", AppHelpers.QuoteIdentifier(tableName), ")")

            AppHelpers.IndexKeyAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            AppHelpers.IndexKeyAdapter.SelectCommand = AppHelpers.IndexKeyCommand
            IndexData = New DataSet

            AppHelpers.IndexKeyCommandBuilder.DataAdapter = AppHelpers.IndexKeyAdapter
            AppHelpers.IndexKeyAdapter.Fill(IndexData)

        Catch erfill As Exception
            MessageBox.Show(erfill.Message, AppHelpers.Resources.GetString(350), MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Takes its table from CurrentFileName rather than an argument, so it must run after
    ''' CurrentFileName has been set, as LoadColumnGrids does.
    ''' </summary>
    Public Sub FillKeyData()

        Try

            AppHelpers.IndexKeyCommand.Connection = AppHelpers.Connection
            AppHelpers.IndexKeyCommand.CommandType = CommandType.Text
            ' The foreign keys of CurrentFileName, the table being shown.
            AppHelpers.IndexKeyCommand.CommandText = "SELECT * FROM pragma_foreign_key_list(@table);"
            ' Parameters are cleared first because the command is reused, and repeated calls would
            ' otherwise add a second @table.
            AppHelpers.IndexKeyCommand.Parameters.Clear()
            AppHelpers.IndexKeyCommand.Parameters.AddWithValue("@table", CurrentFileName)

            AppHelpers.IndexKeyAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            AppHelpers.IndexKeyAdapter.SelectCommand = AppHelpers.IndexKeyCommand
            ' A new DataSet replaces the one LoadColumnGrids cleared, and a failure before this
            ' line leaves the cleared one bound.
            KeyData = New DataSet

            AppHelpers.IndexKeyCommandBuilder.DataAdapter = AppHelpers.IndexKeyAdapter
            AppHelpers.IndexKeyAdapter.Fill(KeyData)

        Catch erfill As Exception
            MessageBox.Show(erfill.Message, AppHelpers.Resources.GetString(350), MessageBoxButtons.OK)
        End Try
    End Sub


#End Region

End Class
