' Handles query scripts, CSV export and schema lookups for the viewer form. The lookup functions
' run system stored procedures (sp_fkeys, sp_tables, sp_columns) through GetSelData into
' form-level DataSets, then flatten the rows into string arrays. GetFKDetails and GetColNames both
' fill dsFK, so a call to one replaces the other's rows. Script files normally open into
' TextEditor1; oversized ones are run statement by statement in LoadLargeFile, which then closes
' gConn and reloads the tree, table data and keys. Menu handlers open the Import, Options, Script
' and frmSQLServer dialogs and pass clipboard and undo actions to the editor.
#Region "Imports"

Imports System.IO

#End Region

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

#Region "Private declarations"

    ''' <summary>
    ''' Name of the table currently shown. It is the default file name for import, export and CSV
    ''' dialogs and the source name for a rename.
    ''' </summary>
    Friend sDisplayTableName As String

    ''' <summary>
    ''' dsData holds SELECT results in LoadLargeFile, dsColumns the sp_tables rows and dsFK the
    ''' sp_fkeys or sp_columns rows; these are shared across calls rather than created per call.
    ''' </summary>
    Private dsData, dsColumns, dsFK As DataSet

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Builds one ALTER TABLE ... ADD CONSTRAINT statement per foreign key from sp_fkeys rows, each
    ''' ending with mSeparator. It returns Nothing if no statement is produced or if an error occurs
    ''' after the message box.
    ''' </summary>
    Public Function GetFKDetails(ByVal mSeparator As String) As String()
        Dim mFKeys() As String = Nothing
        Try
            SetStatus(gStatusWorking)

            GetPasswordIfEncripted()

            ' Cleared first so rows from an earlier sp_fkeys or sp_columns call cannot mix into
            ' this pass.
            dsFK.Clear()
            GetSelData("EXEC sp_fkeys", dsFK)

            Dim mTabsCount As Integer = 0
            Dim mTempData As String = String.Empty
            Dim mTempFrom As String = String.Empty
            Dim mTempRef As String = String.Empty
            Dim mTempTemp As String = String.Empty

            Dim i As Integer
            For i = 0 To dsFK.Tables(0).Rows.Count - 1

                ' Rows with an empty FKColumn_Name only gather the referenced column list
                ' (mTempFrom). mTempRef is taken from PKColumn_Name and mTempTemp from
                ' FKTable_Name.
                If dsFK.Tables(0).Rows(i)("FKColumn_Name") = String.Empty Then

                    ' A new PKColumn_Name or FKTable_Name value starts a new key, so the collected
                    ' referenced columns are dropped.
                    If mTempRef <> FormatName(dsFK.Tables(0).Rows(i)("PKColumn_Name")) Then
                        mTempRef = FormatName(dsFK.Tables(0).Rows(i)("PKColumn_Name"))
                        mTempFrom = String.Empty
                    End If

                    If mTempTemp <> FormatName(dsFK.Tables(0).Rows(i)("FKTable_Name")) Then
                        mTempTemp = FormatName(dsFK.Tables(0).Rows(i)("FKTable_Name"))
                        mTempFrom = String.Empty
                    End If

                    ' Names are prepended, with a tab before each name whose Key_Seq is above 1.
                    ' If rows arrive with Key_Seq 2 (B) and then 1 (A), the list becomes "<tab>B"
                    ' and then "A<tab>B".
                    If dsFK.Tables(0).Rows(i)("Key_Seq") > 1 Then
                        mTempFrom = vbTab + FormatName(dsFK.Tables(0).Rows(i)("FK_Name")) + mTempFrom
                    Else
                        mTempFrom = FormatName(dsFK.Tables(0).Rows(i)("FK_Name")) + mTempFrom
                    End If

                Else
                    ' Other rows build the foreign-key column list the same way. The Key_Seq 1 row
                    ' completes it and writes the statement.
                    If dsFK.Tables(0).Rows(i)("Key_Seq") > 1 Then
                        mTempData = vbTab + FormatName(dsFK.Tables(0).Rows(i)("PK_Name")) + mTempData
                    Else
                        mTempData = FormatName(dsFK.Tables(0).Rows(i)("PK_Name")) + mTempData

                        ' The array is always sized one slot larger than the number of statements
                        ' written so far. After the loop, its last element stays Nothing.
                        ReDim Preserve mFKeys(mTabsCount + 1)

                        ' The bracketed table name comes from FKColumn_Name and the constraint
                        ' name from mTempTemp, as filled by the earlier rows.
                        mFKeys(mTabsCount) = "ALTER TABLE [" + FormatName(dsFK.Tables(0).Rows(i)("FKColumn_Name")) + "] ADD CONSTRAINT [" + mTempTemp + "] FOREIGN KEY (" + mTempData + ") REFERENCES [" + mTempRef + "] (" + mTempFrom + ")"

                        ' An empty rule is written as an explicit NO ACTION, so every statement
                        ' carries both ON UPDATE and ON DELETE clauses.
                        If dsFK.Tables(0).Rows(i)("Update_Rule") <> String.Empty Then
                            mFKeys(mTabsCount) &= " ON UPDATE " & dsFK.Tables(0).Rows(i)("Update_Rule")
                        Else
                            mFKeys(mTabsCount) += " ON UPDATE NO ACTION"
                        End If

                        If dsFK.Tables(0).Rows(i)("Delete_Rule") <> String.Empty Then
                            mFKeys(mTabsCount) &= " ON DELETE " & dsFK.Tables(0).Rows(i)("Delete_Rule")
                        Else
                            mFKeys(mTabsCount) += " ON DELETE NO ACTION"
                        End If

                        mFKeys(mTabsCount) += mSeparator

                        mTabsCount += 1
                        ' Only mTempData is reset here. mTempFrom carries over until the
                        ' referenced name or table changes.
                        mTempData = String.Empty
                    End If

                End If

            Next

            Return mFKeys

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, RM.GetString("msgError"))
            Return Nothing
        End Try
    End Function

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Lists tables as "name;second-field" strings from sp_tables. If no rows are returned, ReDim
    ''' to -1 gives an empty array rather than Nothing.
    ''' </summary>
    Friend Function GetTablesData() As String()
        Dim mTableData() As String = Nothing
        Try
            GetSelData("sp_tables @table_type = ""'TABLE'""", dsColumns)

            ReDim mTableData(dsColumns.Tables(0).Rows.Count - 1)

            For i As Integer = 0 To dsColumns.Tables(0).Rows.Count - 1
                ' Reads the FKTable_Name and FKColumn_Name fields of each sp_tables row and joins
                ' them with ";".
                mTableData(i) = dsColumns.Tables(0).Rows(i)("FKTable_Name") & ";" & dsColumns.Tables(0).Rows(i)("FKColumn_Name")
            Next

            Return mTableData

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, RM.GetString("msgError"))
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the COLUMN_NAME of every sp_columns row for the table. The result uses dsFK, so
    ''' earlier foreign-key rows in it are replaced.
    ''' </summary>
    Public Function GetColNames(ByVal mTableName As String) As String()
        Try
            Dim mCount As Integer

            ' Single quotes are doubled so the name stays inside the T-SQL string literal, e.g.
            ' O'Neil becomes 'O''Neil'.
            GetSelData("sp_columns '" + Replace(mTableName, "'", "''") + "'", dsFK)

            mCount = dsFK.Tables(0).Rows.Count - 1

            ' Upper bound is row count minus one, so 3 rows give 3 elements and 0 rows give an
            ' empty array.
            Dim mResult(mCount) As String

            For i As Integer = 0 To mCount
                mResult(i) = dsFK.Tables(0).Rows(i)("COLUMN_NAME")
            Next

            Return mResult

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, RM.GetString("msgError"))
            Return Nothing
        End Try

    End Function

    Private Sub mnuView_EditClear_Click(ByVal sender As Object, ByVal e As EventArgs)
        TextEditor1.Text = String.Empty
        TextEditor1_TextSingle.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Opens the Import form set up for table synchronisation, with the description box shown.
    ''' </summary>
    Private Sub mnuView_SyncImportTable_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim mForm As New Import
        mForm.txtFilename.Text = sDisplayTableName
        mForm.Text = RM.GetString("frmImportExportSynchTable")
        mForm.lblFunctionality.Text = RM.GetString("msgSyncTable") & vbCrLf
        mForm.rtfDescription.Visible = True
        mForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same Import form set up for the export direction, with the synchronise checkbox shown
    ''' instead.
    ''' </summary>
    Private Sub mnuView_SyncExportTable_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim mForm As New Import
        mForm.txtFilename.Text = sDisplayTableName
        mForm.Text = RM.GetString("frmImportExportSynchTable0")
        mForm.lblFunctionality.Text = RM.GetString("msgSyncTable0")
        mForm.chkSynchronize.Visible = True
        mForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Saves the editor text as a UTF-8 script. The folder of the last script path is remembered as
    ''' the next starting folder.
    ''' </summary>
    Private Sub mnuView_File_SaveQuery_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim mFileDialog As SaveFileDialog = SaveFileDialog1

            mFileDialog.FileName = String.Empty
            mFileDialog.OverwritePrompt = True
            Dim mInitialDirectory As String = Options1.ScriptFilename
            ' With no previous script, the dialog starts in the user's Documents folder.
            If mInitialDirectory = String.Empty Then
                mInitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\"
            Else
                mInitialDirectory = IO.Path.GetDirectoryName(mInitialDirectory)
            End If

            mFileDialog.InitialDirectory = mInitialDirectory
            mFileDialog.Title = RM.GetString("msgSaveScriptFile")
            mFileDialog.Filter = FILE_FILTER
            mFileDialog.DefaultExt = ".sql"
            mFileDialog.AddExtension = True

            If mFileDialog.ShowDialog() = DialogResult.OK Then
                ' The chosen path is stored before writing, so it is kept even if the save then
                ' fails.
                Options1.ScriptFilename = mFileDialog.FileName
                Options1.Save()

                CopyRTFToEditor()
                ' Converting CRLF to LF and then LF to Environment.NewLine turns both lone LF and
                ' CRLF endings into the platform newline without doubling CR.
                TextEditor1.Text = TextEditor1.Text.Replace(vbCrLf, vbLf).Replace(vbLf, Environment.NewLine)
                TextEditor1.SaveToFile(mFileDialog.FileName, System.Text.Encoding.UTF8)
            End If

            mFileDialog = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a script into the editor as an unmodified, undo-free document. Files above the size
    ''' limit are offered for direct execution instead.
    ''' </summary>
    Private Sub mnuView_File_OpenQuery_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim mFileDialog As OpenFileDialog = OpenFileDialog1

            mFileDialog.FileName = String.Empty
            Dim mInitialDirectory As String = Options1.ScriptFilename
            If mInitialDirectory = String.Empty Then
                mInitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\"
            Else
                mInitialDirectory = IO.Path.GetDirectoryName(mInitialDirectory)
            End If

            mFileDialog.InitialDirectory = mInitialDirectory
            mFileDialog.Title = RM.GetString("msgOpenScriptFile")
            mFileDialog.Filter = FILE_FILTER
            mFileDialog.DefaultExt = ".sql"

            If mFileDialog.ShowDialog() = DialogResult.OK Then

                Dim fi As New System.IO.FileInfo(mFileDialog.FileName)
                ' Above 210,000,000 bytes the file is never put in the editor. Whatever the
                ' answer, the method returns without storing the path as the last script.
                If fi.Length > 210000000 Then
                    If MsgBox(String.Format(RM.GetString("msgFileTooLarge"), vbCrLf), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, RM.GetString("msgQuestion")) = MsgBoxResult.Yes Then
                        LoadLargeFile(mFileDialog.FileName)
                    End If
                    Exit Sub
                End If

                Options1.ScriptFilename = mFileDialog.FileName
                Options1.Save()

                Me.Cursor = Cursors.WaitCursor

                Dim sb As New System.Text.StringBuilder
                ' The same two-step replace leaves every line ending as CRLF; EnsureCapacity only
                ' reserves room in the builder.
                sb.Append(Replace(File.ReadAllText(mFileDialog.FileName, System.Text.Encoding.UTF8), vbCrLf, vbLf))
                sb.EnsureCapacity(sb.Length + 50)
                sb.Replace(vbLf, vbCrLf)
                ' The editor is disabled while the large text is assigned, then re-enabled and
                ' focused once the caret is at the start.
                CType(TextEditor1, Control).Enabled = False
                TextEditor1.Text = sb.ToString
                ' Resetting IsChanged and clearing undo make the loaded text the baseline, so undo
                ' cannot step back past it.
                TextEditor1.IsChanged = False
                TextEditor1.ClearUndo()
                ' Forces a full collection to release the intermediate copies of a possibly large
                ' file before editing continues.
                GC.Collect()
                GC.GetTotalMemory(True)
                TextEditor1.GoHome()
                CType(TextEditor1, Control).Enabled = True
                CType(TextEditor1, Control).Focus()
            End If

            mFileDialog = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs a script file one statement at a time without loading it all into the editor. SELECT
    ''' results replace the grid, and other statements go to ExcNQ.
    ''' </summary>
    Private Sub LoadLargeFile(ByVal mFilename As String)
        gProgressBar.Visible = True
        gProgressBar.Value = 50
        Dim mSQL As String = String.Empty

        If gType = 1 And gCounter < 5 Then
            Dim mReminderForm As New Remind
            mReminderForm.txtSource.Text = MessageStrRegistration
            mReminderForm.ShowDialog()
        End If

        Dim s As New StreamReader(mFilename)

        Me.Cursor = Cursors.WaitCursor

        Dim fi As New System.IO.FileInfo(mFilename)
        ' The bar's maximum is the file length in bytes and its value is set to the stream
        ' position, so progress follows bytes read from the stream buffer.
        gProgressBar.Maximum = CInt(fi.Length)

        Try
            While s.Peek() <> -1
contread:
                ' read the file line by line until ';' is found 
                ' it means sql has ended

                If mSQL <> String.Empty Then
                    mSQL += vbCrLf
                End If
                mSQL += s.ReadLine()
                ' Lines are joined with a line break until one ends with SEMI_COLON or the
                ' file runs out. The last statement is still run even if it has no terminator.
                If Not mSQL.EndsWith(SEMI_COLON) AndAlso (s.Peek() <> -1) Then
                    GoTo contread
                End If

                ' remove a leading tag character
                If mSQL.StartsWith(Chr(34)) Then
                    ' Chr(34) is the double quote, so only a single leading quote is removed.
                    mSQL = mSQL.Remove(0, 1)
                End If

                'trim beginning and end spaces
                mSQL = mSQL.Trim()

                'skip blanks
                If mSQL <> String.Empty Then

                    ' Each SELECT replaces the grid contents, so after the run only the last
                    ' SELECT's result is visible.
                    If mSQL.StartsWith("SELECT", StringComparison.CurrentCultureIgnoreCase) Then
                        dsData = New DataSet
                        GetSelectedData(mSQL, dsData)

                        If Not dsData Is Nothing Then
                            Me.dgData.DataSource = dsData.Tables(0)
                            dgData.Refresh()
                            Me.VisualInfo.Text = RM.GetString("msgRowcount") & dsData.Tables(0).Rows.Count
                            Me.VisualMessages.Text = RM.GetString("MsgDisplayingQueryResults")
                            Me.txtCommands.SelectedIndex = 0
                        Else
                            Me.dgData.DataSource = Nothing
                            Me.dgData.Rows.Clear()
                            Me.dgData.Columns.Clear()
                            Me.dgData.Refresh()
                        End If

                    Else
                        ExcNQ(mSQL)
                        ' Lets the form repaint between non-query statements.
                        Application.DoEvents()
                    End If

                End If

                'initialize accumulation string
                mSQL = String.Empty

                gProgressBar.Value = CInt(s.BaseStream.Position)
                Me.StatusBar.Refresh()

            End While

        Catch ex As Exception
            ' The Try wraps the whole loop, so the first failing statement ends the run; the
            ' reader is still closed below.
            MessageBox.Show(ex.Message, RM.GetString("msgError"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        s.Close()

        gProgressBar.Visible = False

        If gConn.State = Data.ConnectionState.Open Then
            gConn.Close()
        End If

        ' Reloads the tree, table data and keys so schema changes made by the script are shown.
        FillTreeView()
        LoadTableData()
        LoadKeyCon()

        Me.dgData.Visible = True

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub mnuHelp_Manual_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim mProcess As New Process
            mProcess.StartInfo.UseShellExecute = True
            ' The help file path is the startup folder plus a localized resource name plus ".chm".
            ' UseShellExecute lets the OS open it with its associated viewer.
            mProcess.StartInfo.FileName = Application.StartupPath + RM.GetString("msgHelpFile") + ".chm"
            mProcess.Start()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid's bound table to a delimited text file, then tries to open that file with
    ''' its associated program.
    ''' </summary>
    Private Sub mnuView_File_SaveTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mColumn As DataColumn
        Dim mRow As DataRow
        Dim mSeparatorStr As String = String.Empty

        If frmSeparator.ShowDialog() = DialogResult.OK Then
            mSeparatorStr = frmSeparator.SelectedSeparator
            frmSeparator.Close()
        End If

        ' A cancelled or empty choice falls back to ";". "Comma" and "Pipe" are mapped to
        ' characters; any other value is used as it stands.
        If mSeparatorStr = String.Empty Then
            mSeparatorStr = ";"
        ElseIf mSeparatorStr = "Comma" Then
            mSeparatorStr = ","
        ElseIf mSeparatorStr = "Pipe" Then
            mSeparatorStr = "|"
        End If

        Dim mInitialDirectory As String = Options1.ExpFilename
        ' If the stored export path cannot be split into a folder, the error is ignored and the
        ' original string is kept.
        Try
            mInitialDirectory = System.IO.Path.GetDirectoryName(mInitialDirectory)
        Catch
        End Try

        If mInitialDirectory = String.Empty Then
            mInitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        SaveFileDialog1.InitialDirectory = mInitialDirectory
        SaveFileDialog1.FileName = sDisplayTableName

        SaveFileDialog1.DefaultExt = ".csv"
        SaveFileDialog1.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
        ' No overwrite prompt; the writer below opens with append False, so an existing file is
        ' replaced.
        SaveFileDialog1.OverwritePrompt = False

        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        Options1.ExpFilename = SaveFileDialog1.FileName
        Options1.Save()

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Try
            Using mStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)

                Dim mStrBuilder As New System.Text.StringBuilder
                For Each mColumn In dgData.DataSource.Columns
                    mStrBuilder.Append(String.Format("{0}{1}", mColumn.ColumnName, mSeparatorStr))
                Next
                ' Drops the last character of the header, which removes a trailing
                ' single-character separator.
                mStrBuilder.Remove(mStrBuilder.Length - 1, 1)
                mStrBuilder.AppendLine()

                Me.Cursor = Cursors.WaitCursor

                For Each mRow In dgData.DataSource.Rows
                    Dim mTempNewSb As New System.Text.StringBuilder
                    For Each mColumn In dgData.DataSource.Columns
                        ' Null values and values in grid columns whose formatted type is Double
                        ' are written as empty fields. With ";", the row ("a;b", null, 3.5)
                        ' becomes "a;b" in quotes, then ";;", giving "a;b" quoted followed by
                        ' ";;".
                        If Not IsDBNull(mRow(mColumn.ColumnName)) AndAlso dgData.Columns(mColumn.ColumnName).CellTemplate.FormattedValueType.ToString() <> "System.Double" Then
                            mTempNewSb.Append(FormatText(mRow(mColumn.ColumnName).ToString(), mSeparatorStr))
                        Else
                            mTempNewSb.Append(mSeparatorStr)
                        End If
                    Next
                    ' As in the header, one trailing character is cut from each row.
                    mStrBuilder.AppendLine(mTempNewSb.ToString.Substring(0, mTempNewSb.Length - 1))
                Next

                mStreamWriter.Write(mStrBuilder)
                Me.Cursor = Cursors.Default

            End Using

        Catch mEx As Exception
            MsgBox(RM.GetString("errWritingTable") + ex_CRLF_Delimeter + mEx.Message, MsgBoxStyle.Exclamation, RM.GetString("msgError"))
        End Try

        Me.Cursor = Cursors.Default

        Try
            ' Opening the exported file is best effort; any failure is ignored.
            System.Diagnostics.Process.Start(SaveFileDialog1.FileName)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Quotes one CSV field and appends the separator. Inner quotes are doubled first, and the
    ''' field is wrapped in quotes if it holds a quote, the separator, CR or LF. For example, a,b
    ''' with "," gives "a,b" quoted followed by ",".
    ''' </summary>
    Private Function FormatText(ByVal mPassText As String, ByVal mSeparator As String) As String
        Dim mTextQuote, mTextQuoteReplacement As String
        mTextQuote = Chr(34)
        mTextQuoteReplacement = Chr(34) + Chr(34)
        mPassText = mPassText.Replace(mTextQuote, mTextQuoteReplacement)
        If mPassText.Contains(mTextQuote) OrElse mPassText.Contains(mSeparator) OrElse mPassText.Contains(vbCr) OrElse mPassText.Contains(vbLf) Then
            mPassText = mTextQuote + mPassText + mTextQuote
        End If
        Return mPassText + mSeparator
    End Function

    ''' <summary>
    ''' Opens the Import form for a plain table export, without the synchronise option or the
    ''' description text.
    ''' </summary>
    Private Sub mnuView_SaveTable_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim mForm As New Import
        mForm.txtFilename.Text = sDisplayTableName
        mForm.Text = RM.GetString("frmImportExportTable0")
        mForm.chkSynchronize.Visible = False
        mForm.lblFunctionality.Text = String.Empty
        mForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Index 1 to 4 switches on exactly one of beautify, sort, trim or encode and clears the other
    ''' three. Any other index clears all four.
    ''' </summary>
    Private Sub mnuView_Command_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtCommands.SelectedIndex = 1 Then
            TextarBeautify()
        Else
            TextarBeautifyClear()
        End If

        If txtCommands.SelectedIndex = 2 Then
            TextarSort()
        Else
            TextarSortClear()
        End If

        If txtCommands.SelectedIndex = 3 Then
            TextarTrim()
        Else
            TextarTrimClear()
        End If

        If txtCommands.SelectedIndex = 4 Then
            TextarEncode()
        Else
            TextarEncodeClear()
        End If

    End Sub

    Private Sub mnuOptions_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mOptionForm As New Options
        mOptionForm.ShowDialog()

        ' Options are reapplied however the dialog was closed.
        ApplyOptions()

    End Sub

    Private Sub mnuOptions_Script_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mScriptForm As New Script
        mScriptForm.ShowDialog()

    End Sub

    Private Sub mnuView_File_Cut2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' In rich-text mode the selection is copied through CopyFromRTF and then blanked here.
            ' Errors in cut, copy and paste are silently ignored.
            If gRichTextImplementation Then
                CopyFromRTF()
            Else
                TextEditor1.Cut()
            End If
            TextEditor1.SelectedText = String.Empty

        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuView_File_Copy2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If gRichTextImplementation Then
                CopyFromRTF()
            Else
                TextEditor1.Copy()
            End If

        Catch

        End Try

    End Sub

    Private Sub mnuView_File_Paste2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Paste runs only when the clipboard holds text.
            If Clipboard.ContainsText Then
                TextEditor1.Paste()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles both closing and every key press, refreshing the context menu's Undo, Redo and Paste
    ''' enabled states from the editor and clipboard.
    ''' </summary>
    Private Sub SDFviewer_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing, Me.KeyDown
        Me.rmnuEditor.Items("rmnuEditor_Undo").Enabled = TextEditor1.UndoEnabled
        Me.rmnuEditor.Items("rmnuEditor_Redo").Enabled = TextEditor1.RedoEnabled

        Me.rmnuEditor.Items("rmnuEditor_Paste").Enabled = Clipboard.ContainsText

    End Sub

    Private Sub mnuView_File_Undo_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        TextEditor1.Undo()

    End Sub

    Private Sub mnuView_File_Redo_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        TextEditor1.Redo()

    End Sub

    ''' <summary>
    ''' Hides both editor panels and enables the web and database tabs, starting at the
    ''' schema-selection URL.
    ''' </summary>
    Private Sub mnuView_DataImport_WebForms_Click(ByVal sender As Object, ByVal e As EventArgs)
        'hide editor and show web form
        pnlEditor.Visible = False
        pnlEditorSingle.Visible = False
        tbWeb.Enabled = True
        tbSQLdatabase.Enabled = True
        txtWebURL.Text = URL_SELECT_SCHEMA
    End Sub

    ''' <summary>
    ''' The tree is refilled after the SQL Server dialog closes so any changes it made appear.
    ''' </summary>
    Private Sub mnuView_SQL_SQLServer_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim mForm As New frmSQLServer
        mForm.ShowDialog()
        System.Windows.Forms.Application.DoEvents()
        FillTreeView()
    End Sub

    Private Sub mnuView_SQL_RenameTable_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' InputBox returns an empty string on cancel, so a cancel renames nothing.
        Dim mValue As String = InputBox(String.Format(RM.GetString("msgEnterInputTableNewName"), sDisplayTableName), RM.GetString("MsgRenameTable"), sDisplayTableName)
        If mValue <> String.Empty Then
            ' Both names have quotes doubled for the sp_rename literals. The same name entered
            ' again is still sent.
            ExcNQ("EXEC sp_rename '" + Replace(sDisplayTableName, "'", "''") + "', '" + Replace(mValue, "'", "''") + "'")
            If gConn.State = Data.ConnectionState.Open Then
                gConn.Close()
            End If

            ' The stored name is updated before the tree and display refresh, so they look up the
            ' renamed table.
            sDisplayTableName = mValue

            FillTreeView()
            Me.RefreshDisplay()
        End If

    End Sub

#End Region

End Class
