' Lets the user rename columns and foreign keys by reading the schema from dictionary views such
' as user_tab_cols, user_constraints, user_cons_columns and all_ind_columns through FillDataSet,
' building DDL text in StringBuilders and running it through ExecuteAndCount. Menu and grid
' handlers take a name from the selected tree node or grid row and pass it to the rename routines.
' After a schema change the routines refresh AppHelpers.Connection and then call RebuildTree,
' ResetView, LoadTables and LoadColumnGrids, in that order. The rest of the file handles the query
' editor (highlighting, drag and drop, button state, running scripts) and runs the SQL that
' dialogs leave in the shared AppHelpers fields.
Imports SQLTextBoxNS
Imports System.Text.RegularExpressions
Imports System.Security.Permissions

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds five scripts (constraint drops, column adds, alter-column text, an optional
    ''' re-created reference constraint and the constraint re-creation) and then runs them in a
    ''' fixed order: drops first, re-creations last. Each script holds statements joined by ";" plus
    ''' a newline, because the execution loops split on exactly that separator.
    ''' </summary>
    Private Sub RenameColumnWithKeys(ByVal sourceName As String, ByVal oldName As String)
        Dim ds As DataSet
        Dim i, j, z, k As Integer
        Dim line As String
        Dim lines() As String
        Dim fkName As String
        Dim colName As String
        Dim tableToAlter As String
        Dim cld As String
        Dim alterTable, dropCode, alterColumn, newTableCode, fkCode As System.Text.StringBuilder
        Dim childs, oldChilds As System.Text.StringBuilder
        Dim ALTTAB As String

        Dim newcolname As String
        ' InputBox returns an empty string when the user cancels, so cancelling is handled by the
        ' next check.
        newcolname = InputBox(String.Format(AppHelpers.Resources.GetString("δ"), oldName), AppHelpers.Resources.GetString("ΰ"), oldName)

        If newcolname = String.Empty Then Exit Sub

        ds = New DataSet
        ' The always-false filter returns no rows, but the DataSet still gets the table's column
        ' list, which is all that is needed here.
        FillDataSet("select * from " & sourceName & " where 1=2;", ds)

        ' With no columns this declares arytabs(-1), an empty array, and the loops below do nothing.
        Dim arytabs(ds.Tables(0).Columns.Count - 1) As String
        For i = 0 To ds.Tables(0).Columns.Count - 1
            arytabs(i) = ds.Tables(0).Columns(i).ColumnName
        Next

        ' Runs parallel to arytabs: slot z holds the constraint name found for column z, or an
        ' empty string when the lookup returns no rows.
        Dim aryFKSperTable(arytabs.GetUpperBound(0)) As String
        For z = 0 To arytabs.GetUpperBound(0)
            ds.Clear()
            FillDataSet(CallerValidator.brl(319869257) & sourceName & CallerValidator.brl(319869322) & arytabs(z) & CallerValidator.brl(319858939) & sourceName & CallerValidator.brl(319869334) & arytabs(z) & CallerValidator.brl(319858955), ds)

            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the first matching row is kept, so a column in several constraints
                ' contributes just one name here.
                aryFKSperTable(z) = ds.Tables(0).Rows(0).Item("CONSTRAINT_NAME")
            Else
                aryFKSperTable(z) = String.Empty
            End If
        Next

        alterTable = New System.Text.StringBuilder
        dropCode = New System.Text.StringBuilder
        For z = 0 To aryFKSperTable.GetUpperBound(0)
            fkName = aryFKSperTable(z)

            If fkName <> String.Empty Then
                ds.Clear()
                ' The result is read in pairs of rows, so an odd row count puts Rows(i + 1) out of
                ' range on the last pass.
                FillDataSet(CallerValidator.brl(319859180) & fkName & CallerValidator.brl(319860438) & fkName & CallerValidator.brl(319860612), ds)

                ' A newline goes in before each later constraint's text, so a ";" followed by that
                ' newline separates the statements for the Split calls further down.
                If alterTable.Length > 0 Then alterTable.AppendLine()

                childs = New System.Text.StringBuilder
                oldChilds = New System.Text.StringBuilder

                ' Rows with a position above 1 are buffered in childs and oldChilds, and the
                ' position-1 pair writes the statement. Because Insert(0, ...) prepends, pairs
                ' that arrive at positions 3 and then 2 leave the position-2 column first in the
                ' buffer, right after the position-1 column.
                For i = 0 To ds.Tables(0).Rows.Count - 1 Step 2
                    If ds.Tables(0).Rows(i).Item("COLUMN_POSITION") > 1 Then
                        colName = ds.Tables(0).Rows(i + 1).Item("COLUMN_NAME")
                        childs.Insert(0, CallerValidator.brl(319857703) & AppHelpers.QuoteIdentifier(colName))
                        colName = ds.Tables(0).Rows(i).Item("COLUMN_NAME")
                        oldChilds.Insert(0, CallerValidator.brl(319857703) & AppHelpers.QuoteIdentifier(colName))
                    Else
                        ' When the constraint name is already wrapped in double quotes, two brl
                        ' fragments are added around it before it goes to QuoteIdentifier.
                        If fkName.StartsWith("""") AndAlso fkName.EndsWith("""") Then
                            fkName = CallerValidator.brl(319857712) & fkName & CallerValidator.brl(319858072)
                        End If

                        ' The statement takes its table from the referencing row (i + 1) and its
                        ' target from the referenced row (i). The buffered extra columns go
                        ' straight after the leading column on each side.
                        alterTable.Append("alter table " & AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item(CallerValidator.brl(319859950))) & CallerValidator.brl(319859914) & AppHelpers.QuoteIdentifier(fkName) & CallerValidator.brl(319859921))
                        colName = ds.Tables(0).Rows(i + 1).Item("COLUMN_NAME")
                        alterTable.Append(AppHelpers.QuoteIdentifier(colName) & childs.ToString & CallerValidator.brl(319859878) & AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i).Item(CallerValidator.brl(319859850))) & CallerValidator.brl(319859861))
                        colName = ds.Tables(0).Rows(i).Item("COLUMN_NAME")
                        alterTable.Append(AppHelpers.QuoteIdentifier(colName) & oldChilds.ToString & CallerValidator.brl(319858239))

                        ' The two optional clauses come from fields of the referenced row: a
                        ' non-empty value is appended after a prefix, and an empty one is replaced
                        ' by a fixed fragment.
                        If ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860078)) <> String.Empty Then
                            alterTable.Append(CallerValidator.brl(319860080) & ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860078)))
                        Else
                            alterTable.Append(CallerValidator.brl(319860034))
                        End If

                        If ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860013)) <> String.Empty Then
                            alterTable.Append(CallerValidator.brl(319860031) & ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860013)))
                        Else
                            alterTable.Append(CallerValidator.brl(319859969))
                        End If

                        alterTable.Append(";"c)
                        ' The buffers are emptied so the next constraint's extra columns don't
                        ' carry over into it.
                        childs.Length = 0
                        oldChilds.Length = 0

                        ' Each re-created constraint gets a matching drop for the same table and
                        ' name, so dropCode and alterTable stay one-to-one.
                        If dropCode.Length > 0 Then dropCode.AppendLine()
                        dropCode.Append("alter table " & AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item(CallerValidator.brl(319859950))) & CallerValidator.brl(319860204) & AppHelpers.QuoteIdentifier(fkName) & ";")
                    End If
                Next
            End If
        Next

        alterColumn = New System.Text.StringBuilder
        newTableCode = New System.Text.StringBuilder

        ds.Clear()
        ' The table name is compared as a quoted literal, so it must match the stored name
        ' exactly, including case.
        FillDataSet("select * from user_tab_cols where table_name='" & sourceName & "' order by column_id;", ds)

        ' When the table has no columns, this declares an empty array and the loop below does
        ' nothing.
        Dim badcols2(ds.Tables(0).Rows.Count - 1) As String
        For i = 0 To ds.Tables(0).Rows.Count - 1
            badcols2(i) = ds.Tables(0).Rows(i).Item(CallerValidator.brl(319858506))
        Next

        For z = 0 To badcols2.GetUpperBound(0)
            ds.Clear()
            ' Within each column's result, a row at position 1 starts a new statement and rows at
            ' other positions extend the current one.
            FillDataSet(CallerValidator.brl(319832330) & badcols2(z) & CallerValidator.brl(319858652) & sourceName & CallerValidator.brl(319832466), ds)
            For k = 0 To ds.Tables(0).Rows.Count - 1
                If Val(ds.Tables(0).Rows(k).Item("COLUMN_POSITION")) = 1 Then
                    If alterColumn.Length > 0 Then alterColumn.AppendLine()

                    ' A nullable value of -1 selects NULL, and any other value selects NOT NULL.
                    If ds.Tables(0).Rows(k)("nullable") = -1 Then
                        cld = "NULL"
                    Else
                        cld = "NOT NULL"
                    End If

                    tableToAlter = ds.Tables(0).Rows(k)(CallerValidator.brl(319858506))
                    ' The new name reaches the column script only through this substitution, when
                    ' the looked-up value equals oldName.
                    If tableToAlter = oldName Then tableToAlter = newcolname

                    alterColumn.Append(cld & CallerValidator.brl(319857712) & tableToAlter & CallerValidator.brl(319857743) & ds.Tables(0).Rows(k)(CallerValidator.brl(319857756)) & CallerValidator.brl(319857709))
                Else

                    ' The last two characters left by the previous row are cut before a separator
                    ' is added. The guard leaves a builder shorter than two characters untouched.
                    If alterColumn.Length >= 2 Then alterColumn.Length -= 2
                    alterColumn.Append(CallerValidator.brl(319857703))

                End If

                ' Both {0} placeholders receive the same field value.
                alterColumn.AppendFormat("ALTER COLUMN {0} TYPE {0}", ds.Tables(0).Rows(k).Item(CallerValidator.brl(319857672)))

                ' Val turns a non-numeric or empty value into 0, so anything other than exactly 1
                ' takes the "(10)," branch.
                If Val(ds.Tables(0).Rows(k).Item("CHAR_LENGTH")) = 1 Then
                    alterColumn.Append(CallerValidator.brl(319857891))
                Else
                    alterColumn.Append("(10),")
                End If

            Next

            If newTableCode.Length > 0 Then newTableCode.AppendLine()
            ' One ADD statement is queued for every column in badcols2, whether or not the lookup
            ' above returned rows.
            newTableCode.Append("ALTER TABLE " & AppHelpers.QuoteIdentifier(sourceName) & " ADD " & AppHelpers.QuoteIdentifier(badcols2(z)) & ";")
        Next

        ALTTAB = String.Empty
        fkCode = New System.Text.StringBuilder
        ds.Clear()
        ' Only constraints of type 'R' on this table are read, and only the first row's value
        ' becomes ALTTAB.
        FillDataSet("SELECT * FROM USER_CONSTRAINTS WHERE TABLE_NAME='" & sourceName & "' AND CONSTRAINT_TYPE='R'", ds)
        If ds.Tables(0).Rows.Count > 0 Then
            ALTTAB = ds.Tables(0).Rows(0).Item(CallerValidator.brl(319858506))

            ds.Clear()
            ' The nested selects go from ALTTAB's 'R' constraint to the constraint it references
            ' and list that constraint's columns by position.
            FillDataSet("select * from user_cons_columns where constraint_name = (select r_constraint_name from user_constraints where constraint_name=(select constraint_name from user_constraints where table_name='" & ALTTAB & "' and constraint_type='R')) order by position;", ds)

            Dim arypkcolsFirstTrig(ds.Tables(0).Rows.Count - 1) As String
            For i = 0 To ds.Tables(0).Rows.Count - 1
                arypkcolsFirstTrig(i) = CallerValidator.brl(319857712) & ds.Tables(0).Rows(i).Item(CallerValidator.brl(319857672)) & CallerValidator.brl(319858072)
            Next

            ' When the lookup returns nothing, the upper bound is -1, so no constraint text is
            ' built and fkCode stays empty.
            If arypkcolsFirstTrig.GetUpperBound(0) >= 0 Then
                tableToAlter = ds.Tables(0).Rows(0).Item(CallerValidator.brl(319858506))
                If tableToAlter = oldName Then tableToAlter = newcolname
                fkCode.Append(CallerValidator.brl(319858064) & sourceName & CallerValidator.brl(319859300) & tableToAlter & CallerValidator.brl(319859278))
                For i = 0 To arypkcolsFirstTrig.GetUpperBound(0)
                    fkCode.Append(arypkcolsFirstTrig(i) & CallerValidator.brl(319857703))
                Next
                ' The separator after the last column is trimmed before the closing parenthesis is
                ' added.
                If fkCode.Length >= 2 Then fkCode.Length -= 2
                fkCode.Append(")")
            End If
        End If

        ' The order matters: existing constraints are dropped before columns are added or altered,
        ' and constraints are re-created only after the columns are in their final form. Blank
        ' pieces left by Split are skipped.
        lines = Split(dropCode.ToString, ";" & System.Environment.NewLine)
        For j = 0 To lines.GetUpperBound(0)
            line = lines(j).Trim
            If line.Length > 0 Then ExecuteAndCount(line)
        Next

        lines = Split(newTableCode.ToString, ";" & System.Environment.NewLine)
        For j = 0 To lines.GetUpperBound(0)
            line = lines(j).Trim
            If line.Length > 0 Then ExecuteAndCount(line)
        Next

        If ALTTAB.Length > 0 Then
            line = "alter table " & AppHelpers.QuoteIdentifier(sourceName) & CallerValidator.brl(319860204) & AppHelpers.QuoteIdentifier(ALTTAB)
            ExecuteAndCount(line)
        End If

        If fkCode.Length > 0 Then
            ExecuteAndCount(fkCode.ToString)
        End If

        lines = Split(alterColumn.ToString, ";" & System.Environment.NewLine)
        For j = 0 To lines.GetUpperBound(0)
            line = lines(j).Trim
            If line.Length > 0 Then ExecuteAndCount(line)
        Next

        lines = Split(alterTable.ToString, ";" & System.Environment.NewLine)
        For j = 0 To lines.GetUpperBound(0)
            line = lines(j).Trim
            If line.Length > 0 Then ExecuteAndCount(line)
        Next

        ' The connection is refreshed before the tree and grids are reloaded, so they read the
        ' changed schema.
        AppHelpers.Connection.Refresh()
        RebuildTree()

        ' Assumes the first root node has at least two children after RebuildTree.
        GetFolderTree.Nodes(0).Nodes(1).Expand()

        Me.ResetView()

        Me.LoadTables()
        Me.LoadColumnGrids()

    End Sub

    Private Sub OnScriptNodeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim mycol As String

        ' Throws when no tree node is selected, because SelectedNode is then Nothing.
        mycol = GetFolderTree.SelectedNode.Text

        RenameForeignKeys(mycol)
    End Sub


    ''' <summary>
    ''' Rebuilds every 'R' constraint of tableName so that it uses the name the user types, then
    ''' drops the old constraints. The drops and the creates are each sent as a single batch.
    ''' </summary>
    Private Sub RenameForeignKeys(ByVal tableName As String)
        Dim newname As String
        Dim i As Integer
        Dim sql As System.Text.StringBuilder
        Dim childs As System.Text.StringBuilder
        Dim oldChilds As System.Text.StringBuilder
        Dim dropSql As System.Text.StringBuilder


        newname = InputBox(String.Format(AppHelpers.Resources.GetString("δ"), tableName), AppHelpers.Resources.GetString("αΟ"), tableName)

        If String.IsNullOrEmpty(newname) Then Exit Sub 'abort

        sql = New System.Text.StringBuilder
        dropSql = New System.Text.StringBuilder

        Dim ds As New DataSet
        ' Both placeholders are {0}, so tableName fills both places, limited to constraints in the
        ' current schema.
        FillDataSet(String.Format("select * from all_ind_columns where table_name = '{0}'" _
                                      & " and index_owner = sys_context('userenv', 'current_schema')" _
                                      & " and index_name in" _
                                      & " (select constraint_name from all_constraints where table_name = '{0}'" _
                                      & " and constraint_type = 'R')", tableName, tableName), ds)

        childs = New System.Text.StringBuilder
        oldChilds = New System.Text.StringBuilder
        ' Same pairing as in RenameColumnWithKeys: row i is the referenced column and row i + 1 the
        ' referencing one. Extra key columns must arrive before the position-1 row.
        For i = 0 To ds.Tables(0).Rows.Count - 1 Step 2
            If ds.Tables(0).Rows(i).Item("COLUMN_POSITION") > 1 Then
                childs.Insert(0, String.Format("({0}),", AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item("COLUMN_NAME"))))
                oldChilds.Insert(0, String.Format("({0}),", AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i).Item("COLUMN_NAME"))))
            Else

                ' A quoted name such as "ABC" becomes ""ABC"". This happens after the query, so
                ' only the drop text at the end of this branch sees the extra quotes.
                If tableName.StartsWith("""") AndAlso tableName.EndsWith("""") Then
                    tableName = String.Format("""{0}""", tableName)
                End If


                ' The format receives, in order: the referencing table, the new name, the
                ' referencing column, the buffered extra referencing columns, the referenced
                ' table, the referenced column and the buffered extra referenced columns.
                sql.Append(String.Format(CallerValidator.brl(319834007), AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item(CallerValidator.brl(319859950))), AppHelpers.QuoteIdentifier(newname), AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item("COLUMN_NAME")), childs, AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i).Item(CallerValidator.brl(319859850))), AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i).Item("COLUMN_NAME")), oldChilds))
                sql.Append(If(ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860078)) <> String.Empty, String.Format(CallerValidator.brl(319833149), ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860078))), CallerValidator.brl(319860034)))
                sql.Append(If(ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860013)) <> String.Empty, String.Format(CallerValidator.brl(319833090), ds.Tables(0).Rows(i).Item(CallerValidator.brl(319860013))), CallerValidator.brl(319859969)))
                sql.Append(";" & System.Environment.NewLine)
                childs.Clear()
                oldChilds.Clear()
                ' Each constraint written adds one drop line, aimed at the referencing table, to
                ' dropSql.
                dropSql.AppendLine(String.Format(CallerValidator.brl(319832239), AppHelpers.QuoteIdentifier(ds.Tables(0).Rows(i + 1).Item(CallerValidator.brl(319859950))), AppHelpers.QuoteIdentifier(tableName)))
            End If

        Next

        ' If the drop batch fails, the create batch is skipped. The exception is swallowed, and
        ' the tree refresh below runs either way.
        Try
            ExecuteAndCount(dropSql.ToString)
            ExecuteAndCount(sql.ToString)
        Catch
        End Try

        AppHelpers.Connection.Refresh()
        Me.RebuildTree()

        ' Expands the third child of the first root, which must exist after RebuildTree.
        GetFolderTree.Nodes(0).Nodes(2).Expand()

        Me.ResetView()

        Me.LoadTables()
        Me.LoadColumnGrids()
    End Sub


    Private Sub OnGridCellScript(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem14.Click

        Dim mycol As String


        ' The column index of the current cell in the records grid is used as a row index into the
        ' log grid, so the log grid's rows must line up with the records grid's columns.
        mycol = GetLogGrid.Rows(GetRecordsGrid.CurrentCell.ColumnIndex).Cells(CallerValidator.brl(319857672)).Value

        Me.RenameColumn(Me.CurrentFileName, mycol)


    End Sub

    Private Sub OnGridRowScript(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridMenuItem.Click

        Dim mycol As String

        mycol = GetLogGrid.Rows(GetLogGrid.CurrentRow.Index).Cells(CallerValidator.brl(319857672)).Value

        Me.RenameColumn(Me.CurrentFileName, mycol)
    End Sub

    Private Sub OnGridRowDataScript(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click

        Dim mycol As String

        ' The column name comes from the summary grid's current row and goes to the key-aware
        ' rename.
        mycol = SummaryGrid.Rows(SummaryGrid.CurrentRow.Index).Cells(CallerValidator.brl(319843815)).Value

        Me.RenameColumnWithKeys(Me.CurrentFileName, mycol)

    End Sub

    Private Sub OnGridRowDataScriptRows(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem25.Click

        Dim mycol As String

        ' The detail grid's current row supplies a table name, which is passed to the foreign-key
        ' rename.
        mycol = GetDetailGrid.Rows(GetDetailGrid.CurrentRow.Index).Cells(CallerValidator.brl(319859507)).Value

        Me.RenameForeignKeys(mycol)
    End Sub

    Private Sub OnDeleteRowsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Try
            ' With a selection, every selected row except the new-row placeholder is removed.
            ' Without one, only the current row is removed. Any exception, such as a missing
            ' current row, is ignored.
            If GetRecordsGrid.SelectedRows.Count > 0 Then

                For Each row As System.Windows.Forms.DataGridViewRow In GetRecordsGrid.SelectedRows


                    If Not row.IsNewRow Then
                        GetRecordsGrid.Rows.Remove(row)
                    End If
                Next

            Else
                If Not GetRecordsGrid.CurrentRow.IsNewRow Then
                    GetRecordsGrid.Rows.Remove(GetRecordsGrid.CurrentRow)
                End If

            End If

            ' Refreshes the edit actions after the rows change.
            Me.EnableEditActions()
        Catch

        End Try
    End Sub

    Private Sub OnGoToLastRowClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem15.Click

        ' Moves the current cell to the first column of the last row, which scrolls that row into
        ' view.
        GetRecordsGrid.CurrentCell = GetRecordsGrid.Item(0, GetRecordsGrid.RowCount - 1)

    End Sub

    Private Sub CheckForUpdates()
        Dim lastchk As Date

        lastchk = My.Settings.LastUpdateChk

        ' An unset setting holds the default Date, which counts as a first run: today's date is
        ' stored and no prompt is shown.
        If lastchk = Nothing Then
            My.Settings.LastUpdateChk = Now.Date
            My.Settings.Save()
        Else
            ' The prompt appears only when more than 14 whole days have passed, so a check 15 days
            ' old prompts and one exactly 14 days old does not. The date is saved before the
            ' question, so answering No also restarts the wait.
            If (Now - lastchk).Days > 14 Then
                My.Settings.LastUpdateChk = Now.Date
                My.Settings.Save()
                If MessageBox.Show(AppHelpers.Resources.GetString("υ"), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    MenuEntry39.PerformClick()
                End If
            End If
        End If

    End Sub


    Private Sub OnEditNodeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        Dim mycol As String
        Dim i As Integer


        mycol = GetFolderTree.SelectedNode.Text
        ' The index is read before the dialog, because RebuildTree replaces the nodes and the same
        ' position is expanded again afterwards.
        i = GetFolderTree.SelectedNode.Index


        ShowRenameDialog(mycol)

        RebuildTree()

        Me.ResetView()

        Me.LoadTables()
        Me.LoadColumnGrids()

        ' Assumes the rebuilt tree still has a node at index i under Nodes(0).Nodes(0).
        GetFolderTree.Nodes(0).Nodes(0).Nodes(i).Expand()

    End Sub

    Private Sub ShowRenameDialog(ByVal name As String)
        Dim diag As New ListOrderForm

        ' The dialog shows the node name in its label and runs modally.
        diag.KeyLabel.Text = name
        diag.ShowDialog()
    End Sub

    Private Sub OnContextMenuMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles QueryTextBox.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ' The menu opens at the click point, relative to the editor. Any failure to show
                ' it is ignored.
                ContextMenu5.Show(CType(sender, Control), e.Location)
            Catch

            End Try
        End If
    End Sub

    Private Sub OnEditorVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QueryTextBox.VisibleRangeChangedDelayed
        Me.HighlightVisibleLines()
    End Sub

    Private Sub HighlightVisibleLines()
        Dim xb As Integer
        Dim yb As Integer
        Dim arange As Range


        xb = Math.Max(0, QueryTextBox.VisibleRange.Start.iLine - 50)
        yb = Math.Min(QueryTextBox.LinesCount - 1, QueryTextBox.VisibleRange.End.iLine + 50)

        ' The range runs from the first character of line xb to the end of line yb.
        arange = New Range(QueryTextBox, 0, xb, QueryTextBox.Lines(yb).Length, yb)

        ' Clears every style in the range first, so text that no longer matches loses its old
        ' highlighting.
        arange.ClearStyle(StyleIndex.All)

        arange.SetStyle(QueryTextBox.SyntaxHighlighter.RedStyle, AppHelpers.IdentifierPattern)
        arange.SetStyle(QueryTextBox.SyntaxHighlighter.MagentaStyle, AppHelpers.SeparatorPattern)
        arange.SetStyle(QueryTextBox.SyntaxHighlighter.MaroonStyle, AppHelpers.NumberPattern)
        arange.SetStyle(QueryTextBox.SyntaxHighlighter.BlueStyle, AppHelpers.ObjectNamePattern)
        arange.SetStyle(QueryTextBox.SyntaxHighlighter.BlueBoldStyle, AppHelpers.KeywordNamePattern)
        arange.SetStyle(QueryTextBox.SyntaxHighlighter.MaroonStyle, AppHelpers.DelimiterNamePattern)

    End Sub

    Private Sub RemoveMatchingLines()
        Dim myrng As String
        Dim lines As List(Of Integer)

        myrng = "create or replace trigger"

        ' The phrase is used as a case-sensitive pattern, because RegexOptions.None is passed.
        lines = QueryTextBox.FindLines(myrng, RegexOptions.None)

        QueryTextBox.RemoveLines(lines)

    End Sub

    Private Sub OnEditorDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles QueryTextBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Only text drags are accepted, and only as a copy.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    Private Sub UpdateButtonStates(ByVal sender As Object, ByVal e As TextChangedEventArgs) Handles QueryTextBox.TextChanged

        ' Enables both buttons only when the text is longer than five characters, so a
        ' six-character "select" turns them on.
        If QueryTextBox.Text.Length > 5 Then
            GetCancelButton.Enabled = True
            GetRefreshButton.Enabled = True
        Else
            GetCancelButton.Enabled = False
            GetRefreshButton.Enabled = False
        End If

    End Sub

    Private Sub OnEditorTextChangedHighlight(ByVal sender As Object, ByVal e As TextChangedEventArgs) Handles QueryTextBox.TextChanged
        ' Shares the TextChanged event with UpdateButtonStates, so each edit both updates the
        ' buttons and re-highlights the visible window.
        Me.HighlightVisibleLines()
    End Sub

    Private Sub OnExecuteScriptClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile4Item.Click


        Try
            'for selections
            Dim sql As String
            Dim strsql() As String
            Dim i As Integer
            Dim ds As DataSet

            ' A rollback runs before the script, so uncommitted work from earlier runs is
            ' discarded.
            sql = "rollback"
            Me.ExecuteAndCount(sql)

            If QueryTextBox.SelectedText.Length > 0 Then
                sql = QueryTextBox.SelectedText.Trim
            Else
                sql = QueryTextBox.Text.Trim
            End If

            ' The selection, or else the whole text, is cut into statements wherever a ";" is
            ' followed by a newline.
            strsql = Split(sql, ";" & System.Environment.NewLine)
            ' ds stays Nothing when no statement takes the query path, and the inner Try below
            ' absorbs the resulting failure on ds.Clear.
            ds = Nothing
            For i = 0 To strsql.GetUpperBound(0)
                ' BreakRequested is checked before each statement, so a break stops the run
                ' between statements.
                If AppHelpers.BreakRequested = True Then Exit For

                sql = strsql(i).Trim

                ' Statements that start with the brl prefix (compared without regard to case) load
                ' a DataSet through FillDataSetByQuery, and every other statement goes to
                ' ExecuteAndCount.
                If sql.StartsWith(CallerValidator.brl(319856317), StringComparison.OrdinalIgnoreCase) = True Then

                    ds = New DataSet
                    Me.FillDataSetByQuery(sql, ds)
                Else
                    Me.ExecuteAndCount(sql)
                End If
            Next

            If AppHelpers.BreakRequested = True Then
                'break request
                sql = CallerValidator.brl(319833293)
                ' After a break, the closing statement still runs, and the method returns before
                ' the viewer is shown.
                ExecuteAndCount(sql)
                Exit Sub
            End If

            Dim ds2 As New DataSet
            sql = "select serversessioninfo from dual"
            Me.FillDataSet(sql, ds2)

            Dim xcv1 As String
            ' Takes the first column of the first row. If there are no rows, the outer Catch ends
            ' the method silently.
            xcv1 = ds2.Tables(0).Rows(0).Item(0)

            sql = CallerValidator.brl(319833293)
            ExecuteAndCount(sql)

            Try
                ds2.Clear()
                ds.Clear()
            Catch

            End Try

            Dim viewer As New XmlViewerForm
            ' The value fetched from dual is handed to the viewer as its content.
            viewer.SetXmlContent(xcv1)
            viewer.Show()

        Catch

        End Try

    End Sub


    Private Sub OnRefreshClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Pending edits are saved before the reload so that reloading doesn't discard them.
        Me.SaveChangesIfModified()

        Me.LoadTables()
        Me.LoadColumnGrids()

    End Sub

    Private Sub OnOpenOptionsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry26.Click
        Dim diag As New SchemaExportForm
        diag.ShowDialog()
        ' Lets queued window messages be handled after the modal dialog closes, before the tree is
        ' rebuilt.
        Application.DoEvents()
        Me.RebuildTree()
    End Sub

    Private Sub OnShowDialogClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry30.Click
        Dim diag As New ExportForm
        diag.ShowDialog()
    End Sub

    Private Sub OnApplyEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateMenuItem.Click
        Dim diag As New OrderEditorForm

        ' The dialog is prefilled from the selected node's tag and text, and both fields are
        ' locked so the user can't change them.
        diag.SourceComboBox.Text = CStr(Me.GetFolderTree.SelectedNode.Tag)
        diag.SourceComboBox.Enabled = False
        diag.NameBox.Text = Me.GetFolderTree.SelectedNode.Text
        diag.NameBox.Enabled = False
        diag.ShowDialog()

        ' The dialog leaves its script in AppHelpers.OrderEditorSql. It is run piece by piece and then
        ' emptied so the next dialog does not run it again. Whitespace-only text runs nothing.
        If AppHelpers.OrderEditorSql.Trim.Length > 0 Then
            Dim ary() As String
            Dim i As Integer
            ary = Split(AppHelpers.OrderEditorSql, ";" & System.Environment.NewLine)
            For i = 0 To ary.GetUpperBound(0)
                If ary(i).Length > 0 Then ExecuteAndCount(ary(i))
                ' The connection is refreshed after every piece, including empty ones that are not
                ' run.
                AppHelpers.Connection.Refresh()
            Next
            AppHelpers.OrderEditorSql = String.Empty
            Me.RebuildTree()
            Me.LoadColumnGrids()
        End If

    End Sub

    Private Sub OnEditNodeTextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim diag As New ItemPairingForm
        ' The selected node's text is placed in the dialog and locked before it opens modally.
        diag.LookupTextBox.Text = Me.GetFolderTree.SelectedNode.Text
        diag.LookupTextBox.Enabled = False
        diag.ShowDialog()

        ' Same flow as the order dialog, using AppHelpers.PendingQuery.
        If AppHelpers.PendingQuery.Trim.Length > 0 Then
            Dim ary() As String
            Dim i As Integer
            ary = Split(AppHelpers.PendingQuery, ";" & System.Environment.NewLine)
            For i = 0 To ary.GetUpperBound(0)
                ' Skips empty pieces, but still refreshes the connection after each one.
                If ary(i).Length > 0 Then ExecuteAndCount(ary(i))
                AppHelpers.Connection.Refresh()
            Next
            AppHelpers.PendingQuery = String.Empty
            Me.RebuildTree()
            Me.LoadColumnGrids()
        End If
    End Sub


End Class
