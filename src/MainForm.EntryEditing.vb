' Handles menu, tab, grid and tree events on the main form: it opens modal dialogs, runs clipboard
' and undo/redo actions on the query editor, and edits, renames or deletes the item under the
' selected tree node or grid row. Most changing handlers follow one order: SaveChangesIfModified,
' then a confirmation or a prefilled ReportOptionsForm, then SQL through ExecuteAndCount, then a
' method on AppHelpers.Connection called late-bound by name, and last RebuildTree, ResetView and
' LoadTables. The code here reads the result of each edit dialog only through
' AppHelpers.PendingSql, where a non-empty value means there is work to apply. Tree handlers
' depend on node positions: the parent's index is saved before the rebuild and then re-expanded
' under Nodes(0).Nodes(0).
Imports System.ComponentModel
Imports System.IO
Imports System.Net

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows ImportForm prefilled with CurrentFileName, with the delimiter box hidden and the info
    ''' label cleared; nothing runs after the dialog closes.
    ''' </summary>
    Private Sub ShowNewItemDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry22.Click
        Dim prwA As New ImportForm
        prwA.TableComboBox.Text = CurrentFileName
        prwA.Text = AppHelpers.Resources.GetString(My.Resources.strRes319828775)
        prwA.DelimiterComboBox.Visible = False
        prwA.InfoLabel.Text = String.Empty
        prwA.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each tab change walks tabs 1 to 4 and applies the column order of the selected tab while
    ''' saving the order of every other tab. For example, selecting tab 2 calls
    ''' SaveColumnSchemaOrder, ApplyIndexColumnOrder, SaveColumnKeyOrder and
    ''' SaveColumnConnectionOrder, and selecting tab 0 only saves.
    ''' </summary>
    Private Sub RefreshFilterView(sender As Object, e As EventArgs) Handles ViewTabs.SelectedIndexChanged

        If GetViewTabs.SelectedIndex = 1 Then
            ApplySchemaColumnOrder()
        Else : SaveColumnSchemaOrder()
        End If

        If GetViewTabs.SelectedIndex = 2 Then
            ApplyIndexColumnOrder()
        Else : SaveColumnIndexOrder()
        End If

        If GetViewTabs.SelectedIndex = 3 Then
            ApplyKeyColumnOrder()
        Else : SaveColumnKeyOrder()
        End If

        If GetViewTabs.SelectedIndex = 4 Then
            ApplyConstraintColumnOrder()
        Else : SaveColumnConnectionOrder()
        End If


    End Sub

    ''' <summary>
    ''' ApplyGridAutoSize runs after the modal settings dialog closes, so a changed
    ''' AppHelpers.AutosizeGrid takes effect on the records grid at once.
    ''' </summary>
    Private Sub OpenOptionsDialog(sender As Object, e As EventArgs) Handles MenuEntry31.Click
        Dim dlg As New SettingsForm
        dlg.ShowDialog()
        ApplyGridAutoSize()
    End Sub

    ''' <summary>
    ''' Shows ExportForm3 modally; nothing follows it.
    ''' </summary>
    Private Sub OpenAboutDialog(sender As Object, e As EventArgs) Handles MenuEntry29.Click
        Dim frm As New ExportForm3
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' When AppHelpers.FormatOnCutCopy is set, CopySelectionQuoted is used in place of the editor's
    ''' own Cut. Any exception from either path or from the clipboard is dropped without a message.
    ''' </summary>
    Private Sub OnCutClick(sender As Object, e As EventArgs) Handles MenuItem30.Click
        Try
            If AppHelpers.FormatOnCutCopy Then
                CopySelectionQuoted()
            Else
                QueryTextBox.Cut()
            End If

            ' Runs after either branch, so the selection is cleared whichever copy path was taken.
            QueryTextBox.SelectedText = String.Empty
        Catch
        End Try
    End Sub


    Private Sub OnCopyClick(sender As Object, e As EventArgs) Handles MenuItem32.Click
        Try
            If AppHelpers.FormatOnCutCopy Then
                CopySelectionQuoted()
            Else
                QueryTextBox.Copy()
            End If
        Catch
        End Try
    End Sub

    Private Sub OnPasteClick(sender As Object, e As EventArgs) Handles MenuItem29.Click
        Try
            ' Paste is only attempted when the clipboard holds text; clipboard access errors are
            ' ignored.
            If System.Windows.Forms.Clipboard.ContainsText() Then
                QueryTextBox.Paste()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Recomputed each time the menu opens, so the undo, redo and paste items, looked up by key,
    ''' match the editor's state and the clipboard contents at that moment.
    ''' </summary>
    Private Sub OnEditMenuOpening(sender As Object, e As CancelEventArgs) Handles ContextMenu5.Opening
        ContextMenu5.Items(My.Resources.strRes319817267).Enabled = QueryTextBox.UndoEnabled
        ContextMenu5.Items(My.Resources.strRes319831926).Enabled = QueryTextBox.RedoEnabled

        ContextMenu5.Items(My.Resources.strRes319831862).Enabled = System.Windows.Forms.Clipboard.ContainsText()
    End Sub

    Private Sub OnUndoClick(sender As Object, e As EventArgs) Handles MenuItem33.Click
        QueryTextBox.Undo()
    End Sub

    Private Sub OnRedoClick(sender As Object, e As EventArgs) Handles MenuItem31.Click
        QueryTextBox.Redo()
    End Sub

    ''' <summary>
    ''' Hides the notes box and save button, re-enables cancel and refresh, and resets the count
    ''' label text.
    ''' </summary>
    Private Sub ShowEditorView(sender As Object, e As EventArgs) Handles SaveButton.Click
        GetNotesBox.Visible = False
        GetSaveButton.Visible = False
        GetCancelButton.Enabled = True
        GetRefreshButton.Enabled = True
        GetCountLabel.Text = My.Resources.strRes319846820
    End Sub

    Private Sub OpenImportDialog(sender As Object, e As EventArgs) Handles MenuEntry25.Click
        Dim frm As New SqlScriptExportForm
        frm.ShowDialog()
        ' DoEvents lets queued window messages run after the dialog closes and before the tree is
        ' rebuilt.
        Application.DoEvents()
        RebuildTree()
    End Sub

    Private Sub RenameCurrentItem(sender As Object, e As EventArgs) Handles GroupMenuItem.Click
        ' InputBox returns an empty string on Cancel as well as on a blank entry, so both leave
        ' the item unchanged.
        Dim strTableName = InputBox(String.Format(AppHelpers.Resources.GetString(My.Resources.strRes319828322), CurrentFileName), AppHelpers.Resources.GetString(My.Resources.strRes319828309), CurrentFileName)
        If strTableName = String.Empty Then
            Exit Sub
        End If
        ' The statement is built by concatenating resource fragments around the old name
        ' (CurrentFileName) and the new one.
        ExecuteAndCount(My.Resources.strRes319846846 & CurrentFileName & My.Resources.strRes319873040 & strTableName & My.Resources.strRes319861375)
        CallByName(AppHelpers.Connection, My.Resources.strRes319861280, CallType.Method)
        ' CurrentFileName takes the new name before the tree and view are rebuilt.
        CurrentFileName = strTableName
        RebuildTree()
        ResetView()
    End Sub

    Private Sub EditSelectedEntry(sender As Object, e As EventArgs) Handles RefreshMenuItem.Click

        ' Acts only on a node three levels deep whose grandparent's text equals a localized
        ' resource string; any other selection does nothing.
        If GetFolderTree.SelectedNode.Level = 3 AndAlso GetFolderTree.SelectedNode.Parent.Parent.Text = AppHelpers.Resources.GetString(My.Resources.strRes319827335) Then
            SaveChangesIfModified()

            Dim prwA As New ReportOptionsForm
            prwA.TargetComboBox.Text = GetFolderTree.SelectedNode.Parent.Text
            prwA.TargetComboBox.Enabled = False

            prwA.NameTextBox.Text = CStr(GetFolderTree.SelectedNode.Tag)
            ' The node's position among its siblings is used as the row index into
            ' RecordData.Tables(0), so the dialog shows the correct data only if those rows are in
            ' the same order as the parent's child nodes.
            Dim intIndex As Integer = GetFolderTree.SelectedNode.Index

            prwA.IncludeDataCheckBox.Checked = RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868532).ToString = My.Resources.strRes319878447
            Dim varType = RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319855996).ToString

            ' Four specific stored type values get a suffix appended before being shown in
            ' KindComboBox; other values are shown as stored.
            If varType = My.Resources.strRes319860977 OrElse varType = My.Resources.strRes319860941 OrElse varType = My.Resources.strRes319826044 OrElse varType = My.Resources.strRes319878555 Then
                varType = varType & My.Resources.strRes319860177
            End If
            prwA.KindComboBox.Text = varType
            prwA.ScriptTextBox.Text = RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868582).ToString

            ' Two layouts: when the column keyed by strRes319855553 is DBNull, width and height
            ' come from two other columns (each blank when null) with one label pair; otherwise
            ' from strRes319826658 and strRes319855553 with the other label pair.
            If IsDBNull(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319855553)) Then
                If IsDBNull(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868618)) Then
                    prwA.WidthTextBox.Text = String.Empty
                Else
                    prwA.WidthTextBox.Text = CStr(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868618))
                End If
                If IsDBNull(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868626)) Then
                    prwA.HeightTextBox.Text = String.Empty
                Else
                    prwA.HeightTextBox.Text = CStr(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868626))
                End If
                prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861026)
                prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861054)
            Else
                prwA.WidthTextBox.Text = CStr(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319826658))
                prwA.HeightTextBox.Text = CStr(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319855553))
                prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319858197)
                prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861002)
            End If

            ' The path field is only set when the column holds a value; otherwise it keeps the
            ' form's default.
            If Not IsDBNull(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868486)) Then
                prwA.PathTextBox.Text = CStr(RecordData.Tables(0).Rows(intIndex).Item(My.Resources.strRes319868486))
            End If

            prwA.NameTextBox.Enabled = False
            prwA.ShowDialog()

            ' A non-empty AppHelpers.PendingSql after the dialog closes is taken to mean the
            ' dialog produced a change that must be committed and shown.
            If AppHelpers.PendingSql.Length > 0 Then
                CallByName(AppHelpers.Connection, My.Resources.strRes319861280, CallType.Method)

                ' The parent's index is read before RebuildTree so the same branch can be expanded
                ' again; this assumes the parent keeps that position under Nodes(0).Nodes(0) in
                ' the rebuilt tree.
                Dim nodeIndex = GetFolderTree.SelectedNode.Parent.Index
                RebuildTree()
                GetFolderTree.Nodes(0).Nodes(0).Nodes(nodeIndex).Expand()


                ResetView()
                LoadTables()


            End If
        End If

    End Sub

    Private Sub CheckForUpdates(sender As Object, e As EventArgs) Handles MenuEntry39.Click
        Try
            ' The wait cursor is reset to default after the download and also in the Catch, so it
            ' is restored whether the request succeeds or fails.
            Cursor = Cursors.WaitCursor

            Dim client As New WebClient()
            ' ServicePointManager settings are process-wide, so forcing TLS 1.2 here also affects
            ' later web requests in the application.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            System.Net.ServicePointManager.DefaultConnectionLimit = 9999
            Dim newestVersion As String = client.DownloadString(My.Resources.strRes319846784)

            Cursor = Cursors.Default

            ' Both strings are parsed into Version objects; a response that does not parse throws
            ' and lands in the Catch as a message box.
            Dim server As New Version(newestVersion)
            ' The current version is made from Major, Minor and Build joined by a separator
            ' resource; Revision is left out. If the server parses to 2.5.0 and the running build
            ' is 2.4.7, CompareTo is positive and the user is offered the update.
            Dim current As New Version(My.Application.Info.Version.Major & My.Resources.strRes319857886 & My.Application.Info.Version.Minor & My.Resources.strRes319857886 & My.Application.Info.Version.Build)
            If server.CompareTo(current) <= 0 Then
                MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319827441), My.Resources.strRes319840976, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319827406), My.Resources.strRes319840976, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim webcontent As New ProcessStartInfo()
                    ' UseShellExecute lets the shell open FileName with its default handler
                    ' instead of needing it to be an executable.
                    webcontent.UseShellExecute = True
                    webcontent.FileName = My.Resources.strRes319848008
                    Dim yo As New Process
                    yo.StartInfo = webcontent
                    yo.Start()
                End If
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DeleteSelectedEntry(sender As Object, e As EventArgs) Handles ZoomOutMenuItem.Click
        ' The parent node's text is the container name and the selected node's Tag is the item's
        ' identifier.
        Dim strTempTableName = GetFolderTree.SelectedNode.Parent.Text
        Dim strTableIDSelected = CStr(GetFolderTree.SelectedNode.Tag)

        ' When the selected item is the only child, the confirmation and the statement target the
        ' whole parent by name, followed by the connection call and a full refresh; Exit Sub skips
        ' the rest.
        If GetFolderTree.SelectedNode.Parent.Nodes.Count = 1 Then
            If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319828022) & strTempTableName, AppHelpers.Resources.GetString(My.Resources.strRes319828013), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ExecuteAndCount(My.Resources.strRes319847985 & AppHelpers.QuoteIdentifier(strTempTableName))
                CallByName(AppHelpers.Connection, My.Resources.strRes319861280, CallType.Method)

                RebuildTree()
                ResetView()
                LoadTables()
                Exit Sub
            End If
        Else
            ' With siblings left, only the selected item is removed via UpdateField with both
            ' names quoted, and the parent's branch is re-expanded by the index saved before the
            ' rebuild; declining either prompt changes nothing.
            If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319827999) & strTableIDSelected, AppHelpers.Resources.GetString(My.Resources.strRes319828013), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim nodeIndexBeforeDeleted = GetFolderTree.SelectedNode.Parent.Index

                UpdateField(AppHelpers.QuoteIdentifier(strTempTableName), AppHelpers.QuoteIdentifier(strTableIDSelected))

                RebuildTree()
                GetFolderTree.Nodes(0).Nodes(0).Nodes(nodeIndexBeforeDeleted).Expand()

                ResetView()
                LoadTables()

            End If
        End If
    End Sub

    Private Sub ApplyNodeChange(sender As Object, e As EventArgs) Handles ToolsMenuItem.Click
        SaveChangesIfModified()

        Dim strSelectedItem = GetFolderTree.SelectedNode.Text
        ' Image index 5 marks the node kind passed to SaveCellValue as the third argument.
        Dim boolIsAView = GetFolderTree.SelectedNode.SelectedImageIndex = 5
        Dim strTabletag = CStr(GetFolderTree.SelectedNode.Tag)
        If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319828162) & strSelectedItem, AppHelpers.Resources.GetString(My.Resources.strRes319828013), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            SaveCellValue(strTabletag, strSelectedItem, boolIsAView)
            RebuildTree()
            ResetView()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub EditSelectedRow(sender As Object, e As EventArgs) Handles ImportMenuItem.Click
        ' The row index is read before SaveChangesIfModified runs, so the dialog is filled from
        ' the row that was current when the menu was clicked.
        Dim iRow = GetLogGrid.CurrentRow.Index
        SaveChangesIfModified()

        Dim prwA As New ReportOptionsForm

        prwA.TargetComboBox.Text = CurrentFileName
        prwA.TargetComboBox.Enabled = False

        prwA.NameTextBox.Text = CStr(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319857672).Value)
        prwA.PathTextBox.Text = CStr(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868486).Value & String.Empty)
        prwA.IncludeDataCheckBox.Checked = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868532).Value = My.Resources.strRes319878447
        Dim varType = CStr(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855996).Value)

        ' Same four-type suffix rule as in EditSelectedEntry, read from log grid cells instead of
        ' RecordData.
        If varType = My.Resources.strRes319860977 OrElse varType = My.Resources.strRes319860941 OrElse varType = My.Resources.strRes319826044 OrElse varType = My.Resources.strRes319878555 Then
            varType = varType & My.Resources.strRes319860177
        End If
        prwA.KindComboBox.Text = varType

        prwA.ScriptTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868582).Value.ToString


        ' Same two-layout choice as in EditSelectedEntry, keyed on the same cell being DBNull.
        If IsDBNull(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855553).Value) Then
            prwA.WidthTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868618).Value.ToString
            prwA.HeightTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868626).Value.ToString
            prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861026)
            prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861054)
        Else
            prwA.WidthTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319826658).Value.ToString
            prwA.HeightTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855553).Value.ToString
            prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319858197)
            prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861002)
        End If

        prwA.NameTextBox.Enabled = False

        prwA.ShowDialog()

        If AppHelpers.PendingSql.Length > 0 Then
            ' Unlike EditSelectedEntry, this path runs the pending SQL itself, commits it through
            ' the connection method called by name, and refreshes the tables and column grids.
            ExecuteAndCount(AppHelpers.PendingSql)

            CallByName(AppHelpers.Connection, My.Resources.strRes319861280, CallType.Method)

            ' Clearing PendingSql afterwards keeps a later handler from seeing and rerunning the
            ' same statement.
            AppHelpers.PendingSql = String.Empty

            ResetView()
            LoadTables()
            LoadColumnGrids()
        End If


    End Sub

    Private Sub EditSelectedColumnRecord(sender As Object, e As EventArgs) Handles MenuItem13.Click
        ' The current records-grid column's header text is mapped to a log row by scanning column
        ' 3 of RecordData.Tables(0).
        Dim iColumn As Integer = GetRecordsGrid.CurrentCell.ColumnIndex
        Dim strColumn = GetRecordsGrid.Columns.Item(iColumn).HeaderText
        Dim iRow = 0
        ' The loop runs to the log grid's row count but reads RecordData rows, so both must hold
        ' the same rows in the same order; the last match wins, and when nothing matches iRow
        ' stays 0 and the first row is edited.
        For I = 0 To GetLogGrid.RowCount - 1
            If RecordData.Tables(0).Rows(I).Item(3).ToString = strColumn Then
                iRow = I
            End If
        Next
        SaveChangesIfModified()

        Dim prwA As New ReportOptionsForm

        prwA.TargetComboBox.Text = CurrentFileName
        prwA.TargetComboBox.Enabled = False

        ' From here the flow mirrors EditSelectedRow, without the path field.
        prwA.NameTextBox.Text = CStr(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319857672).Value)

        prwA.IncludeDataCheckBox.Checked = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868532).Value = My.Resources.strRes319878447
        Dim varType = CStr(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855996).Value)
        If varType = My.Resources.strRes319860977 OrElse varType = My.Resources.strRes319860941 OrElse varType = My.Resources.strRes319826044 OrElse varType = My.Resources.strRes319878555 Then
            varType = varType & My.Resources.strRes319860177
        End If

        prwA.KindComboBox.Text = varType
        prwA.ScriptTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868582).Value.ToString


        If IsDBNull(GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855553).Value) Then
            prwA.WidthTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868618).Value.ToString
            prwA.HeightTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319868626).Value.ToString
            prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861026)
            prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861054)
        Else
            prwA.WidthTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319826658).Value.ToString
            prwA.HeightTextBox.Text = GetLogGrid.Rows(iRow).Cells(My.Resources.strRes319855553).Value.ToString
            prwA.ModeLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319858197)
            prwA.ValueLabel.Text = AppHelpers.Resources.GetString(My.Resources.strRes319861002)
        End If

        prwA.NameTextBox.Enabled = False
        prwA.ShowDialog()

        If AppHelpers.PendingSql.Length > 0 Then
            ExecuteAndCount(AppHelpers.PendingSql)
            CallByName(AppHelpers.Connection, My.Resources.strRes319861280, CallType.Method)

            AppHelpers.PendingSql = String.Empty
            ResetView()

            LoadTables()
            LoadColumnGrids()

        End If
    End Sub

    Private Sub ShowEditorContextMenu(sender As Object, e As MouseEventArgs) Handles NotesBox.MouseUp
        ' Only a right button release opens ContextMenu4, at the click point relative to the notes
        ' box; any failure to show it is ignored.
        If e.Button = MouseButtons.Right Then
            Try
                ContextMenu4.Show(CType(sender, Control), e.Location)
            Catch
            End Try
        End If
    End Sub

    Private Sub OnCopySelectedText(sender As Object, e As EventArgs) Handles MenuItem27.Click
        Try
            ' Clipboard.SetText throws on an empty string, so with nothing selected the Catch
            ' swallows it and the clipboard is left unchanged.
            System.Windows.Forms.Clipboard.SetText(GetNotesBox.SelectedText)
        Catch
        End Try
    End Sub

    Private Sub AutoResizeCurrentCell(sender As Object, e As DataGridViewCellEventArgs) Handles RecordsGrid.CellContentClick
        ' With global auto-size off, clicking cell content resizes just that row and column to
        ' fit; with it on, the grid already sizes all cells.
        If Not AppHelpers.AutosizeGrid Then
            GetRecordsGrid.AutoResizeRow(GetRecordsGrid.CurrentCell.RowIndex)
            GetRecordsGrid.AutoResizeColumn(GetRecordsGrid.CurrentCell.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' On: columns and rows fit all cells. Off: columns fit only displayed cells and rows are not
    ''' auto-sized. Called after the settings dialog closes.
    ''' </summary>
    Private Sub ApplyGridAutoSize()
        If AppHelpers.AutosizeGrid Then
            GetRecordsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            GetRecordsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            GetRecordsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            GetRecordsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
    End Sub

    Private Sub CutSelectedText(sender As Object, e As EventArgs)
        ' Guarded so Cut is only called when text is selected.
        If QueryTextBox.SelectedText <> String.Empty Then
            QueryTextBox.Cut()
        End If
    End Sub

    Private Sub OnSelectAllClick(sender As Object, e As EventArgs) Handles MenuItem28.Click
        QueryTextBox.SelectAll()
    End Sub

    Private Sub OnFindClick(sender As Object, e As EventArgs) Handles MenuItem18.Click
        QueryTextBox.ShowFindDialog()
    End Sub

    Private Sub OnReplaceClick2(sender As Object, e As EventArgs) Handles MenuItem21.Click
        QueryTextBox.ShowReplaceDialog()
    End Sub

    Private Sub DeleteSelectedItem2(sender As Object, e As EventArgs) Handles MenuItem2.Click
        ' Saves pending edits before the confirmation so the delete acts on committed data.
        SaveChangesIfModified()

        Dim strSelectedItem = GetFolderTree.SelectedNode.Text
        Dim strTabletag = CStr(GetFolderTree.SelectedNode.Tag)
        If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319828257) & strSelectedItem, AppHelpers.Resources.GetString(My.Resources.strRes319828013), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The statement is a resource prefix, the quoted node Tag, a middle resource and the
            ' quoted node text; unlike the rename and edit paths, no connection method is called
            ' afterwards.
            Dim strIndexQuery = My.Resources.strRes319859739 & AppHelpers.QuoteIdentifier(strTabletag) & My.Resources.strRes319860204 & AppHelpers.QuoteIdentifier(strSelectedItem)

            ExecuteAndCount(strIndexQuery)

            RebuildTree()

            ResetView()

        End If
    End Sub

    Private Sub DeleteSelectedRow(sender As Object, e As EventArgs) Handles MenuItem23.Click

        SaveChangesIfModified()

        ' Builds the same statement shape as DeleteSelectedItem2, but fills the Tag slot with the
        ' quoted strRes319859950 cell and the name slot with the strRes319859507 cell of the
        ' current detail row.
        Dim iRow = GetDetailGrid.CurrentRow.Index

        Dim strIndexName = CStr(GetDetailGrid.Rows(iRow).Cells(My.Resources.strRes319859507).Value)
        Dim strIndexColumns = CStr(GetDetailGrid.Rows(iRow).Cells(My.Resources.strRes319859950).Value)
        If MessageBox.Show(AppHelpers.Resources.GetString(My.Resources.strRes319828257) & strIndexName, AppHelpers.Resources.GetString(My.Resources.strRes319828013), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim strSqlQuery = My.Resources.strRes319859739 & AppHelpers.QuoteIdentifier(strIndexColumns) & My.Resources.strRes319860204 & AppHelpers.QuoteIdentifier(strIndexName)

            ExecuteAndCount(strSqlQuery)
            ' Refreshes the tree and the column grids but does not reset the view, unlike the
            ' tree-based delete.
            RebuildTree()

            LoadColumnGrids()

        End If
    End Sub

    Private Sub OnGridContextMenu(sender As Object, e As MouseEventArgs) Handles DetailGrid.MouseUp
        If e.Button = MouseButtons.Right Then
            Try
                ' The hit test is run late-bound by member name with the mouse coordinates and
                ' cast to HitTestInfo.
                Dim hti As DataGridView.HitTestInfo = CType(CallByName(sender, My.Resources.strRes319843593, CallType.Get, e.X, e.Y), DataGridView.HitTestInfo)
                ' Moving the current cell to the clicked cell makes the menu actions apply to the
                ' row under the mouse. A click outside any row gives index -1, Rows(-1) throws,
                ' and the Catch skips showing the menu.
                GetDetailGrid.CurrentCell = GetDetailGrid.Rows(hti.RowIndex).Cells(hti.ColumnIndex)
                ContextMenu3.Show(CType(sender, Control), e.Location)
            Catch
            End Try
        End If
    End Sub

    Private Sub OpenScriptFile2(sender As Object, e As EventArgs) Handles MenuEntry33.Click
        Try
            With OpenFileDialog1
                .FileName = String.Empty
                ' Starts in the folder of the last saved script path, or in a subfolder of the
                ' user's Documents folder when none is saved.
                Dim strFolder As String = SettingsAccess.Settings.ScriptFilename
                If strFolder = String.Empty Then
                    strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), My.Resources.strRes319863903)
                Else
                    strFolder = Path.GetDirectoryName(strFolder)
                End If
                .InitialDirectory = strFolder
                .Title = AppHelpers.Resources.GetString(My.Resources.strRes319828285)
                .Filter = My.Resources.strRes319878810
                .DefaultExt = My.Resources.strRes319878976
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Cursor = Cursors.WaitCursor
                    ' Warnings are turned off while the script runs; ShowWarnings and the cursor
                    ' are restored after the Try, so that also happens when an exception is shown.
                    AppHelpers.ShowWarnings = False
                    ExecuteScriptFile(.FileName)
                End If
                ' Saved even when the dialog is cancelled. Because FileName was cleared above, a
                ' cancel stores an empty string and the next open falls back to the Documents
                ' subfolder.
                SettingsAccess.Settings.ScriptFilename = .FileName
                SettingsAccess.Settings.Save()
            End With
            UpdateFileSizeLabel()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Cursor = Cursors.Default
        AppHelpers.ShowWarnings = True
    End Sub

    Friend Sub UpdateFileSizeLabel()
        Try
            ' Reads the file path from one status strip item's text and writes the formatted size
            ' to another.
            Dim FI As New FileInfo(StatusStrip1.Items(My.Resources.strRes319821103).Text)
            Dim bytes As Long = FI.Length
            Dim dExtension As String
            ' The unit is picked by powers of 1024, and dividing Long by Long gives a Double. For
            ' example, 5,242,880 bytes is not below 1,048,576 but is below 1,073,741,824, so
            ' 5242880 / 1048576 = 5 goes to the third format.
            Select Case bytes
                Case Is < 1024
                    dExtension = String.Format(My.Resources.strRes319847939, bytes)
                Case Is < 1048576
                    dExtension = String.Format(My.Resources.strRes319847954, bytes / 1024)
                Case Is < 1073741824
                    dExtension = String.Format(My.Resources.strRes319848162, bytes / 1048576)
                Case Is < 1099511627776
                    dExtension = String.Format(My.Resources.strRes319848178, bytes / 1073741824)
                Case Else
                    dExtension = String.Format(My.Resources.strRes319848130, bytes / 1099511627776)
            End Select
            StatusStrip1.Items(My.Resources.strRes319821136).Text = dExtension
        Catch
            ' Any failure, such as a missing file or an empty path, leaves the size label blank.
            StatusStrip1.Items(My.Resources.strRes319821136).Text = String.Empty
        End Try

        ' Image 9 or 10 is chosen by whether AppHelpers.DatabasePassword is null or empty; this
        ' runs even when reading the size failed.
        StatusStrip1.Items(My.Resources.strRes319821292).Image = If(String.IsNullOrEmpty(AppHelpers.DatabasePassword), GetTreeIcons.Images(9), GetTreeIcons.Images(10))

    End Sub

    Private Sub OpenViewerForm(sender As Object, e As EventArgs) Handles MenuEntry32.Click
        ' Shown with Show rather than ShowDialog, so the main form stays usable while it is open.
        Dim li As New SystemReportForm
        li.Show()
    End Sub

End Class
