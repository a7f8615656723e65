' Builds and runs SQL script text for the main window. It generates one statement per table row,
' assembles statements from grouped rows of another query, and saves, loads and executes script
' files in the query editor. Query results are staged in the form's shared _dataSet and
' _lookupDataSet through FillDataSet, so each method reads them right after filling, and a later
' fill replaces what an earlier one loaded. The export dialog object is shared between saving
' scripts and exporting the grid, and both read and write remembered paths in
' SettingsAccess.Settings. Most errors are shown in message boxes rather than thrown to callers.
Imports System.Windows.Forms
Imports System.IO
Imports System.Text
Imports SQLTextBox

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one string per generated statement, each ending in columnprefix, or Nothing after
    ''' showing the error. It reads describing rows for strSQL into _dataSet, whose row i must match
    ''' column i of the data rows read later, and builds a shared column-list prefix from them. It
    ''' then appends one statement per data row. When a describing row has a non-null value in the
    ''' checked column, one statement is added before the data rows and two after them.
    ''' </summary>
    Public Function GenerateInsertScripts(ByVal strSQL As String, ByVal columnprefix As String, ByVal filenameFieldName As String,
                       ByVal filenameFieldValue As String, ByVal filenameRelativePath As String) As String()
        Dim rs1 As DataSet
        Dim dr1 As DataRow
        Dim i As Integer
        Dim VirtualHeader As StringBuilder
        Dim Cols As StringBuilder
        Dim DS1 As StringBuilder

        Dim dtsrow As Integer
        Dim dtsval As Integer
        Dim fn As String
        Dim colName As String

        Dim virtfilecounter As Integer

        ' With no field name given, the table name itself is quoted and used as the special column
        ' identifier IgnCols.
        If filenameFieldName = String.Empty Then
            filenameFieldName = strSQL
        End If

        Dim IgnCols As String = AppHelpers.QuoteIdentifier(filenameFieldName)

        VirtualHeader = New StringBuilder
        Try
            ' Both connection paths are opened before FillDataSet; the late-bound Command and
            ' Connection used further down belong to AppHelpers.
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            Me.ConnectToDatabase()
            FillDataSet(CallerValidator.brl(319846956) & strSQL & CallerValidator.brl(319861375), _dataSet)
            Dim ds2(_dataSet.Tables(0).Rows.Count - 1) As String

            ' dtsrow defaults to 1 and dtsval to -1; dtsval stays -1 when no row has a non-null
            ' value in the checked column, and the statements after the data rows are then
            ' skipped.
            dtsrow = 1
            dtsval = -1
            ' Only the first row with a non-null value counts. Its position goes into dtsval and
            ' its value, converted with CInt, into dtsrow, and the opening statement is appended
            ' once before Exit For.
            For i = 0 To _dataSet.Tables(0).Rows.Count - 1
                If Not IsDBNull(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319855553))) Then
                    dtsval = i
                    dtsrow = CInt(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319855553)))
                    VirtualHeader.Append(String.Format(CallerValidator.brl(319847110), IgnCols, columnprefix))
                    Exit For
                End If
            Next

            ' DS1 holds the text shared by every row's statement: a fixed opening, the special
            ' column, then each included column name followed by a separator.
            DS1 = New StringBuilder(CallerValidator.brl(319855673) & IgnCols & CallerValidator.brl(319859861))
            For i = 0 To _dataSet.Tables(0).Rows.Count - 1
                ' ds2 keeps one flag text per describing row. Rows whose flag equals the fixed
                ' excluded value are left out here and, by the same index, in the value loop
                ' below, which keeps names and values aligned.
                ds2(i) = CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319855996)), String)
                If (ds2(i) <> CallerValidator.brl(319861073)) Then
                    ' A column whose name equals filenameFieldValue is written under
                    ' filenameRelativePath instead; all other names are used as read.
                    If (_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319857672)).ToString = filenameFieldValue) Then
                        colName = filenameRelativePath
                    Else
                        colName = _dataSet.Tables(0).Rows(i)(CallerValidator.brl(319857672)).ToString
                    End If
                    DS1.Append(AppHelpers.QuoteIdentifier(colName) & CallerValidator.brl(319861417))
                End If
            Next
            ' Removes one trailing character before the closing text. This equals the whole
            ' separator only if the separator is a single character.
            If DS1.Length > 0 Then DS1.Length -= 1
            DS1.Append(CallerValidator.brl(319855628))

            rs1 = New DataSet
            ' The data rows go into a fresh DataSet, so they do not overwrite the describing rows
            ' still needed in _dataSet.
            FillDataSet(CallerValidator.brl(319847098) & AppHelpers.QuoteIdentifier(strSQL), rs1)

            ' Each data row gets its own copy of DS1. Value i is taken by position, so the data
            ' query must return columns in the same order as the describing rows.
            For Each dr1 In rs1.Tables(0).Rows
                Cols = New StringBuilder(DS1.ToString)
                For i = 0 To ds2.GetUpperBound(0)
                    If (ds2(i) <> CallerValidator.brl(319861073)) Then
                        ' Each value goes through AppHelpers.FormatSqlValue and a fixed format
                        ' before being appended.
                        Cols.Append(String.Format(CallerValidator.brl(319825948), AppHelpers.FormatSqlValue(dr1(i))))
                    End If
                Next
                If Cols.Length > 0 Then Cols.Length -= 1
                ' columnprefix ends every statement, and the final split depends on this marker.
                Cols.Append(String.Format(CallerValidator.brl(319847055), columnprefix))
                VirtualHeader.Append(Cols.ToString)
            Next

            If (dtsval > -1) Then
                VirtualHeader.Append(CallerValidator.brl(319847066) & IgnCols & CallerValidator.brl(319847269) & columnprefix)
                fn = _dataSet.Tables(0).Rows(dtsval)(CallerValidator.brl(319857672)).ToString

                ' The command text is set by late binding from the original column name fn and the
                ' table name, before fn is replaced below. The connection is opened only if it
                ' reports Closed.
                CallByName(AppHelpers.Command, CallerValidator.brl(319873259), CallType.Let, String.Format(CallerValidator.brl(319856387), fn, strSQL))
                If CallByName(AppHelpers.Connection, CallerValidator.brl(319876873), CallType.Get) = ConnectionState.Closed Then CallByName(AppHelpers.Connection, CallerValidator.brl(319876959), CallType.Method)

                If (fn = filenameFieldValue) Then
                    fn = filenameRelativePath
                End If

                ' The value read back from the command is added to dtsrow before CInt. For
                ' example, a returned 41 with dtsrow 1 gives a counter of 42.
                virtfilecounter = CInt(CallByName(AppHelpers.Command, CallerValidator.brl(319879228), CallType.Get) + dtsrow)
                CallByName(AppHelpers.Connection, CallerValidator.brl(319856563), CallType.Method)

                ' The last statement combines IgnCols, the possibly replaced fn, the computed
                ' counter and dtsrow.
                VirtualHeader.Append(String.Format(CallerValidator.brl(319856527), IgnCols, fn, virtfilecounter, dtsrow) & columnprefix)
            End If
            ' Splitting on columnprefix and appending it back gives one entry per statement.
            ' RemoveEmptyEntries drops the empty piece after the final marker, so with prefix ";"
            ' the text "A;B;" becomes {"A;", "B;"}.
            GenerateInsertScripts = VirtualHeader.ToString.Split(New String() {columnprefix}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s & columnprefix).ToArray()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
            GenerateInsertScripts = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns statement texts built from a fixed query's rows, each ending in terminator, or
    ''' Nothing when no statement is completed or an error occurs. Rows with an empty key column add
    ''' names to wherestr, and other rows add names to sql. A row whose counter is 1 or less closes
    ''' the sql list and emits one statement from the current puser, ptext and wherestr. Names are
    ''' inserted at the front, so rows must arrive with the counter falling to 1.
    ''' </summary>
    Public Function BuildObjectScripts(ByVal terminator As String) As String()
        Dim i As Integer
        Dim tempsql As String()

        tempsql = Nothing
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            Me.ConnectToDatabase()
            ' _dataSet is cleared first so rows from an earlier fill do not mix with this query's
            ' rows.
            _dataSet.Clear()

            FillDataSet(CallerValidator.brl(319847280), _dataSet)

            Dim row As Integer = 0
            Dim sql As New StringBuilder
            Dim wherestr As New StringBuilder
            Dim puser As String = String.Empty
            Dim ptext As String = String.Empty

            For i = 0 To _dataSet.Tables(0).Rows.Count - 1
                If (_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859950))) = String.Empty Then
                    If puser <> AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859850)), String)) Then
                        puser = AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859850)), String))
                        ' wherestr is cleared only when puser or ptext changes, both compared in
                        ' quoted form, so consecutive rows of one group keep adding to it.
                        wherestr.Length = 0
                    End If
                    If ptext <> AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859507)), String)) Then
                        ptext = AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859507)), String))
                        wherestr.Length = 0
                    End If
                    ' A counter above 1 prepends the separator with the name, and the counter-1
                    ' row adds none. For counters 3, 2, 1 on names c, b, a, the list grows from "S
                    ' c" to "S b S c" to "a S b S c", with S for the separator text.
                    If (_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319858579)) > 1) Then
                        wherestr.Insert(0, CallerValidator.brl(319857703) & AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859748)), String)))
                    Else
                        wherestr.Insert(0, AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859748)), String)))
                    End If
                Else
                    If (_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319858579)) > 1) Then
                        sql.Insert(0, CallerValidator.brl(319857703) & AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859794)), String)))
                    Else
                        sql.Insert(0, AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859794)), String)))

                        ' The array is grown to row + 2 elements, one more than the statements
                        ' written so far, so the returned array ends with an element that stays
                        ' Nothing.
                        ReDim Preserve tempsql(row + 1)
                        ' The statement joins the quoted key value, ptext, the collected sql list,
                        ' puser and wherestr between fixed texts.
                        tempsql(row) = CallerValidator.brl(319859739) & AppHelpers.QuoteIdentifier(CType(_dataSet.Tables(0).Rows(i)(CallerValidator.brl(319859950)), String)) & CallerValidator.brl(319859914) & ptext & CallerValidator.brl(319859921) & sql.ToString & CallerValidator.brl(319859878) & puser & CallerValidator.brl(319859861) & wherestr.ToString & CallerValidator.brl(319858239)
                        ' The two optional columns are appended unquoted after their fixed
                        ' prefixes; an empty value puts a fixed alternative text in its place.
                        If _dataSet.Tables(0).Rows(i)(CallerValidator.brl(319860078)) <> String.Empty Then
                            tempsql(row) &= CallerValidator.brl(319860080) & _dataSet.Tables(0).Rows(i)(CallerValidator.brl(319860078))
                        Else
                            tempsql(row) &= CallerValidator.brl(319860034)
                        End If
                        If _dataSet.Tables(0).Rows(i)(CallerValidator.brl(319860013)) <> String.Empty Then
                            tempsql(row) &= CallerValidator.brl(319860031) & _dataSet.Tables(0).Rows(i)(CallerValidator.brl(319860013))
                        Else
                            tempsql(row) &= CallerValidator.brl(319859969)
                        End If

                        tempsql(row) &= terminator
                        row += 1

                        ' Only sql is cleared after a statement; wherestr carries into the next
                        ' statement of the same group.
                        sql.Length = 0
                    End If
                End If
            Next

            BuildObjectScripts = tempsql
            Return BuildObjectScripts
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
            BuildObjectScripts = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills _lookupDataSet from a fixed query and formats two columns of each row into one label
    ''' string per row, returning Nothing after showing any error.
    ''' </summary>
    Friend Function GetEntryLabels() As String()
        Try
            FillDataSet(CallerValidator.brl(319846599), _lookupDataSet)
            GetEntryLabels = Enumerable.Cast(Of DataRow)(_lookupDataSet.Tables(0).Rows).Select(Function(s) String.Format(CallerValidator.brl(319818248), s(CallerValidator.brl(319859507)), s(CallerValidator.brl(319859950)))).ToArray
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills _dataSet from a query with columnname placed between fixed texts and returns one
    ''' column of each row as text; a DBNull becomes an empty string through ToString. Returns
    ''' Nothing after showing any error.
    ''' </summary>
    Public Function GetColumnValues(ByVal columnname As String) As String()
        Try
            FillDataSet(CallerValidator.brl(319846779) & columnname & CallerValidator.brl(319815773), _dataSet)
            GetColumnValues = Enumerable.Cast(Of DataRow)(_dataSet.Tables(0).Rows).Select(Function(s) s(CallerValidator.brl(319857672)).ToString).ToArray
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function
    Private Sub ClearEditors(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshButton.Click, MenuItem26.Click
        QueryTextBox.Text = String.Empty
        GetStatusLabel().Text = String.Empty
    End Sub
    ''' <summary>
    ''' Opens ImportForm modally with the current file name as the table, resource titles and the
    ''' sheet selector shown.
    ''' </summary>
    Private Sub ShowDetailsDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEntry23.Click
        Dim Frm2 As New ImportForm
        Frm2.TableComboBox.Text = CurrentFileName
        Frm2.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828625))
        Frm2.InfoLabel.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319867449)) & CallerValidator.brl(319853598)
        Frm2.SheetComboBox.Visible = True

        Frm2.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens ImportForm modally like the handler above, but with other resource texts and the
    ''' delimiter selector shown instead.
    ''' </summary>
    Private Sub ShowHelpDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEntry24.Click
        Dim t As New ImportForm
        t.TableComboBox.Text = CurrentFileName
        t.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828845))
        t.InfoLabel.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828857))
        t.DelimiterComboBox.Visible = True

        t.ShowDialog()
    End Sub
    Private Sub SaveScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click, MenuEntry15.Click
        ' save sql text to file
        Try
            ' GetExportDialog returns the same dialog used by the grid export, so FileName and
            ' OverwritePrompt are reset here before use.
            Dim savescript As SaveFileDialog = GetExportDialog()
            savescript.FileName = String.Empty
            savescript.OverwritePrompt = True
            Dim savedirectory As String = SettingsAccess.Settings.ScriptFilename
            ' A Nothing string compares equal to String.Empty in Visual Basic, so a remembered
            ' path with no directory part also falls back to a fixed folder under the user's
            ' documents.
            If savedirectory <> String.Empty Then savedirectory = IO.Path.GetDirectoryName(savedirectory)
            If savedirectory = String.Empty Then savedirectory = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), CallerValidator.brl(319863903))

            savescript.InitialDirectory = savedirectory
            savescript.Title = AppHelpers.Resources.GetString(CallerValidator.brl(319878798))
            savescript.Filter = CallerValidator.brl(319878810)
            savescript.DefaultExt = CallerValidator.brl(319878976)
            savescript.AddExtension = True
            If savescript.ShowDialog() = DialogResult.OK Then
                ' The chosen path is saved to settings before writing, so it is remembered even if
                ' the write then fails.
                SettingsAccess.Settings.ScriptFilename = savescript.FileName
                SettingsAccess.Settings.Save()

                Me.RemoveMatchingLines()

                ' The text, after RemoveMatchingLines and the newline replacement, stays in the
                ' editor as well as being written as UTF-8.
                QueryTextBox.Text = QueryTextBox.Text.Replace(CallerValidator.brl(319825991), Environment.NewLine)
                QueryTextBox.SaveToFile(savescript.FileName, System.Text.Encoding.UTF8)

            End If
            ' This clears only the local variable. The dialog object is shared with the export, so
            ' settings left by one use carry into the next.
            savescript = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub OpenScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click, MenuEntry16.Click
        Try
            Dim loadscript As OpenFileDialog = OpenFileDialog1
            loadscript.FileName = String.Empty
            Dim loaddirectory As String = SettingsAccess.Settings.ScriptFilename
            If loaddirectory <> String.Empty Then loaddirectory = IO.Path.GetDirectoryName(loaddirectory)
            If loaddirectory = String.Empty Then loaddirectory = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), CallerValidator.brl(319863903))

            loadscript.InitialDirectory = loaddirectory
            loadscript.Title = AppHelpers.Resources.GetString(CallerValidator.brl(319828110))
            loadscript.Filter = CallerValidator.brl(319878810)
            loadscript.DefaultExt = CallerValidator.brl(319878976)

            If loadscript.ShowDialog = DialogResult.OK Then

                Dim f As New FileInfo(loadscript.FileName)
                ' Files over 210,000,000 bytes are never loaded into the editor. The user may
                ' instead run them statement by statement, and either way the method returns
                ' without remembering the path.
                If f.Length > 210000000 Then
                    If MessageBox.Show(String.Format(AppHelpers.Resources.GetString(CallerValidator.brl(319828122)), Environment.NewLine), AppHelpers.Resources.GetString(CallerValidator.brl(319828118)),
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ExecuteScriptFile(loadscript.FileName)
                    End If
                    Return
                End If

                ' save dialog default directory
                SettingsAccess.Settings.ScriptFilename = loadscript.FileName
                SettingsAccess.Settings.Save()

                Me.Cursor = Cursors.WaitCursor

                Dim s2 As New System.Text.StringBuilder
                ' The file is read whole as UTF-8 and a fixed text is replaced in it. The same
                ' replacement runs again on the builder after 50 more characters are reserved.
                s2.Append(Replace(System.IO.File.ReadAllText(loadscript.FileName, System.Text.Encoding.UTF8), CallerValidator.brl(319846711), CallerValidator.brl(319846662)))
                s2.EnsureCapacity(s2.Length + 50)
                s2.Replace(CallerValidator.brl(319846711), CallerValidator.brl(319846662))

                ' The editor is disabled while the text is set. IsChanged is reset and undo
                ' cleared, so the loaded file counts as unmodified and cannot be undone back to
                ' the old text.
                QueryTextBox.Enabled = False
                QueryTextBox.Text = s2.ToString
                QueryTextBox.IsChanged = False
                QueryTextBox.ClearUndo()
                ' Forces a full collection, with GetTotalMemory(True) waiting for it, so the
                ' previous document's large strings are released after a big load.
                GC.Collect()
                GC.GetTotalMemory(True)
                QueryTextBox.GoHome()
                QueryTextBox.Enabled = True
                QueryTextBox.Focus()
            End If
            loadscript = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Reached after a normal load or a failure; the large-file path returns earlier and leaves
        ' the cursor to ExecuteScriptFile.
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs a script file one statement at a time without loading it into the editor, then reloads
    ''' the tree, tables and column grids. A statement ends when the accumulated text ends with a
    ''' fixed terminator, or at end of file. Any text after the terminator on its line, even a
    ''' space, makes the next line join the statement. The first failing statement stops the run,
    ''' and no later statements are executed.
    ''' </summary>
    Private Sub ExecuteScriptFile(ByVal fullfilepath As String)
        ProgressBar1.Visible = True
        ProgressBar1.Style = ProgressBarStyle.Marquee
        ProgressBar1.MarqueeAnimationSpeed = 30
        Dim str As New System.Text.StringBuilder
        ' With license state 1 and fewer than 5 days remaining, AboutForm shows the status message
        ' modally before the run starts.
        If (AppHelpers.LicenseState = 1) Then
            If AppHelpers.DaysRemaining < 5 Then
                Dim m As New AboutForm
                m.MessageLabel.Text = AppHelpers.StatusMessage
                m.ShowDialog()
            End If
        End If

        Dim importstream As New System.IO.StreamReader(fullfilepath)

        Me.Cursor = Cursors.WaitCursor

        Dim fi As New System.IO.FileInfo(fullfilepath)

        Try
            While importstream.Peek <> -1
                Do
                    ' ReadLine strips the line break, so a line break is put back between the
                    ' lines of one statement.
                    If str.Length > 0 Then str.AppendLine()
                    str.Append(importstream.ReadLine)
                Loop Until str.ToString.EndsWith(CallerValidator.brl(319857878)) OrElse importstream.Peek = -1

                ' Only one leading character is removed when the statement starts with the fixed
                ' text.
                If str.ToString.StartsWith(CallerValidator.brl(319868436)) Then str.Remove(0, 1)

                ' Replacing the whole content with its trimmed form trims the builder in place; an
                ' all-blank statement becomes empty and is skipped.
                If str.Length > 0 Then str.Replace(str.ToString, str.ToString.Trim)

                If str.Length > 0 Then
                    ' Statements beginning with a fixed keyword, compared case-insensitively, run
                    ' as queries with their first table shown in the results grid; anything else
                    ' goes to ExecuteAndCount.
                    If str.ToString.StartsWith(CallerValidator.brl(319843530), StringComparison.OrdinalIgnoreCase) Then
                        _resultDataSet = New DataSet
                        FillDataSetByQuery(str.ToString, _resultDataSet)
                        If _resultDataSet.Tables.Count > 0 Then
                            GetRecordsGrid().DataSource = _resultDataSet.Tables(0)
                            GetRecordsGrid().Refresh()
                            GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.brl(319827419)) & _resultDataSet.Tables(0).Rows.Count
                            GetStatusLabel2().Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828853))
                            GetViewTabs().SelectedIndex = 0
                        Else
                            ' When the query returns no table, the grid is unbound and its rows
                            ' and columns removed so old results do not remain.
                            GetRecordsGrid().DataSource = Nothing
                            GetRecordsGrid().Rows.Clear()
                            GetRecordsGrid().Columns.Clear()
                            GetRecordsGrid().Refresh()
                        End If
                    Else
                        ExecuteAndCount(str.ToString)
                    End If
                End If
                str.Length = 0
                ' DoEvents after each statement keeps the window painting during long runs; the
                ' builder was just emptied so the next statement starts fresh.
                Windows.Forms.Application.DoEvents()
            End While

        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        importstream.Close()

        ProgressBar1.Visible = False
        ' This runs after the loop whether or not a statement failed: the connection method is
        ' called through late binding before the views are reloaded.
        CallByName(AppHelpers.Connection, CallerValidator.brl(319861280), CallType.Method)
        RebuildTree()

        LoadTables()
        LoadColumnGrids()
        GetRecordsGrid().Visible = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Starts the file formed from the startup folder, a resource text and a fixed text through the
    ''' shell, so it opens in the application associated with its type.
    ''' </summary>
    Private Sub OpenHelpFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEntry38.Click
        Dim o As New Process

        Try
            o.StartInfo.UseShellExecute = True
            o.StartInfo.FileName = Application.StartupPath & AppHelpers.Resources.GetString(CallerValidator.brl(319828779)) & CallerValidator.brl(319860185)
            o.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the rows bound to the results grid to a delimited text file and opens it. The
    ''' delimiter comes from OptionForm: no choice gives one fixed text, two known choices map to
    ''' other fixed texts, and any other choice is used as returned.
    ''' </summary>
    Private Sub ExportTableToFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEntry20.Click
        Dim i As String = String.Empty
        If My.Forms.OptionForm.ShowDialog = DialogResult.OK Then
            i = My.Forms.OptionForm.GetSelectedOption()
            My.Forms.OptionForm.Close()
        End If
        Select Case i
            Case String.Empty
                i = CallerValidator.brl(319861417)
            Case CallerValidator.brl(319867524)
                i = CallerValidator.brl(319860185)
            Case CallerValidator.brl(319867538)
                i = CallerValidator.brl(319867758)
        End Select
        Dim t As StringBuilder
        Dim cep As DataColumn
        Dim por As DataRow
        Dim p As StringBuilder

        Dim exportPath As String = SettingsAccess.Settings.ExpFilename
        Try
            ' GetDirectoryName throws on an invalid path. The error is ignored and the stored
            ' value kept, and a Nothing or empty result falls back to the documents folder.
            exportPath = Path.GetDirectoryName(exportPath)
        Catch
        End Try
        If exportPath = String.Empty Then exportPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        GetExportDialog().InitialDirectory = exportPath
        GetExportDialog().FileName = CurrentFileName
        GetExportDialog().DefaultExt = CallerValidator.brl(319846678)
        GetExportDialog().Filter = CallerValidator.brl(319846880)
        ' With no overwrite prompt and the writer opened with append False, an existing file is
        ' replaced without asking. Title and AddExtension are not set here, so values left by
        ' SaveScriptFile stay in effect on this shared dialog.
        GetExportDialog().OverwritePrompt = False

        If GetExportDialog().ShowDialog() <> DialogResult.Cancel Then

            SettingsAccess.Settings.ExpFilename = GetExportDialog().FileName
            SettingsAccess.Settings.Save()

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Try
                Using fp As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(GetExportDialog().FileName, False)

                    ' create header
                    t = New StringBuilder
                    ' The data source is read by late binding, so it must expose the column and
                    ' row collections under the fixed property names.
                    For Each cep In CallByName(GetRecordsGrid().DataSource, CallerValidator.brl(319843591), CallType.Get)
                        t.Append(String.Format(CallerValidator.brl(319846876), cep.ColumnName, i))
                    Next
                    ' One trailing character is removed before the line break. This equals the
                    ' whole delimiter only if the delimiter is a single character.
                    t.Remove(t.Length - 1, 1)
                    t.AppendLine()
                    Me.Cursor = Cursors.WaitCursor
                    For Each por In CallByName(GetRecordsGrid().DataSource, CallerValidator.brl(319867581), CallType.Get)
                        p = New StringBuilder
                        For Each cep In CallByName(GetRecordsGrid().DataSource, CallerValidator.brl(319843591), CallType.Get)
                            ' DBNull values, and columns whose grid cell formatted type matches a
                            ' fixed type name, are written as an empty field.
                            If Not IsDBNull(por(cep.ColumnName)) AndAlso GetRecordsGrid().Columns(cep.ColumnName).CellTemplate.FormattedValueType.ToString <> CallerValidator.brl(319843509) Then
                                p.Append(QuoteExportValue(por(cep.ColumnName).ToString, i))
                            Else
                                p.Append(i)
                            End If
                        Next
                        ' The last character of each row is left out, in the same way as the
                        ' header. The whole file is built in memory and written once.
                        t.Append(p.ToString, 0, p.Length - 1).AppendLine()
                    Next
                    fp.Write(t)
                    Me.Cursor = Cursors.Default
                End Using
            Catch ex As Exception
                MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.brl(319828613)) & Environment.NewLine & Environment.NewLine & ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)),
                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ' Resetting the cursor here also covers a write that failed inside the Using block.
            Me.Cursor = Cursors.Default

            Try
                ' Opens the exported file with its associated application; any failure to start it
                ' is ignored.
                Diagnostics.Process.Start(GetExportDialog().FileName)
            Catch
                ' ignore errors in this routine
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the field text followed by delimiter, wrapped in the quote text when needed. The
    ''' quote text is first replaced by a fixed escape text, and the wrapping check runs on the
    ''' replaced text. For example, with delimiter "," the value a,b comes back as a,b between quote
    ''' texts, followed by ",".
    ''' </summary>
    Private Function QuoteExportValue(ByVal inputstring As String, ByVal delimiter As String) As String
        Dim quote As String = CallerValidator.brl(319868436)

        ' quote all fields that contain quotes, the specified delimiter, or a line break character
        inputstring = inputstring.Replace(quote, CallerValidator.brl(319846827))
        ' Any CR or LF, alone or as a pair, causes quoting.
        If inputstring.Contains(quote) OrElse inputstring.Contains(delimiter) OrElse inputstring.Contains(ControlChars.Cr) OrElse inputstring.Contains(ControlChars.Lf) Then
            inputstring = quote & inputstring & quote
        End If
        Return inputstring & delimiter
    End Function
End Class
