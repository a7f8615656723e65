' Runs the SQL typed in the query box and handles editing in the records grid and the column and
' log grids around it. RunQuery fills in @ or : parameters with values chosen in ParamsForm and
' splits the text into statements. Queries go to the records grid and other statements go to
' ExecuteAndCount; the tree and grids are reloaded afterwards. Grid edits, clipboard actions and
' picture loading all end in EnableEditActions, which sets IsModified and enables the apply and
' undo buttons. Dialogs hand their statement back through AppHelpers.PendingSql or
' AppHelpers.OrderEditorSql, and every path that runs statements closes AppHelpers.Connection
' afterwards.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public NotInheritable Class MainForm
    Inherits Form

#Region "SQL command"

    ''' <summary>
    ''' Runs the whole query box, or only the selected text if there is a selection. It runs each
    ''' statement in turn and reports the elapsed time and the row count. Any exception stops the
    ''' remaining statements, closes an open connection and is shown in a message box; the grid,
    ''' cursor and file size label are reset either way.
    ''' </summary>
    Private Sub RunQuery(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        ' The about dialog with the status message appears before every run while LicenseState is
        ' 1 and fewer than 5 days remain; the query still runs once it is closed.
        If AppHelpers.LicenseState = 1 AndAlso AppHelpers.DaysRemaining < 5 Then
            Dim frmAbout As New AboutForm
            frmAbout.MessageLabel.Text = AppHelpers.StatusMessage
            frmAbout.ShowDialog()
        End If

        Dim rowcount As Integer
        Try
            ' Called before the statement text is read, so whatever it does with pending grid
            ' edits happens before any statement runs.
            SaveChangesIfModified()

            Dim sql As String
            If QueryTextBox.SelectedText.Length > 0 Then
                sql = QueryTextBox.SelectedText.Trim
            Else
                sql = QueryTextBox.Text.Trim
            End If

            Dim columns As New List(Of String)
            ' Collects tokens that start with @ or : followed by a letter and then word
            ' characters, in the order they appear. A token used twice is added twice, but the
            ' second Replace finds nothing left to replace.
            For Each match As Match In Regex.Matches(sql, "([@:][A-Za-z]\w*)", RegexOptions.IgnoreCase)
                columns.Add(match.ToString)
            Next
            ' Substitution is skipped entirely when the exact token :QUERY is present, because
            ' List.Contains is case-sensitive; with no tokens the text runs unchanged.
            If columns.Count > 0 AndAlso Not columns.Contains(":QUERY") Then
                ' The parameter rows are keyed by the file name of the database path, not the full
                ' path.
                Dim tableName As String = IO.Path.GetFileName(AppHelpers.DatabasePath)
                My.Forms.ParamsForm.SetValues(columns)
                My.Forms.ParamsForm.SetFilter(tableName)
                My.Forms.ParamsForm.ShowDialog()

                For Each s As String In columns
                    ' Single quotes in the file name are doubled so the DataTable.Select filter
                    ' stays a valid string literal. The token itself is inserted as is, which is
                    ' safe because the regex only allows letters, digits and underscores after the
                    ' prefix.
                    Dim selectStr As String = "param='" & tableName.Replace("'", "''") & "' AND paramkey='" & s & "'"
                    ' Takes the value from the first matching row of the schema set table. If
                    ' ParamsForm stored no row for this token, indexing (0) throws and the outer
                    ' Catch shows the error before any statement has run.
                    Dim name As String = CStr(AppHelpers.SchemaSet.Tables(CallerValidator.DecodeString(319867660)).Select(selectStr)(0)(CallerValidator.DecodeString(319843552)))
                    sql = sql.Replace(s, name)
                Next
            End If

            ' to avoid last step being gray (not yet started) in ProgressBar:
            sql = sql.Replace(System.Environment.NewLine & CallerValidator.DecodeString(319843569), CallerValidator.DecodeString(319857878))
            ' The separator is the decoded terminator followed by a line break, so a terminator in
            ' the middle of a line does not split the text. Split always returns at least one
            ' element, even for empty text.
            Dim commands As String() = Split(sql, CallerValidator.DecodeString(319857878) & System.Environment.NewLine, , CompareMethod.Binary)
            ' The progress bar and wait cursor appear only for three or more statements, since an
            ' upper bound of 2 means three elements.
            If commands.GetUpperBound(0) > 1 Then
                GetProgressBar().Visible = True
                Me.Cursor = Cursors.WaitCursor
            End If
            ' Reset before the loop so a break requested during an earlier run does not stop this
            ' one; the loop checks the flag before each statement.
            AppHelpers.BreakRequested = False

            Dim stopWatch As New Stopwatch()
            stopWatch.Start()

            For i As Integer = 0 To commands.GetUpperBound(0)
                If AppHelpers.BreakRequested Then
                    Exit For
                End If

                sql = commands(i).Trim
                ' Statements starting with this decoded prefix are run as queries into a fresh
                ' _resultDataSet. All other statements go to ExecuteAndCount, and rowcount keeps
                ' only the count of the last one.
                If sql.StartsWith(CallerValidator.DecodeString(319843530), StringComparison.CurrentCultureIgnoreCase) Then
                    _resultDataSet = New DataSet
                    Me.FillDataSetByQuery(sql, _resultDataSet)
                    ' Only the first result table is shown. A query that returns no table clears
                    ' the grid's source, rows and columns, so no earlier result stays visible.
                    If _resultDataSet.Tables.Count > 0 Then
                        GetRecordsGrid().DataSource = _resultDataSet.Tables(0)

                        GetRecordsGrid().Refresh()
                        ' Each column's width after the refresh is read and then fixed by turning
                        ' off auto-sizing, so the widths stay as they first appeared.
                        For column As Integer = 0 To GetRecordsGrid().Columns.Count - 1
                            Dim colWidth As Integer = GetRecordsGrid().Columns(column).Width
                            GetRecordsGrid().Columns(column).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            GetRecordsGrid().Columns(column).Width = colWidth
                        Next

                        GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827419)) & _resultDataSet.Tables(0).Rows.Count
                        GetStatusLabel2().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828853))
                        GetViewTabs().SelectedIndex = 0
                    Else
                        GetRecordsGrid().DataSource = Nothing
                        GetRecordsGrid().Rows.Clear()
                        GetRecordsGrid().Columns.Clear()
                        GetRecordsGrid().Refresh()
                    End If
                Else
                    rowcount = ExecuteAndCount(sql)
                End If
                ' The bar shows the share completed before this statement finishes. With 4
                ' statements, i = 0..3 gives 0, 25, 50 and 75; it never reaches 100 in the loop.
                GetProgressBar().Value = CInt(100 * i / (commands.GetUpperBound(0) + 1))
            Next
            stopWatch.Stop()

            Dim ts As TimeSpan = stopWatch.Elapsed
            GetStatusLabel().Text = ts.TotalSeconds.ToString("N1") & CallerValidator.DecodeString(319843540)

            ' The connection is closed once, after all statements, not after each one.
            AppHelpers.Connection.Close()
            GetProgressBar().Visible = False

            ' sql still holds the last statement that ran. If it was not a query, the affected-row
            ' label is set and the tree, tables and column grids are reloaded to pick up any
            ' schema change.
            If Not sql.StartsWith(CallerValidator.DecodeString(319843530), StringComparison.CurrentCultureIgnoreCase) Then
                GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828037)) & rowcount 'total rows affected
                Me.RebuildTree()
                Me.LoadTables()
                Me.LoadColumnGrids()
            End If

        Catch ex As Exception
            ' The connection is checked for Nothing and Open first, so an error thrown before it
            ' was opened does not cause a second exception here.
            If AppHelpers.Connection IsNot Nothing AndAlso AppHelpers.Connection.State = ConnectionState.Open Then AppHelpers.Connection.Close()
            GetProgressBar().Visible = False
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' These steps run after both success and failure, so the cursor is never left as the wait
        ' cursor.
        GetRecordsGrid().Visible = True
        Me.Cursor = Cursors.Default
        UpdateFileSizeLabel()

    End Sub
#End Region

    ''' <summary>
    ''' Starting a cell edit, or deleting a row in the handler below, marks the data as modified
    ''' without waiting for the value to be committed.
    ''' </summary>
    Private Sub OnGridCellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles RecordsGrid.CellBeginEdit
        Me.EnableEditActions()
    End Sub
    Private Sub OnGridRowChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles RecordsGrid.UserDeletedRow
        Me.EnableEditActions()
    End Sub

    Private Sub OnGridDataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles RecordsGrid.DataError
        ' Data errors whose exception Source equals the decoded string are silently ignored; all
        ' others are reported with their message.
        If e.Exception.Source.ToString <> CallerValidator.DecodeString(319843488) Then
            MessageBox.Show(e.Exception.Message, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Lays the notes box over the query box with the same position and size and shows the message
    ''' in red. It also shows the save button and disables the cancel and refresh buttons. DoEvents
    ''' lets the overlay paint at once, even while the calling code keeps the UI thread busy.
    ''' </summary>
    Private Sub ShowStatusOverlay(ByVal message As String)
        GetNotesBox().Top = CType(QueryTextBox, Control).Top
        GetNotesBox().Left = CType(QueryTextBox, Control).Left
        GetNotesBox().Size = CType(QueryTextBox, Control).Size
        GetNotesBox().Text = message
        ' Colouring the whole selection and then collapsing it to the start turns all the text red
        ' without leaving it highlighted.
        GetNotesBox().SelectAll()
        GetNotesBox().SelectionColor = Color.Red
        GetNotesBox().Select(0, 0)
        GetNotesBox().Visible = True
        GetNotesBox().BringToFront()
        GetNotesBox().Refresh()
        CType(QueryTextBox, Control).SendToBack()
        GetCountLabel().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627))
        GetSaveButton().Visible = True
        GetCancelButton().Enabled = False
        GetRefreshButton().Enabled = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads a picture file into the current cell as a byte array, but only when the cell's
    ''' formatted value type matches the decoded type name. The last chosen file is saved in the
    ''' settings before reading, so it is kept even if reading fails.
    ''' </summary>
    Private Sub BrowsePicture(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        If GetRecordsGrid().CurrentCell.FormattedValueType.ToString = CallerValidator.DecodeString(319843509) Then
            Dim ofd As OpenFileDialog
            Dim path As String = SettingsAccess.Settings.PicFileName
            ' With no saved path, the dialog opens in the user's Pictures folder.
            If path = String.Empty Then
                path = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            End If

            ofd = OpenFileDialog1
            ofd.Title = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828684))
            ofd.FileName = String.Empty
            ofd.InitialDirectory = path
            ofd.Filter = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828693)) & "|*.png;*.jpg;*.bmp;*.gif;*.tif;*.tiff"

            'handle situation that DB is currently empty (default value) for picture when we open this form
            ' and user clicks on Cancel in Dialog.
            If ofd.ShowDialog() = DialogResult.Cancel Then
                ' Answering Yes clears the cell, enables the edit actions and stops, so the saved
                ' picture folder is kept.
                If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828049)), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    GetRecordsGrid().CurrentCell.Value = Nothing
                    Me.EnableEditActions()
                    Exit Sub
                Else
                    Exit Sub
                End If
            End If

            SettingsAccess.Settings.PicFileName = ofd.FileName

            SettingsAccess.Settings.Save()
            Try
                Using fs As New FileStream(ofd.FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using reader As New StreamReader(fs)
                        ' The array holds fs.Length bytes (upper bound Length - 1), so a zero-byte
                        ' file gives an empty array. Any failure to open or read is swallowed, and
                        ' the edit actions are still enabled afterwards.
                        Dim data(CInt(fs.Length - 1)) As Byte
                        fs.Read(data, 0, CInt(fs.Length))
                        GetRecordsGrid().CurrentCell.Value = data
                    End Using
                End Using
            Catch
            End Try
            Me.EnableEditActions()

            ofd = Nothing
        End If
    End Sub

#Region "Keyboard and mouse in grid"
    ''' <summary>
    ''' Ctrl+V, Ctrl+C and Ctrl+X are checked separately and pass the key event on as the handlers'
    ''' EventArgs.
    ''' </summary>
    Private Sub OnKeyShortcut(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RecordsGrid.KeyDown
        'specific keys
        If e.Control AndAlso e.KeyCode = System.Windows.Forms.Keys.V Then
            Me.PasteSelection(sender, e)
        End If
        If e.Control AndAlso e.KeyCode = System.Windows.Forms.Keys.C Then
            Me.CopySelection(sender, e)
        End If
        If e.Control AndAlso e.KeyCode = System.Windows.Forms.Keys.X Then
            Me.CutSelection(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' On right click, if fewer than two cells are selected, the clicked cell becomes the current
    ''' cell so the menu acts on it; a larger selection is kept. Nothing happens while a cell is
    ''' being edited.
    ''' </summary>
    Private Sub ShowGridContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RecordsGrid.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' HitTest is called late-bound on sender. A click on a header or empty area gives
                ' index -1, so setting CurrentCell throws, the Catch swallows it, and no menu is
                ' shown.
                Dim hti As DataGridView.HitTestInfo = CType(sender.HitTest(e.X, e.Y), DataGridView.HitTestInfo)
                If Not GetRecordsGrid().CurrentCell.IsInEditMode Then
                    If GetRecordsGrid().SelectedCells.Count < 2 Then
                        GetRecordsGrid().CurrentCell = GetRecordsGrid().Item(hti.ColumnIndex, hti.RowIndex)
                    End If
                    ContextMenu2.Show(CType(sender, Control), e.Location)
                End If
            End If

        Catch
            'no error message, keep silence
        End Try
    End Sub
#End Region


#Region "Cut - Copy - Paste standard functions"

    ''' <summary>
    ''' Puts the current cell on the clipboard as an image or as text. When more than one cell is
    ''' selected, that text is replaced by the grid's clipboard content for the whole selection. Any
    ''' error leaves things as they are, without marking an edit.
    ''' </summary>
    Private Sub CutSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Try
            If GetRecordsGrid().CurrentCell.FormattedValueType.ToString = CallerValidator.DecodeString(319843509) Then
                Clipboard.SetImage(CType(GetRecordsGrid().CurrentCell.FormattedValue, Image))
            Else
                Clipboard.SetText(CType(GetRecordsGrid().CurrentCell.FormattedValue, String))
                If GetRecordsGrid().GetCellCount(DataGridViewElementStates.Selected) > 1 Then
                    Try
                        Clipboard.SetDataObject(GetRecordsGrid().GetClipboardContent())
                    Catch ex As Exception
                        ' Copy to clipboard failed.
                    End Try
                End If
            End If
            For i As Integer = 0 To GetRecordsGrid().GetCellCount(DataGridViewElementStates.Selected) - 1
                If CBool(GetRecordsGrid().DataSource.columns(GetRecordsGrid().SelectedCells(i).ColumnIndex).readonly) Then
                    GetRecordsGrid().SelectedCells(i).Value = Nothing
                End If
            Next
            EnableEditActions()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Works like CutSelection but changes no cells and does not mark the data as modified.
    ''' </summary>
    Private Sub CopySelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Try
            If GetRecordsGrid().CurrentCell.FormattedValueType.ToString = CallerValidator.DecodeString(319843509) Then
                Clipboard.SetImage(CType(GetRecordsGrid().CurrentCell.FormattedValue, Image))
            Else
                Clipboard.SetText(CType(GetRecordsGrid().CurrentCell.FormattedValue, String))
                If GetRecordsGrid().GetCellCount(DataGridViewElementStates.Selected) > 1 Then
                    Try
                        Clipboard.SetDataObject(GetRecordsGrid().GetClipboardContent())
                    Catch ex As Exception
                        ' Copy to clipboard failed.
                    End Try
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Pastes an image into a picture-typed cell, or text into other cells. Text containing the
    ''' decoded marker is spread across several cells; any other text goes into the current cell
    ''' only. The data is marked as modified even when the clipboard had nothing to paste.
    ''' </summary>
    Private Sub PasteSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Try
            If GetRecordsGrid().CurrentCell.FormattedValueType.ToString = CallerValidator.DecodeString(319843509) Then
                If Clipboard.ContainsImage Then
                    GetRecordsGrid().CurrentCell.Value = Clipboard.GetImage
                End If
                EnableEditActions()
            Else
                If Clipboard.ContainsText Then
                    Dim s As String = Clipboard.GetText
                    If s.Contains(CallerValidator.DecodeString(319825991)) Then

                        'x-excel with multiline selection in clipboard
                        'see e.g. http://www.eggheadcafe.com/community/aspnet/2/10018047/how-to-copy-multiple-ce.aspx
                        Dim rowActive As Integer = 9999999
                        ' The anchor is the smallest row and the smallest column across the
                        ' selection, taken separately. For example, cells at (row 3, col 5) and
                        ' (row 1, col 7) give an anchor of row 1, col 5; 9999999 only starts the
                        ' minimum search.
                        Dim columnActive As Integer = 9999999
                        If GetRecordsGrid().SelectedCells.Count = 0 Then
                            rowActive = GetRecordsGrid().CurrentCell.RowIndex
                            columnActive = GetRecordsGrid().CurrentCell.ColumnIndex
                        Else
                            For i As Integer = 0 To GetRecordsGrid().SelectedCells.Count - 1
                                If GetRecordsGrid().SelectedCells(i).RowIndex < rowActive Then
                                    rowActive = GetRecordsGrid().SelectedCells(i).RowIndex
                                End If
                                If GetRecordsGrid().SelectedCells(i).ColumnIndex < columnActive Then
                                    columnActive = GetRecordsGrid().SelectedCells(i).ColumnIndex
                                End If
                            Next
                        End If


                        'can handle (maybe) expanded columns, but not expanded rows
                        Dim rows As String() = Regex.Split(s, Environment.NewLine)
                        ' Pasting stops once the target row reaches Rows.Count - 1. Example: in 10
                        ' rows with anchor row 7, lines go to rows 7 and 8, and the third line
                        ' ends the paste; the rows already pasted are still marked as changed.
                        For i As Integer = 0 To rows.GetUpperBound(0)
                            If i + rowActive >= GetRecordsGrid().Rows.Count - 1 Then
                                Exit For
                            End If
                            ' Empty lines, such as the one left after a trailing line break, are
                            ' skipped but still use up a row offset.
                            If rows(i).Length > 0 Then
                                Dim cells As String() = rows(i).Split(ControlChars.Tab)
                                For j As Integer = 0 To cells.GetUpperBound(0)
                                    'don't check for errors: e.g. copy 8 cells, but select and paste in last 5: the last three will go nowhere
                                    Try
                                        ' A tab-separated value past the last column throws, and
                                        ' that single value is dropped without stopping the rest
                                        ' of the paste.
                                        GetRecordsGrid().Rows(rowActive + i).Cells(columnActive + j).Value = cells(j)
                                    Catch
                                        'silent
                                    End Try

                                Next
                            End If
                        Next
                    Else
                        GetRecordsGrid().CurrentCell.Value = s
                    End If
                End If
                EnableEditActions()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The single place where edits are flagged: the modified state and the apply and undo buttons
    ''' all change together.
    ''' </summary>
    Private Sub EnableEditActions()
        IsModified = True
        GetApplyButton().Enabled = True
        GetUndoButton().Enabled = True
    End Sub
#End Region

#Region "Save, delete row"
    ''' <summary>
    ''' On right click in the log grid, the clicked cell becomes current before ContextMenu1 opens.
    ''' Header clicks give -1 indexes and throw, so no menu is shown.
    ''' </summary>
    Private Sub ShowRowContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogGrid.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Dim hti As DataGridView.HitTestInfo = CType(sender.HitTest(e.X, e.Y), DataGridView.HitTestInfo)
                GetLogGrid().CurrentCell = GetLogGrid().Rows(hti.RowIndex).Cells(hti.ColumnIndex)
                ContextMenu1.Show(CType(sender, Control), e.Location)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' With exactly one row in the log grid, it confirms and runs a statement on the whole
    ''' CurrentFileName, then resets the view. Otherwise it confirms and passes the key-cell value
    ''' of the current row to UpdateField.
    ''' </summary>
    Private Sub DeleteRecord(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportMenuItem.Click
        If GetLogGrid().Rows.Count = 1 Then
            If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828022)) & CurrentFileName, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828013)), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim sql As String = CallerValidator.DecodeString(319852643) & AppHelpers.QuoteIdentifier(CurrentFileName)
                Me.ExecuteAndCount(sql)
                AppHelpers.Connection.Close()
                Me.RebuildTree()
                Me.ResetView()
                Me.LoadTables()
            End If
        Else
            Dim indexActiveRow As Integer = GetLogGrid().CurrentRow.Index
            Dim sKeyColumn As String = CType(GetLogGrid().Rows(indexActiveRow).Cells(CallerValidator.DecodeString(319857672)).Value, String)
            If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827999)) & sKeyColumn, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Both names are quoted here because UpdateField puts its arguments into the SQL
                ' unchanged.
                UpdateField(AppHelpers.QuoteIdentifier(CurrentFileName), AppHelpers.QuoteIdentifier(sKeyColumn))
                Me.LoadTables()
                Me.LoadColumnGrids()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a statement from two decoded fragments around tableName and columnName, which callers
    ''' must already have quoted. It runs the statement, closes the connection, rebuilds the tree
    ''' and resets the view, but does not reload the tables.
    ''' </summary>
    Public Sub UpdateField(ByVal tableName As String, ByVal columnName As String)
        Dim sql As String = CallerValidator.DecodeString(319859739) & tableName & CallerValidator.DecodeString(319853590) & columnName
        Me.ExecuteAndCount(sql)
        AppHelpers.Connection.Close()
        Me.RebuildTree()
        Me.ResetView()
    End Sub

    Private Sub OnReplaceClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyMenuItem.Click
        ShowReplaceDialog2()
    End Sub

    ''' <summary>
    ''' Reads the column name and key flag from the current row of the column details grid, then,
    ''' after confirmation, passes them to SaveCellValue with the unquoted CurrentFileName.
    ''' </summary>
    Private Sub OnUpdateRowClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditMenuItem.Click
        SaveChangesIfModified()
        Dim indexActiveRow As Integer = GetColumnDetailsGrid().CurrentRow.Index
        Dim columnName As String = CType(GetColumnDetailsGrid().Rows(indexActiveRow).Cells(CallerValidator.DecodeString(319843815)).Value, String)
        Dim isKeyColumn As Boolean = CBool(GetColumnDetailsGrid().Rows(indexActiveRow).Cells(CallerValidator.DecodeString(319818278)).Value)
        If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828162)) & columnName, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Me.SaveCellValue(CurrentFileName, columnName, isKeyColumn)
            Me.RebuildTree()
            Me.LoadColumnGrids()
        End If
    End Sub

    ''' <summary>
    ''' Chooses between two decoded statement forms. The first is used when the column is a key or
    ''' HasRecord returns True for it, the second otherwise. Both names are quoted here, so callers
    ''' pass them raw.
    ''' </summary>
    Public Sub SaveCellValue(ByVal tableName As String, ByVal columnName As String, ByVal isKeyColumn As Boolean)
        Dim sql As String
        If isKeyColumn OrElse HasRecord(columnName) Then
            sql = CallerValidator.DecodeString(319859739) & AppHelpers.QuoteIdentifier(tableName) & CallerValidator.DecodeString(319860204) & AppHelpers.QuoteIdentifier(columnName)
        Else
            sql = CallerValidator.DecodeString(319857868) & AppHelpers.QuoteIdentifier(tableName) & CallerValidator.DecodeString(319857886) & AppHelpers.QuoteIdentifier(columnName)
        End If
        Me.ExecuteAndCount(sql)
        AppHelpers.Connection.Close()
    End Sub

    Private Sub OnTextEditClickAlt(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowTextEditor()
    End Sub

    ''' <summary>
    ''' The hit indexes come from the grid that was clicked but are applied to the column details
    ''' grid. The decoded menu item is disabled when that row's key flag is set; bad indexes throw
    ''' and are swallowed.
    ''' </summary>
    Private Sub ShowToggleMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SummaryGrid.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Dim hti As DataGridView.HitTestInfo = CType(sender.HitTest(e.X, e.Y), DataGridView.HitTestInfo)
                GetColumnDetailsGrid().CurrentCell = GetColumnDetailsGrid().Rows(hti.RowIndex).Cells(hti.ColumnIndex)
                If CBool(GetColumnDetailsGrid().Rows(hti.RowIndex).Cells(CallerValidator.DecodeString(319818278)).Value) Then
                    GetTreeContextMenu().Items(CallerValidator.DecodeString(319820304)).Enabled = False
                Else
                    GetTreeContextMenu().Items(CallerValidator.DecodeString(319820304)).Enabled = True
                End If
                GetTreeContextMenu().Show(CType(sender, Control), e.Location)
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub OnEditMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry13.Click
        ShowReplaceDialog2()
    End Sub

    Private Sub OnTextEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry12.Click
        ShowTextEditor()
    End Sub

    Private Sub ShowTextEditor()
        SaveChangesIfModified()

        Dim frm As New OrderEditorForm
        Try
            frm.SourceComboBox.Text = CurrentFileName
            frm.ShowDialog()
            ' The dialog hands back the statement to run through AppHelpers.OrderEditorSql. An empty
            ' value means nothing runs and nothing is reloaded.
            If AppHelpers.OrderEditorSql.Length > 0 Then
                Me.ExecuteAndCount(AppHelpers.OrderEditorSql)
                AppHelpers.Connection.Close()
                AppHelpers.PendingSql = String.Empty
                Me.RebuildTree()
                Me.LoadColumnGrids()
            End If
        Finally
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the options dialog for CurrentFileName and runs the statement it leaves in PendingSql.
    ''' PendingSql and ServerName are cleared afterwards so the next dialog starts empty.
    ''' </summary>
    Private Sub ShowReplaceDialog2()
        SaveChangesIfModified()

        Dim frm As New ReportOptionsForm
        Try
            frm.GetTableLabel().Text = CurrentFileName
            frm.GetOptionCheckA().Checked = True
            frm.ShowDialog()
            ' The dialog hands back its statement through AppHelpers.PendingSql. An empty value
            ' means nothing to run.
            If AppHelpers.PendingSql.Length > 0 Then
                ' When the first decoded marker is present and the second is not, the marker is
                ' removed and that statement runs first. PendingSql is then replaced by a second
                ' statement on the quoted table and ServerName, which the next step runs.
                If AppHelpers.PendingSql.Contains(CallerValidator.DecodeString(319843784)) AndAlso Not AppHelpers.PendingSql.Contains(CallerValidator.DecodeString(319843800)) Then
                    AppHelpers.PendingSql = AppHelpers.PendingSql.Replace(CallerValidator.DecodeString(319843784), String.Empty)
                    Me.ExecuteAndCount(AppHelpers.PendingSql)
                    AppHelpers.PendingSql = CallerValidator.DecodeString(319859739) & AppHelpers.QuoteIdentifier(CurrentFileName) & CallerValidator.DecodeString(319860212) & AppHelpers.ServerName
                End If
                Me.ExecuteAndCount(AppHelpers.PendingSql)
                AppHelpers.Connection.Close()
                AppHelpers.PendingSql = String.Empty
                AppHelpers.ServerName = String.Empty
                Dim parentIndex As Integer
                ' The parent index is taken before RebuildTree because rebuilding replaces the
                ' nodes. A level-3 node expands its parent's position; any other node expands its
                ' own position under Nodes(0).Nodes(0).
                If GetFolderTree().SelectedNode.Level = 3 Then
                    parentIndex = GetFolderTree().SelectedNode.Parent.Index
                Else
                    parentIndex = GetFolderTree().SelectedNode.Index
                End If
                Me.RebuildTree()
                GetFolderTree().Nodes(0).Nodes(0).Nodes(parentIndex).Expand()
                Me.ResetView()
                Me.LoadTables()
            End If
        Finally
            frm.Dispose()
        End Try
    End Sub
#End Region

#Region "Help and options"
    Private Sub ShowHelp(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry43.Click

        Dim frmAbout As New AboutForm2
        frmAbout.ShowDialog()

    End Sub

    ''' <summary>
    ''' After the registration dialog the license is checked again. A LicenseState of 2 hides both
    ''' menu entries and their separator and sets the window title to a decoded string.
    ''' </summary>
    Private Sub ShowOptions(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry41.Click

        Dim frmRegistration As New RegistrationForm
        frmRegistration.ShowDialog()

        AppHelpers.CheckLicense()
        If AppHelpers.LicenseState = 2 Then
            MenuEntry41.Visible = False
            MenuEntry42.Visible = False
            MenuSeparator08.Visible = False
            Me.Text = CallerValidator.DecodeString(319857329)
        End If
    End Sub

#End Region


End Class
