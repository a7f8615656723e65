' Compares a new and an old database and writes one SQL script that brings the new database's
' structure, and optionally its data, to the old one's state. ExecuteScript runs on the UI thread:
' it clears shared script-fragment fields, then compares glossary rows, indexes, keys, tables,
' columns and records, mostly by sorted merge walks and LINQ Except/Intersect on name lists. It
' appends statements directly or through helpers such as WriteTableDataScripts and
' WriteIndexScript. Later steps test earlier fragments with Contains to skip repeats, so step
' order matters. The fragments are joined in a fixed order into the output file, and the form
' closes.
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports System.Text

Partial Public Class DiffScript
    Inherits Form

#Region "Methods"
    ''' <summary>
    ''' Method that checks the differences between all the queried databases
    ''' </summary>
    ''' <param name="e">Arguments to an event</param>
    Private Sub ExecuteScript(ByVal sender As Object, ByVal e As EventArgs)
        ' Change the form appearance
        Me.Cursor = Cursors.WaitCursor
        ' Every input control stays disabled for the whole run because the loops below call
        ' Application.DoEvents; otherwise a click handled during those calls could start a second
        ' comparison over the same shared fields. The controls are re-enabled only at the end of
        ' the method, and no Try/Finally surrounds the work, so an exception in any step leaves
        ' them disabled and the wait cursor shown.
        tcDiffScript.Enabled = False
        btnSelectOutputPath.Enabled = False
        btnSelectDatabase.Enabled = False
        btnExecute.Enabled = False
        txtDBPath.Enabled = False
        txtSqlScriptDB.Enabled = False
        txtBatchSeparator.Enabled = False
        rbComplexKey.Enabled = False
        ' Set the global variables to their default values
        strAlterScript = String.Empty
        ' The fragments must start empty because nearly every later step uses Contains on them to
        ' decide whether a statement was already written; text left from an earlier run would make
        ' those checks skip statements that belong to this run.
        strExceedingLabels = String.Empty
        strIntersectionColumnKey = String.Empty
        strTableScript = String.Empty
        strUpdateScripts = String.Empty
        strBLOBScripts = String.Empty
        strBLOBScriptFK = String.Empty
        strConvertionScriptBLOB = String.Empty
        strConvertionScriptNoBLOB = String.Empty
        strTableDataScripts = String.Empty
        strLayoutsAdded = String.Empty
        strLayoutsAlter = String.Empty
        strLayoutValues = String.Empty
        strNewColumnScripts = String.Empty
        strRenameScripts = String.Empty
        ' intCounterTable is the shared index for every table list in this method; each list is
        ' read from index 1 upward, so index 0 of alTables, alTablesOLD, arrTablesShared and
        ' arrTablesRecreate never takes part in the comparison.
        Dim intCounterTable As Integer
        ' Terminator written after every statement of the script
        Dim strScriptCurrent As String = String.Concat(txtSqlScriptDB.Text.Trim(), Environment.NewLine, txtBatchSeparator.Text.Trim())
        ' Example: with ';' in txtSqlScriptDB and 'GO' as separator, each statement ends with ';',
        ' a line break, 'GO' and a line break. With an empty separator it ends with ';' and one
        ' line break, because the Concat above already supplied that break and this branch is
        ' skipped.
        If txtBatchSeparator.Text.Trim().Length > 0 Then
            strScriptCurrent = String.Concat(strScriptCurrent, Environment.NewLine)
        End If
        ' Reads the tables of both databases
        CreateDBScriptNew()
        ' Both reading calls run before any comparison. From here on the method only reads the
        ' lists alTables, alTablesOLD and arrTablesShared and never changes them.
        CreateDBScriptOLD()
        ' Refresh repaints the label at once; the UI thread stays busy inside this method, so
        ' without it the new text would only show at the next DoEvents call.
        lblInformation.Text = Common.LanguageResources.GetString(STR_SEARCHING_DIFFERENCE)
        lblInformation.Refresh()
        Dim intPositionNewDatabase As Integer = 0
        Dim intPositionOldDatabase As Integer = 0
        Dim intDimensionNew As Integer = 0
        Dim intDimensionOLD As Integer = 0
        Dim dstubeNew As New DataSet
        Dim dstubeOLD As New DataSet
        ' Both glossary queries use the same ORDER BY, so the two row sets arrive in matching
        ' order and can be walked side by side below, one index per database.
        sqlcNew.CommandText = "SELECT tbGlossary.* FROM tbGlossary ORDER BY Template, Tag, Element"
        sqlcOLD.CommandText = "SELECT tbGlossary.* FROM tbGlossary ORDER BY Template, Tag, Element"
        ' Each Fill puts its result into Tables(0) of a fresh DataSet; every later step resets the
        ' DataSet before filling it again, so Tables(0) is always the latest result.
        daNew.Fill(dstubeNew)
        daOLD.Fill(dstubeOLD)
        intDimensionNew = dstubeNew.Tables(0).Rows.Count
        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
        Dim strValueNewDatabase As String
        Dim strValueOldDatabase As String
        Dim strText As String
        Dim strIndexScript As String
        Dim strDifference As String
        Dim blnDiff As Boolean
        Dim blnEqualAll As Boolean
        ' Sorted merge on Template. Example: new Templates [A, C], old [A, B]. Step 1: A equals A,
        ' so the columns are compared and both indexes advance. Step 2: C sorts after B and old is
        ' not exhausted, so B is recreated from the old database and only old advances. Step 3:
        ' old is exhausted and new still holds C, so C is dropped and new advances. The loop ends
        ' when both indexes pass their row counts.
        While (intPositionNewDatabase < intDimensionNew OrElse intPositionOldDatabase < intDimensionOLD)
            ' An exhausted side yields an empty Template, which the branch tests below treat as
            ' 'no row on this side'.
            If (intPositionNewDatabase >= intDimensionNew) Then
                strValueNewDatabase = String.Empty
            Else
                strValueNewDatabase = CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Template"))
            End If
            If (intPositionOldDatabase >= intDimensionOLD) Then
                strValueOldDatabase = String.Empty
            Else
                strValueOldDatabase = CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Template"))
            End If
            If strValueNewDatabase = strValueOldDatabase Then
                blnEqualAll = True
                ' Columns are matched by position and compared as text via ToString, so the new
                ' glossary table needs at least as many columns as the old one; DBNull turns into
                ' an empty string here, so NULL and '' count as equal. The first differing column
                ' ends the loop.
                For intColumnCounter As Integer = 0 To dstubeOLD.Tables(0).Columns.Count - 1
                    If dstubeOLD.Tables(0).Rows(intPositionOldDatabase).Item(intColumnCounter).ToString() <> dstubeNew.Tables(0).Rows(intPositionNewDatabase).Item(intColumnCounter).ToString() Then
                        If dstubeOLD.Tables(0).Rows(intPositionOldDatabase).Item(intColumnCounter).ToString() <> dstubeNew.Tables(0).Rows(intPositionNewDatabase).Item(intColumnCounter).ToString() Then
                            blnEqualAll = False
                            Exit For
                        End If
                    End If
                Next intColumnCounter
                ' A changed glossary row is dropped from the table named by the new row's Tag and
                ' rebuilt from the old database: strIntersectionColumnKey is cleared,
                ' WriteTableDataScripts runs with the old Template, and whatever that call leaves
                ' in the field is appended to strAlterScript. Every call of WriteTableDataScripts
                ' in this method follows this clear, call, append pattern.
                If Not blnEqualAll Then
                    strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Tag"))) & " DROP CONSTRAINT " & Common.ReplaceSigns(strValueNewDatabase) & strScriptCurrent
                    strIntersectionColumnKey = String.Empty
                    WriteTableDataScripts(strValueOldDatabase)
                    strAlterScript &= strIntersectionColumnKey
                End If
                ' Matching Templates consume one row on each side, whether or not their columns
                ' differed.
                intPositionOldDatabase += 1
                intPositionNewDatabase += 1
            ElseIf strValueNewDatabase.ToUpper() > strValueOldDatabase.ToUpper() AndAlso strValueOldDatabase.Length > 0 OrElse strValueNewDatabase.Length = 0 Then
                strIntersectionColumnKey = String.Empty
                WriteTableDataScripts(strValueOldDatabase)
                strAlterScript &= strIntersectionColumnKey
                intPositionOldDatabase += 1
            Else
                ' Remaining case: the new row sorts first or the old side is exhausted, so the
                ' constraint exists only in the new database; it is dropped from the table named
                ' by its Tag and only the new index advances.
                strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Tag"))) & " DROP CONSTRAINT " & Common.ReplaceSigns(strValueNewDatabase) & strScriptCurrent
                intPositionNewDatabase += 1
            End If
        End While

        ' Check the tables of the queried databases that were added
        lblInformation.Text = Common.LanguageResources.GetString(STR_SEARCHING_DIFFERENCE_NEWDB)
        lblInformation.Refresh()
        strText = String.Empty
        ' The test uses GetUpperBound(0) rather than a count because index 0 is not a table; an
        ' upper bound of 0 therefore means no table to process. The progress bar runs from 1 to
        ' that bound, matching the loop counter.
        If alTables.GetUpperBound(0) > 0 Then
            progressBarDifferences.Maximum = alTables.GetUpperBound(0)
            progressBarDifferences.Visible = True
            For intCounterTable = 1 To alTables.GetUpperBound(0)
                progressBarDifferences.Value = intCounterTable
                ' DoEvents lets the form repaint the progress bar and stay responsive between
                ' tables; the controls disabled at the start keep the user from starting anything
                ' else meanwhile.
                System.Windows.Forms.Application.DoEvents()
                ' Each entry of alTables is queried as a row source with the columns extra,
                ' Element and COLUMN_NAME. Ordering by extra keeps rows with NULL extra, scripted
                ' as indexes, together and apart from the other rows, scripted as constraints.
                sqlcNew.CommandText = "SELECT * FROM " & alTables(intCounterTable) & " ORDER BY extra"
                ' Reset removes the previous result; without it Fill would add these rows to the
                ' table already in the DataSet and Tables(0) would mix two results.
                dstubeNew.Reset()
                daNew.Fill(dstubeNew)
                intDimensionNew = dstubeNew.Tables(0).Rows.Count
                For intPositionNewDatabase = 0 To intDimensionNew - 1
                    ' Index names are written as table__Element for DROP INDEX, while constraints
                    ' are dropped by their bare Element name through ALTER TABLE.
                    If IsDBNull(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("extra")) Then
                        strText = "DROP INDEX " & Common.ReplaceSigns(alTables(intCounterTable)) & "__" & Common.ReplaceSigns(CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Element"))) & strScriptCurrent
                    Else
                        strText = "ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Element"))) & strScriptCurrent
                    End If
                    ' strBLOBScriptFK doubles as the record of statements already written: an
                    ' Element met a second time skips both its drop and the dependent-constraint
                    ' work below, so each Element is handled once across all tables.
                    If Not strBLOBScriptFK.Contains(strText) Then
                        strBLOBScriptFK &= strText
                        ' WriteDatabaseDifferenceScript receives the table and the row's
                        ' COLUMN_NAME and returns a name, or an empty string when there is nothing
                        ' more to script. A non-empty name gets a DROP CONSTRAINT in
                        ' strExceedingLabels, which opens the output file, and a rebuild through
                        ' WriteTableDataScripts into strAlterScript, which closes it.
                        strDifference = WriteDatabaseDifferenceScript(alTables(intCounterTable), CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("COLUMN_NAME")))
                        If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                            strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                        End If
                        ' The repeat check looks in strAlterScript for an ADD CONSTRAINT ...
                        ' FOREIGN KEY on the name returned by GetOldTableName for this table, so a
                        ' constraint already scripted under that name is not rebuilt twice.
                        If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(GetOldTableName(alTables(intCounterTable))) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                            strIntersectionColumnKey = String.Empty
                            WriteTableDataScripts(strDifference)
                            strAlterScript &= strIntersectionColumnKey
                        End If
                    End If
                Next intPositionNewDatabase
            Next intCounterTable
        End If

        ' Create the indexes of the tables that exist only in the old database
        If alTablesOLD.GetUpperBound(0) > 0 Then
            ' Tables listed in alTablesOLD are handled by WriteIndexScript alone, called with an
            ' empty second argument, once per table; the progress bar is reused with a new
            ' maximum.
            progressBarDifferences.Maximum = alTablesOLD.GetUpperBound(0)
            For intCounterTable = 1 To alTablesOLD.GetUpperBound(0)
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                WriteIndexScript(alTablesOLD(intCounterTable), String.Empty)
            Next intCounterTable
        End If

        ' Check the indexes of the shared tables for differences
        If arrTablesShared.GetLength(1) > 0 Then
            ' arrTablesShared has two rows per column: row 0 holds a table's name in the new
            ' database and row 1 its name in the old one. The loops run from 1 to GetLength(1) -
            ' 1, so column 0 is skipped and a length of 1 processes nothing.
            progressBarDifferences.Maximum = arrTablesShared.GetLength(1)
            sqlcParamNew.CommandText = "SELECT DISTINCT Element FROM tbIndexes WHERE TableName = @TableNew ORDER BY Element"
            sqlcParamOLD.CommandText = "SELECT DISTINCT Element FROM tbIndexes WHERE TableName = @TableOld ORDER BY Element"
            ' The parameters are added once, before the loop, and only their values change per
            ' table; adding them inside the loop would repeat the parameter names on the same
            ' command.
            sqlcParamNew.Parameters.Add("@TableNew", SqlDbType.NVarChar)
            sqlcParamOLD.Parameters.Add("@TableOld", SqlDbType.NVarChar)
            For intCounterTable = 1 To arrTablesShared.GetLength(1) - 1
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                sqlcParamNew.Parameters("@TableNew").Value = arrTablesShared(0, intCounterTable)
                sqlcParamOLD.Parameters("@TableOld").Value = arrTablesShared(1, intCounterTable)
                ' The code reads each result from Tables(0) of the DataSet passed to
                ' CreateTableParemeters, so the call must leave the query result there before the
                ' counts below are taken.
                CreateTableParemeters(sqlcParamNew, dstubeNew)
                CreateTableParemeters(sqlcParamOLD, dstubeOLD)
                ' Counts are turned into upper bounds for the arrays. With 0 rows the bound is -1,
                ' which declares an empty array and skips the copy loop, so an empty side simply
                ' makes every name on the other side one-sided.
                intDimensionNew = dstubeNew.Tables(0).Rows.Count - 1
                intDimensionOLD = dstubeOLD.Tables(0).Rows.Count - 1
                Dim strColumnNewDatabase(intDimensionNew) As String
                Dim strColumnOLD(intDimensionOLD) As String
                For intPositionNewDatabase = 0 To intDimensionNew
                    strColumnNewDatabase(intPositionNewDatabase) = CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Element"))
                Next
                For intPositionOldDatabase = 0 To intDimensionOLD
                    strColumnOLD(intPositionOldDatabase) = CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Element"))
                Next
                ' Except and Intersect use the default string comparer, so names match
                ' case-sensitively and come out distinct; the sequences are evaluated lazily when
                ' enumerated. Example: new {IX_A, IX_B} and old {IX_B, IX_C} give enumNew {IX_A},
                ' enumOLD {IX_C} and the intersection {IX_B}.
                Dim enumNew = strColumnNewDatabase.Except(strColumnOLD)  'Row that is inside the first but not the second bank
                Dim enumOLD = strColumnOLD.Except(strColumnNewDatabase)
                Dim enumIntersection = strColumnNewDatabase.Intersect(strColumnOLD)  'Row that is both inside the first as in the second bank
                ' Indexes that exist only in the newest database
                For Each rowName As String In enumNew
                    ' sqlcNew is reused with a different statement, so its earlier parameters are
                    ' cleared before @Element is added; a leftover parameter would be sent with
                    ' the new query.
                    sqlcNew.Parameters.Clear()
                    sqlcNew.CommandText = "SELECT * FROM " & arrTablesShared(0, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                    sqlcNew.Parameters.Add("@Element", SqlDbType.NVarChar).Value = rowName
                    dstubeNew.Reset()
                    daNew.Fill(dstubeNew)
                    intDimensionNew = dstubeNew.Tables(0).Rows.Count
                    ' Rows(0) expects at least one row for the name. The first row's extra value
                    ' decides whether the whole Element is scripted as an index or as a
                    ' constraint.
                    If IsDBNull(dstubeNew.Tables(0).Rows(0)("extra")) Then
                        strText = "DROP INDEX " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & "__" & Common.ReplaceSigns(rowName) & strScriptCurrent
                    Else
                        strText = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(rowName) & strScriptCurrent
                    End If
                    If Not strBLOBScriptFK.Contains(strText) Then
                        strBLOBScriptFK &= strText
                        ' Every column row of the Element is passed to
                        ' WriteDatabaseDifferenceScript, so a multi-column index can yield several
                        ' names; the Contains checks in strExceedingLabels and strAlterScript keep
                        ' each name from being scripted twice.
                        For intRow As Integer = 0 To intDimensionNew - 1
                            strDifference = WriteDatabaseDifferenceScript(arrTablesShared(0, intCounterTable), CStr(dstubeNew.Tables(0).Rows(intRow)("COLUMN_NAME")))
                            If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                                strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                            End If
                            If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                                strIntersectionColumnKey = String.Empty
                                WriteTableDataScripts(strDifference)
                                strAlterScript &= strIntersectionColumnKey
                            End If
                        Next intRow
                    End If
                Next rowName
                ' Indexes that exist only in the old database
                For Each rowName As String In enumOLD
                    ' Indexes found only in the old database are created through WriteIndexScript,
                    ' using the table's old-database name from row 1.
                    WriteIndexScript(arrTablesShared(1, intCounterTable), rowName)
                Next rowName

                ' Indexes that exist in both databases
                sqlcNew.Parameters.Clear()
                sqlcOLD.Parameters.Clear()
                sqlcNew.CommandText = "SELECT * FROM " & arrTablesShared(0, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                sqlcOLD.CommandText = "SELECT * FROM " & arrTablesShared(1, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                sqlcNew.Parameters.Add("@Element", SqlDbType.NVarChar)
                sqlcOLD.Parameters.Add("@Element", SqlDbType.NVarChar)
                For Each rowName As String In enumIntersection
                    sqlcNew.Parameters("@Element").Value = rowName
                    sqlcOLD.Parameters("@Element").Value = rowName
                    dstubeNew.Reset()
                    dstubeOLD.Reset()
                    daNew.Fill(dstubeNew)
                    daOLD.Fill(dstubeOLD)
                    intDimensionNew = dstubeNew.Tables(0).Rows.Count
                    intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    blnDiff = False
                    ' Two definitions differ when their row counts differ or when any pair of rows
                    ' at the same position fails CompareDataRows; both queries order by the first
                    ' column, so rows are paired in that order. The first failing pair ends the
                    ' row loop.
                    If intDimensionNew <> intDimensionOLD Then
                        blnDiff = True
                    Else
                        For intRow As Integer = 0 To intDimensionNew - 1
                            If Not CompareDataRows(dstubeNew.Tables(0).Rows(intRow), dstubeOLD.Tables(0).Rows(intRow)) Then
                                blnDiff = True
                                Exit For
                            End If
                        Next intRow
                    End If
                    If blnDiff Then
                        ' A changed definition is dropped from the new table, when not already
                        ' dropped, and then rebuilt from the old database by the WriteIndexScript
                        ' call at the end of this block.
                        If IsDBNull(dstubeNew.Tables(0).Rows(0)("extra")) Then
                            strText = "DROP INDEX " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & "__" & Common.ReplaceSigns(rowName) & strScriptCurrent
                        Else
                            strText = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(rowName) & strScriptCurrent
                        End If
                        If Not strBLOBScriptFK.Contains(strText) Then
                            strBLOBScriptFK &= strText
                            For intRow As Integer = 0 To intDimensionNew - 1
                                strDifference = WriteDatabaseDifferenceScript(arrTablesShared(0, intCounterTable), CStr(dstubeNew.Tables(0).Rows(intRow)("COLUMN_NAME")))
                                If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                                    strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                                End If
                                If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                                    strIntersectionColumnKey = String.Empty
                                    WriteTableDataScripts(strDifference)
                                    strAlterScript &= strIntersectionColumnKey
                                End If
                            Next intRow
                        End If
                        ' The rebuild runs whenever the definitions differ, even when the matching
                        ' drop had already been written earlier and was skipped here.
                        WriteIndexScript(arrTablesShared(1, intCounterTable), rowName)
                    End If
                Next rowName
            Next intCounterTable
        End If

        ' Search for differences in the keys of the tables of the queried databases
        lblInformation.Text = Common.LanguageResources.GetString(STR_SEARCHING_DIFFERENCE_F)
        lblInformation.Refresh()
        strText = String.Empty
        ' Keys of the tables only in the new database: each distinct Element gets one DROP
        ' CONSTRAINT in strConvertionScriptNoBLOB, which is written near the top of the output
        ' file.
        If alTables.GetUpperBound(0) > 0 Then
            progressBarDifferences.Maximum = alTables.GetUpperBound(0)
            For intCounterTable = 1 To alTables.GetUpperBound(0)
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                ' When several rows share an Element, as for a key over several columns, only the
                ' first passes the Contains test below, so WriteDatabaseDifferenceScript is asked
                ' about that first row's column only.
                sqlcNew.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & alTables(intCounterTable) & " ORDER BY extra"
                dstubeNew.Reset()
                daNew.Fill(dstubeNew)
                intDimensionNew = dstubeNew.Tables(0).Rows.Count
                For intPositionNewDatabase = 0 To intDimensionNew - 1
                    ' Unlike the index pass above, every row here is scripted as a constraint; the
                    ' extra column only sets the order of the rows.
                    strText = "ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Element"))) & strScriptCurrent
                    If Not strConvertionScriptNoBLOB.Contains(strText) Then
                        strConvertionScriptNoBLOB &= strText
                        strDifference = WriteDatabaseDifferenceScript(alTables(intCounterTable), CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("COLUMN_NAME")))
                        If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                            strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                        End If
                        If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(GetOldTableName(alTables(intCounterTable))) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                            strIntersectionColumnKey = String.Empty
                            WriteTableDataScripts(strDifference)
                            strAlterScript &= strIntersectionColumnKey
                        End If
                    End If
                Next intPositionNewDatabase
            Next intCounterTable
        End If

        ' strIndexScript is built up across the rows of one key; it is cleared here and
        ' overwritten by each row with ORDINAL_POSITION 1.
        strIndexScript = String.Empty
        If alTablesOLD.GetUpperBound(0) > 0 Then
            progressBarDifferences.Maximum = alTablesOLD.GetUpperBound(0)
            For intCounterTable = 1 To alTablesOLD.GetUpperBound(0)
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                sqlcOLD.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & alTablesOLD(intCounterTable) & " ORDER BY extra"
                dstubeOLD.Reset()
                daOLD.Fill(dstubeOLD)
                intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                If intDimensionOLD > 0 Then
                    For intPositionOldDatabase = 0 To intDimensionOLD - 1
                        ' A row with ORDINAL_POSITION 1 starts a new PRIMARY KEY statement and
                        ' every other row adds ', column'. Example: rows (PK_T, Id, 1) and (PK_T,
                        ' Code, 2) give 'ALTER TABLE T ADD CONSTRAINT PK_T PRIMARY KEY (Id, Code)'
                        ' plus the terminator. Rows must arrive with position 1 first; a later
                        ' position-1 row starts over and replaces the text built so far.
                        If Val(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("ORDINAL_POSITION")) = 1 Then
                            strIndexScript = "ALTER TABLE " & Common.ReplaceSigns(alTablesOLD(intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Element"))) & " PRIMARY KEY ("
                        Else
                            strIndexScript &= ", "
                        End If
                        strIndexScript &= Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("COLUMN_NAME")))
                    Next intPositionOldDatabase
                    ' The closing parenthesis and terminator are added once after the row loop;
                    ' the intDimensionOLD > 0 guard keeps an empty result from producing a
                    ' statement with only ')'.
                    strIndexScript = strIndexScript & ")" & strScriptCurrent
                    If Not strTableDataScripts.Contains(strIndexScript) Then
                        strTableDataScripts &= strIndexScript
                    End If
                End If
            Next intCounterTable
        End If

        ' Table differences
        If arrTablesShared.GetLength(1) > 0 Then
            progressBarDifferences.Maximum = arrTablesShared.GetLength(1)
            For intCounterTable = 1 To arrTablesShared.GetLength(1) - 1
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                ' Only Element names are read here; the column rows of each name are fetched
                ' separately in the loops below.
                sqlcNew.CommandText = "SELECT Element FROM " & arrTablesShared(0, intCounterTable) & " ORDER BY extra"
                sqlcOLD.CommandText = "SELECT Element FROM " & arrTablesShared(1, intCounterTable) & " ORDER BY extra"
                CreateTableParemeters(sqlcNew, dstubeNew)
                CreateTableParemeters(sqlcOLD, dstubeOLD)
                intDimensionNew = dstubeNew.Tables(0).Rows.Count
                intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                ' These arrays take the counts minus one as their bound, so zero rows again give
                ' empty arrays and the fill loops do not run.
                Dim strKeyNew(intDimensionNew - 1) As String
                Dim strKeyOLD(intDimensionOLD - 1) As String
                For intPositionNewDatabase = 0 To intDimensionNew - 1
                    strKeyNew(intPositionNewDatabase) = CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("Element"))
                Next
                For intPositionOldDatabase = 0 To intDimensionOLD - 1
                    strKeyOLD(intPositionOldDatabase) = CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Element"))
                Next
                Dim enumKeyNew = strKeyNew.Except(strKeyOLD)
                Dim enumKeyOLD = strKeyOLD.Except(strKeyNew)
                Dim enumKeyIntersection = strKeyNew.Intersect(strKeyOLD)
                ' Keys that exist only in the newest database
                For Each rowName As String In enumKeyNew
                    ' A key found only in the new database is dropped once; every one of its
                    ' column rows is then passed to WriteDatabaseDifferenceScript, as for indexes
                    ' above.
                    strText = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(rowName) & strScriptCurrent
                    If Not strConvertionScriptNoBLOB.Contains(strText) Then
                        strConvertionScriptNoBLOB &= strText
                        sqlcNew.Parameters.Clear()
                        sqlcNew.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & arrTablesShared(0, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                        sqlcNew.Parameters.Add("@Element", SqlDbType.NVarChar).Value = rowName
                        dstubeNew.Reset()
                        daNew.Fill(dstubeNew)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        For intPositionNewDatabase = 0 To intDimensionNew - 1
                            strDifference = WriteDatabaseDifferenceScript(arrTablesShared(0, intCounterTable), CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("COLUMN_NAME")))
                            If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                                strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                            End If
                            If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                                strIntersectionColumnKey = String.Empty
                                WriteTableDataScripts(strDifference)
                                strAlterScript &= strIntersectionColumnKey
                            End If
                        Next intPositionNewDatabase
                    End If
                Next rowName
                ' Keys that exist only in the old database
                For Each rowName As String In enumKeyOLD
                    ' A key found only in the old database is rebuilt from its rows with the same
                    ' position-1 assembly used for old-only tables, and added to
                    ' strTableDataScripts unless the exact text is already there.
                    sqlcOLD.Parameters.Clear()
                    sqlcOLD.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & arrTablesShared(1, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                    sqlcOLD.Parameters.Add("@Element", SqlDbType.NVarChar).Value = rowName
                    dstubeOLD.Reset()
                    daOLD.Fill(dstubeOLD)
                    intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    If intDimensionOLD > 0 Then
                        For intPositionOldDatabase = 0 To intDimensionOLD - 1
                            If Val(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("ORDINAL_POSITION")) = 1 Then
                                strIndexScript = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Element"))) & " PRIMARY KEY ("
                            Else
                                strIndexScript &= ", "
                            End If
                            strIndexScript &= Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("COLUMN_NAME")))
                        Next intPositionOldDatabase
                        strIndexScript = strIndexScript & ")" & strScriptCurrent
                        If Not strTableDataScripts.Contains(strIndexScript) Then
                            strTableDataScripts &= strIndexScript
                        End If
                    End If
                Next rowName
                ' Keys that exist in both databases
                For Each rowName As String In enumKeyIntersection
                    sqlcNew.Parameters.Clear()
                    sqlcOLD.Parameters.Clear()
                    sqlcNew.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & arrTablesShared(0, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                    sqlcOLD.CommandText = "SELECT Element, COLUMN_NAME, ORDINAL_POSITION FROM " & arrTablesShared(1, intCounterTable) & " WHERE Element = @Element ORDER BY 1"
                    sqlcNew.Parameters.Add("@Element", SqlDbType.NVarChar).Value = rowName
                    sqlcOLD.Parameters.Add("@Element", SqlDbType.NVarChar).Value = rowName
                    dstubeNew.Reset()
                    dstubeOLD.Reset()
                    daNew.Fill(dstubeNew)
                    daOLD.Fill(dstubeOLD)
                    intDimensionNew = dstubeNew.Tables(0).Rows.Count
                    intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    blnDiff = False
                    If intDimensionNew <> intDimensionOLD Then
                        blnDiff = True
                    Else
                        For intRow As Integer = 0 To intDimensionNew - 1
                            If Not CompareDataRows(dstubeNew.Tables(0).Rows(intRow), dstubeOLD.Tables(0).Rows(intRow)) Then
                                blnDiff = True
                                Exit For
                            End If
                        Next intRow
                    End If
                    ' A changed key is dropped from the new table once, guarded by
                    ' strConvertionScriptNoBLOB, and its dependent constraints are handled as
                    ' above before the rebuild.
                    If blnDiff Then
                        strText = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(rowName) & strScriptCurrent
                        If Not strConvertionScriptNoBLOB.Contains(strText) Then
                            strConvertionScriptNoBLOB &= strText
                            For intPositionNewDatabase = 0 To intDimensionNew - 1
                                strDifference = WriteDatabaseDifferenceScript(arrTablesShared(0, intCounterTable), CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("COLUMN_NAME")))
                                If strDifference.Length > 0 AndAlso Not strExceedingLabels.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & ";") Then
                                    strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP CONSTRAINT " & Common.ReplaceSigns(strDifference) & strScriptCurrent
                                End If
                                If strDifference.Length > 0 AndAlso Not strAlterScript.Contains("ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(strDifference) & " FOREIGN KEY") Then
                                    strIntersectionColumnKey = String.Empty
                                    WriteTableDataScripts(strDifference)
                                    strAlterScript &= strIntersectionColumnKey
                                End If
                            Next intPositionNewDatabase
                        End If
                        ' The old key is rebuilt whenever the definitions differ, even when the
                        ' drop above was already present; the Contains test on strTableDataScripts
                        ' removes exact repeats.
                        For intPositionOldDatabase = 0 To intDimensionOLD - 1
                            If Val(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("ORDINAL_POSITION")) = 1 Then
                                strIndexScript = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD CONSTRAINT " & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("Element"))) & " PRIMARY KEY ("
                            Else
                                strIndexScript &= ", "
                            End If
                            strIndexScript &= Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("COLUMN_NAME")))
                        Next intPositionOldDatabase
                        strIndexScript = strIndexScript & ")" & strScriptCurrent
                        If Not strTableDataScripts.Contains(strIndexScript) Then
                            strTableDataScripts &= strIndexScript
                        End If
                    End If
                Next rowName
            Next intCounterTable
        End If

        ' Drop, create and rename the tables
        lblInformation.Text = Common.LanguageResources.GetString(STR_EVALUATE_LAYOUT_COLUMN_KEY)
        lblInformation.Refresh()
        ' Every table that exists only in the new database gets a DROP TABLE in strUpdateScripts,
        ' which follows the constraint and index drops in the output file.
        If alTables.GetUpperBound(0) > 0 Then
            For intCounterTable = 1 To alTables.GetUpperBound(0)
                strUpdateScripts &= "DROP TABLE " & Common.ReplaceSigns(alTables(intCounterTable)) & strScriptCurrent
            Next intCounterTable
        End If
        If alTablesOLD.GetUpperBound(0) > 0 Then
            For intCounterTable = 1 To alTablesOLD.GetUpperBound(0)
                ' strTableScript is cleared, WriteCreateTableScript runs, and its content is
                ' appended to strBLOBScripts; the same clear, call, append pattern serves the
                ' rebuilt tables further down.
                strTableScript = String.Empty
                WriteCreateTableScript(alTablesOLD(intCounterTable))
                strBLOBScripts &= strTableScript
                ' With rbComplexKey checked, the return value of WriteInsertScripts for the
                ' created table is appended to strLayoutsAlter, which is written after the CREATE
                ' TABLE statements.
                If rbComplexKey.Checked Then
                    strLayoutsAlter &= WriteInsertScripts(alTablesOLD(intCounterTable))
                End If
            Next intCounterTable
        End If
        If arrTablesShared.GetLength(1) > 0 Then
            For intCounterTable = 1 To arrTablesShared.GetLength(1) - 1
                ' Example: a shared pair ('Items2', 'Items') produces EXEC sp_rename 'Items2',
                ' 'Items'; a pair with equal names produces nothing. The names go inside the
                ' quotes as they are, without Common.ReplaceSigns.
                If arrTablesShared(0, intCounterTable) <> arrTablesShared(1, intCounterTable) Then
                    strRenameScripts &= "EXEC sp_rename '" & arrTablesShared(0, intCounterTable) & "', '" & arrTablesShared(1, intCounterTable) & "'" & strScriptCurrent
                End If
            Next intCounterTable
        End If

        ' Search for differences in the columns of the shared tables
        lblInformation.Text = Common.LanguageResources.GetString(STR_CHECK_DIFF_IN_RECORD)
        lblInformation.Refresh()
        ' arrTablesRecreate starts with one empty slot at index 0, matching the 1-based reading of
        ' the other lists, so GetUpperBound(0) > 0 later means at least one table was added.
        Dim arrTablesRecreate(0) As String
        ' blnRecreate collects the outcome of several checks for one table and is False again at
        ' the start of the next table, because it is reset after a rebuild is recorded.
        Dim blnRecreate As Boolean = False
        If arrTablesShared.GetLength(1) > 0 Then
            progressBarDifferences.Maximum = arrTablesShared.GetLength(1)
            ' strDropColumns and strAddColumns gather the statements of one table and are kept
            ' outside the loop only so they can be committed or discarded once that table's checks
            ' are done.
            Dim strDropColumns As String = String.Empty
            Dim strAddColumns As String = String.Empty
            For intCounterTable = 1 To arrTablesShared.GetLength(1) - 1
                progressBarDifferences.Value = intCounterTable
                System.Windows.Forms.Application.DoEvents()
                dstubeNew.Reset()
                dstubeOLD.Reset()
                sqlcNew.Parameters.Clear()
                sqlcOLD.Parameters.Clear()
                ' Column names come from INFORMATION_SCHEMA.COLUMNS of each database, filtered by
                ' the table's name in that database, row 0 for new and row 1 for old.
                sqlcNew.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName"
                sqlcOLD.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName"
                sqlcNew.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(0, intCounterTable)
                sqlcOLD.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(1, intCounterTable)
                daNew.Fill(dstubeNew)
                daOLD.Fill(dstubeOLD)
                intDimensionNew = dstubeNew.Tables(0).Rows.Count - 1
                intDimensionOLD = dstubeOLD.Tables(0).Rows.Count - 1
                Dim strColumnNamesNew(intDimensionNew) As String
                Dim strColumnNamesOLD(intDimensionOLD) As String
                For intPositionNewDatabase = 0 To intDimensionNew
                    strColumnNamesNew(intPositionNewDatabase) = CStr(dstubeNew.Tables(0).Rows(intPositionNewDatabase)("COLUMN_NAME"))
                Next
                For intPositionOldDatabase = 0 To intDimensionOLD
                    strColumnNamesOLD(intPositionOldDatabase) = CStr(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)("COLUMN_NAME"))
                Next
                Dim enumColumnsNew = strColumnNamesNew.Except(strColumnNamesOLD)
                Dim enumColumnsOLD = strColumnNamesOLD.Except(strColumnNamesNew)
                Dim enumColumnsShared = strColumnNamesNew.Intersect(strColumnNamesOLD)
                ' intDimensionNew is the new column count minus one, so this is -1 exactly when
                ' every new column is new-only, that is, when the two tables share no column name.
                ' Example: 3 new columns, none in the old table, give 2 - 3 = -1 and the table is
                ' rebuilt. A table with no columns in the new database gives -1 - 0 = -1 as well.
                If intDimensionNew - enumColumnsNew.Count() = -1 Then
                    blnRecreate = True
                Else
                    ' Columns that exist only in the newest database
                    For Each strColumn As String In enumColumnsNew
                        ' New-only columns are only collected here; they reach the output through
                        ' strLayoutValues only if no check below asks for a rebuild.
                        strText = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " DROP COLUMN " & Common.ReplaceSigns(strColumn) & strScriptCurrent
                        strDropColumns &= strText
                    Next strColumn
                    ' Columns that exist only in the old database
                    Dim strColumnScript As String = String.Empty
                    Dim strDataType As String = String.Empty
                    For Each strColumn As String In enumColumnsOLD
                        ' The full column definition is read from the old database, and the first
                        ' row of the result is used for every check below.
                        sqlcOLD.Parameters.Clear()
                        sqlcOLD.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName AND COLUMN_NAME = @ColumnName"
                        sqlcOLD.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(1, intCounterTable)
                        sqlcOLD.Parameters.Add("@ColumnName", SqlDbType.NVarChar).Value = strColumn
                        dstubeOLD.Reset()
                        daOLD.Fill(dstubeOLD)
                        ' The limit is the old column count minus the number of old-only columns.
                        ' With 5 old columns, 2 of them old-only, it is 4 - 2 + 1 = 3. An old-only
                        ' column at position 1, 2 or 3 then forces a rebuild instead of an ADD, which
                        ' places the column after the existing ones.
                        If dstubeOLD.Tables(0).Rows(0)("ORDINAL_POSITION") <= intDimensionOLD - enumColumnsOLD.Count() + 1 Then
                            blnRecreate = True
                        ElseIf dstubeOLD.Tables(0).Rows(0)("IS_NULLABLE") = "NO" Then
                            ' A NOT NULL column is not added with ALTER TABLE ... ADD; the table
                            ' is rebuilt instead, since the rows already in it would have no value
                            ' for the new column.
                            blnRecreate = True
                        Else
                            ' The ADD statement is built from the old definition. Example: an
                            ' nvarchar column Note with length 200 and no default gives 'ALTER
                            ' TABLE T ADD Note nvarchar (200)'; a numeric column with precision 18
                            ' and scale 2 gets ' (18, 2)'. An IDENTITY (seed, increment) clause,
                            ' when present, comes before any length.
                            strColumnScript = "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ADD " & Common.ReplaceSigns(strColumn)
                            strDataType = CStr(dstubeOLD.Tables(0).Rows(0)("DATA_TYPE"))
                            strColumnScript = strColumnScript & " " & strDataType
                            If Not IsDBNull(dstubeOLD.Tables(0).Rows(0)("AUTOINC_INCREMENT")) Then
                                strColumnScript &= " IDENTITY (" & dstubeOLD.Tables(0).Rows(0)("AUTOINC_SEED") & ", " & dstubeOLD.Tables(0).Rows(0)("AUTOINC_INCREMENT") & ")"
                            End If
                            If strDataType = "nvarchar" OrElse strDataType = "nchar" OrElse strDataType = "binary" OrElse strDataType = "varbinary" Then
                                strColumnScript &= " (" & dstubeOLD.Tables(0).Rows(0)("CHARACTER_MAXIMUM_LENGTH") & ")"
                            End If
                            If strDataType = "numeric" Then
                                strColumnScript &= " (" & dstubeOLD.Tables(0).Rows(0)("NUMERIC_PRECISION") & ", " & dstubeOLD.Tables(0).Rows(0)("NUMERIC_SCALE") & ")"
                            End If
                            ' Defaults for ntext, uniqueidentifier and datetime are wrapped in
                            ' single quotes; for every other type the COLUMN_DEFAULT text is
                            ' written as it is.
                            If CBool(dstubeOLD.Tables(0).Rows(0)("COLUMN_HASDEFAULT")) Then
                                If strDataType = "ntext" OrElse strDataType = "uniqueidentifier" OrElse strDataType = "datetime" Then
                                    strColumnScript &= " DEFAULT '" & dstubeOLD.Tables(0).Rows(0)("COLUMN_DEFAULT") & "'"
                                Else
                                    strColumnScript &= " DEFAULT " & dstubeOLD.Tables(0).Rows(0)("COLUMN_DEFAULT")
                                End If
                            End If
                            strColumnScript &= strScriptCurrent
                            strAddColumns &= strColumnScript
                        End If
                    Next strColumn
                    ' Columns that exist in both databases
                    For Each strColumn As String In enumColumnsShared
                        If strColumn IsNot Nothing Then
                            sqlcNew.Parameters.Clear()
                            sqlcOLD.Parameters.Clear()
                            sqlcNew.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, IS_NULLABLE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE, COLUMN_HASDEFAULT, COLUMN_DEFAULT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName AND COLUMN_NAME = @ColumnName"
                            sqlcOLD.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, IS_NULLABLE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE, COLUMN_HASDEFAULT, COLUMN_DEFAULT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName AND COLUMN_NAME = @ColumnName"
                            sqlcNew.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(0, intCounterTable)
                            sqlcNew.Parameters.Add("@ColumnName", SqlDbType.NVarChar).Value = strColumn
                            sqlcOLD.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(1, intCounterTable)
                            sqlcOLD.Parameters.Add("@ColumnName", SqlDbType.NVarChar).Value = strColumn
                            dstubeNew.Reset()
                            dstubeOLD.Reset()
                            daNew.Fill(dstubeNew)
                            daOLD.Fill(dstubeOLD)
                            ' The whole definition rows are compared: type, nullability, lengths,
                            ' precision, scale and default. Any difference rebuilds the table
                            ' rather than altering the column.
                            If Not CompareDataRows(dstubeNew.Tables(0).Rows(0), dstubeOLD.Tables(0).Rows(0)) Then
                                blnRecreate = True
                            End If
                        End If
                    Next strColumn
                End If
                ' Only a table that needs no rebuild commits its collected statements. The
                ' Contains tests skip a batch already present, and an empty batch always counts as
                ' contained, so nothing is appended for it.
                If Not blnRecreate Then
                    If Not strNewColumnScripts.Contains(strAddColumns) Then
                        strNewColumnScripts &= strAddColumns
                    End If
                    If Not strLayoutValues.Contains(strDropColumns) Then
                        strLayoutValues &= strDropColumns
                    End If
                    strAddColumns = String.Empty
                    strDropColumns = String.Empty
                Else
                    ' The table has to be created again
                    If Not arrTablesRecreate.Contains(arrTablesShared(0, intCounterTable)) Then
                        Dim intUpper As Integer = arrTablesRecreate.GetUpperBound(0) + 1
                        ReDim Preserve arrTablesRecreate(intUpper)
                        arrTablesRecreate(intUpper) = arrTablesShared(0, intCounterTable)
                        strAddColumns = String.Empty
                        strDropColumns = String.Empty
                    End If
                    ' Resetting here keeps one table's rebuild decision from carrying into the
                    ' next table's checks.
                    blnRecreate = False
                End If
            Next intCounterTable
        End If

        ' Drop and create again the tables whose columns can not be altered
        If arrTablesRecreate.GetUpperBound(0) > 0 Then
            ' Each rebuilt table is dropped and later created again; its primary key and indexes
            ' are scripted from the old database by WritePrimaryKey and WriteIndexScript.
            For intCounterTable = 1 To arrTablesRecreate.GetUpperBound(0)
                strUpdateScripts &= "DROP TABLE " & Common.ReplaceSigns(arrTablesRecreate(intCounterTable)) & strScriptCurrent
                ' WritePrimaryKey returns the statement text, or an empty string when there is
                ' none; only a non-empty statement not yet in strTableDataScripts is added.
                strIndexScript = WritePrimaryKey(arrTablesRecreate(intCounterTable))
                If strIndexScript <> String.Empty AndAlso Not strTableDataScripts.Contains(strIndexScript) Then
                    strTableDataScripts &= strIndexScript
                End If
                WriteIndexScript(arrTablesRecreate(intCounterTable), String.Empty)
                ' GetReferencingColumns is cast to String(), and Nothing means there is nothing to
                ' process. Each entry is read as 'constraint|table' and must contain a '|'.
                Dim arrReferences As String() = CType(GetReferencingColumns(arrTablesRecreate(intCounterTable)), String())
                If arrReferences IsNot Nothing Then
                    For Each strReference As String In arrReferences
                        If strReference IsNot Nothing Then
                            ' Split at the first '|'. Example: 'FK_Line_Item|Line' has its '|' at
                            ' index 12, so Mid(s, 1, 12) gives 'FK_Line_Item' and Mid(s, 14, 17 -
                            ' 12 - 1 = 4) gives 'Line'.
                            Dim intSeparator As Integer = strReference.ToString().IndexOf("|")
                            Dim strReferenceTable As String = Mid(strReference, intSeparator + 2, Len(strReference) - intSeparator - 1)
                            Dim strReferenceName As String = Mid(strReference, 1, intSeparator)
                            ' Each referencing constraint is dropped in strExceedingLabels, ahead
                            ' of the DROP TABLE, and rebuilt through WriteTableDataScripts into
                            ' strAlterScript, after the CREATE TABLE. The check is a plain
                            ' substring test on the constraint name.
                            If Not strExceedingLabels.Contains(strReferenceName) Then
                                strExceedingLabels &= "ALTER TABLE " & Common.ReplaceSigns(strReferenceTable) & " DROP CONSTRAINT " & Common.ReplaceSigns(strReferenceName) & strScriptCurrent
                                strIntersectionColumnKey = String.Empty
                                WriteTableDataScripts(strReferenceName)
                                strAlterScript &= strIntersectionColumnKey
                            End If
                        End If
                    Next strReference
                End If
                ' The table is created again with the same WriteCreateTableScript pattern used for
                ' old-only tables, followed by its data when rbComplexKey is checked.
                strTableScript = String.Empty
                WriteCreateTableScript(arrTablesRecreate(intCounterTable))
                strBLOBScripts &= strTableScript
                If rbComplexKey.Checked Then
                    strLayoutsAlter &= WriteInsertScripts(arrTablesRecreate(intCounterTable))
                End If
            Next intCounterTable
        End If

        ' Compare the records of the shared tables
        If rbComplexKey.Checked AndAlso arrTablesShared.GetLength(1) > 0 Then
            For intCounterTable = 1 To arrTablesShared.GetLength(1) - 1
                ' Tables whose old-database name already follows 'CREATE TABLE' in strBLOBScripts
                ' are skipped; record comparison runs only for tables kept in place.
                If Not strBLOBScripts.Contains("CREATE TABLE " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable))) Then
                    ' Look for the primary key of the table
                    sqlcNew.Parameters.Clear()
                    sqlcOLD.Parameters.Clear()
                    sqlcNew.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(0, intCounterTable)
                    sqlcOLD.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = arrTablesShared(1, intCounterTable)
                    ' Fallback chain for the comparison key, decided by the old database's count:
                    ' primary-key columns first, then unique-index columns, then NOT NULL columns.
                    ' The new database takes the same step each time, so both counts come from the
                    ' same kind of query.
                    sqlcNew.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE PRIMARY_KEY = 1 AND TABLE_NAME = @TableName ORDER BY 1"
                    sqlcOLD.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE PRIMARY_KEY = 1 AND TABLE_NAME = @TableName ORDER BY 1"
                    CreateTableParemeters(sqlcNew, dstubeNew)
                    CreateTableParemeters(sqlcOLD, dstubeOLD)
                    intDimensionNew = dstubeNew.Tables(0).Rows.Count
                    intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    ' Otherwise a unique index
                    If intDimensionOLD = 0 Then
                        dstubeNew.Reset()
                        dstubeOLD.Reset()
                        sqlcNew.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE [UNIQUE] = 1 AND TABLE_NAME = @TableName ORDER BY 1"
                        sqlcOLD.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE [UNIQUE] = 1 AND TABLE_NAME = @TableName ORDER BY 1"
                        daNew.Fill(dstubeNew)
                        daOLD.Fill(dstubeOLD)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    End If
                    ' Otherwise the columns that can not be null
                    If intDimensionOLD = 0 Then
                        dstubeNew.Reset()
                        dstubeOLD.Reset()
                        ' This query also returns ColumnName, DataType and AUTOINC_INCREMENT; the
                        ' key check below uses only COLUMN_NAME.
                        sqlcNew.CommandText = "SELECT COLUMN_NAME, COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, AUTOINC_INCREMENT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName AND IS_NULLABLE = 'NO' ORDER BY ORDINAL_POSITION"
                        sqlcOLD.CommandText = "SELECT COLUMN_NAME, COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, AUTOINC_INCREMENT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName AND IS_NULLABLE = 'NO' ORDER BY ORDINAL_POSITION"
                        daNew.Fill(dstubeNew)
                        daOLD.Fill(dstubeOLD)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                    End If
                    Dim strKeyColumns As String = String.Empty
                    Dim arrKeyColumns As String() = Nothing
                    ' Verifies that both the tables have the same key
                    If intDimensionNew = intDimensionOLD Then
                        ' The key is used only if both sides return the same number of columns
                        ' with the same names in the same order; a mismatch sets intDimensionOLD
                        ' to 0, which then means 'compare whole records'. Example: (Id) against
                        ' (Id) gives strKeyColumns 'Id'; (Id) against (Code) sets the flag. Two
                        ' empty keys also end with intDimensionOLD at 0.
                        ReDim arrKeyColumns(intDimensionNew - 1)
                        For intKey As Integer = 0 To intDimensionNew - 1
                            If dstubeNew.Tables(0).Rows(intKey)("COLUMN_NAME") <> dstubeOLD.Tables(0).Rows(intKey)("COLUMN_NAME") Then
                                intDimensionOLD = 0
                                Exit For
                            End If
                            arrKeyColumns(intKey) = CStr(dstubeOLD.Tables(0).Rows(intKey)("COLUMN_NAME"))
                            strKeyColumns &= Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intKey)("COLUMN_NAME")))
                            ' The comma goes after every key column except the last, so (Id, Code)
                            ' gives 'Id,Code'.
                            If intKey <> intDimensionOLD - 1 Then
                                strKeyColumns &= ","
                            End If
                        Next intKey
                    Else
                        intDimensionOLD = 0
                    End If
                    ' No common key: every column takes part in ordering and matching, so a
                    ' changed record shows up as one DELETE plus one INSERT rather than an UPDATE.
                    If intDimensionOLD = 0 Then
                        ' No common key: compare the whole records
                        dstubeOLD.Reset()
                        sqlcOLD.CommandText = "SELECT COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName ORDER BY ORDINAL_POSITION"
                        daOLD.Fill(dstubeOLD)
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                        dstubeNew.Reset()
                        sqlcNew.CommandText = "SELECT COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName ORDER BY ORDINAL_POSITION"
                        daNew.Fill(dstubeNew)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        ' arrDataTypes and arrColumnNames keep ordinal positions; a rowversion
                        ' column leaves its slot as Nothing rather than closing the gap.
                        Dim intColumnsOLD As Integer = intDimensionOLD - 1
                        Dim arrDataTypes(intColumnsOLD) As String
                        Dim arrColumnNames(intColumnsOLD) As String
                        Dim arrColumnNamesNew(intColumnsOLD) As String
                        For intColumn As Integer = 0 To intColumnsOLD
                            If dstubeOLD.Tables(0).Rows(intColumn)("DataType") <> "rowversion" Then
                                arrDataTypes(intColumn) = CStr(dstubeOLD.Tables(0).Rows(intColumn)("DataType"))
                                arrColumnNames(intColumn) = CStr(dstubeOLD.Tables(0).Rows(intColumn)("ColumnName"))
                            End If
                        Next intColumn
                        ReDim arrKeyColumns(intColumnsOLD)
                        Dim strOrderBy As String = String.Empty
                        ' Every column is part of the ordering; ntext and image columns are cast
                        ' to nvarchar(4000) in ORDER BY because those types cannot be sorted
                        ' directly.
                        For intColumn As Integer = 0 To intColumnsOLD
                            arrKeyColumns(intColumn) = CStr(dstubeOLD.Tables(0).Rows(intColumn)("COLUMN_NAME"))
                            If arrDataTypes(intColumn) <> "ntext" AndAlso arrDataTypes(intColumn) <> "image" Then
                                strOrderBy = strOrderBy & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intColumn)("COLUMN_NAME"))) & ","
                            Else
                                strOrderBy = strOrderBy & "CAST(" & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intColumn)("COLUMN_NAME"))) & " AS nvarchar(4000)),"
                                ' For ntext and image columns the select list receives both the
                                ' CAST expression and the column itself, while ORDER BY receives
                                ' only the CAST.
                                strKeyColumns = strKeyColumns & "CAST(" & Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intColumn)("COLUMN_NAME"))) & " AS nvarchar(4000)),"
                            End If
                            strKeyColumns &= Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intColumn)("COLUMN_NAME")))
                            If intColumn <> intColumnsOLD Then
                                strKeyColumns &= ","
                            End If
                        Next intColumn
                        Dim intIndex As Integer = 0
                        Dim strSelectNew As String = strKeyColumns
                        For intColumn As Integer = 0 To intDimensionNew - 1
                            ReDim Preserve arrColumnNamesNew(intIndex)
                            arrColumnNamesNew(intIndex) = CStr(dstubeNew.Tables(0).Rows(intColumn)("ColumnName"))
                            intIndex += 1
                        Next intColumn
                        ' Columns that do not exist in the newest database
                        Dim enumMissingColumns = arrColumnNames.Except(arrColumnNamesNew)
                        For Each strColumn As String In enumMissingColumns
                            ' A column missing from the new table is replaced by the literal NULL
                            ' in the new SELECT, so both results keep the same column positions,
                            ' and it is removed from ORDER BY. Example: 'A,B,C,' with B missing
                            ' becomes 'A,,C,' and then 'A,C,'; the Mid call after the loop drops
                            ' the trailing comma to give 'A,C'.
                            strSelectNew = strSelectNew.Replace(Common.ReplaceSigns(strColumn), "NULL")
                            strOrderBy = strOrderBy.Replace(Common.ReplaceSigns(strColumn), String.Empty)
                            strOrderBy = strOrderBy.Replace(",,", ",")
                            If strOrderBy.StartsWith(",") Then
                                strOrderBy = Mid(strOrderBy, 2, Len(strOrderBy) - 1)
                            End If
                        Next strColumn
                        ' The ORDER BY list always ends in a comma at this point, so removing the
                        ' last character leaves a valid list.
                        strOrderBy = Mid(strOrderBy, 1, Len(strOrderBy) - 1)
                        dstubeNew.Reset()
                        dstubeOLD.Reset()
                        ' Both result sets use the same ORDER BY list, so the merge walk below can
                        ' pair rows by position.
                        sqlcOLD.CommandText = "SELECT " & strKeyColumns & " FROM " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ORDER BY " & strOrderBy
                        sqlcNew.CommandText = "SELECT " & strSelectNew & " FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ORDER BY " & strOrderBy
                        daOLD.Fill(dstubeOLD)
                        daNew.Fill(dstubeNew)
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        intPositionNewDatabase = 0
                        intPositionOldDatabase = 0
                        Dim strStatement As String
                        Dim intState As States
                        ' Same merge pattern as the glossary walk: once one side is exhausted,
                        ' every remaining row on the other side becomes an INSERT or a DELETE.
                        ' With both present, CompareDataRows with -1 returns a States value:
                        ' NewQuery inserts the old row and advances old, AlteredQuery deletes the
                        ' new row and advances new, and any other value counts as a match and
                        ' advances both.
                        While (intPositionNewDatabase < intDimensionNew OrElse intPositionOldDatabase < intDimensionOLD)
                            If (intPositionNewDatabase >= intDimensionNew) Then
                                ' Record that exists only in the old database
                                Dim strValues As String = String.Empty
                                ' The INSERT uses the old row's values under the new-database
                                ' table name; Mid then removes the trailing ', ' from both lists.
                                ' Example: 'INSERT INTO T (A, B, ' becomes 'INSERT INTO T (A, B'.
                                strStatement = "INSERT INTO " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ("
                                For intColumn As Integer = 0 To intColumnsOLD
                                    strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & ", "
                                    strValues = strValues & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(arrColumnNames(intColumn))) & ", "
                                Next intColumn
                                strLayoutsAlter &= Mid(strStatement, 1, Len(strStatement) - 2) & ") VALUES (" & Mid(strValues, 1, Len(strValues) - 2) & ");" & strScriptCurrent
                                intPositionOldDatabase += 1
                            ElseIf (intPositionOldDatabase >= intDimensionOLD) Then
                                ' Record that exists only in the newest database
                                strStatement = "DELETE FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " WHERE "
                                ' The WHERE clause leaves out ntext and image columns and columns
                                ' missing from the new table, and Mid removes the trailing ' AND '
                                ' (5 characters). Example: 'DELETE FROM T WHERE A = 1 AND '
                                ' becomes 'DELETE FROM T WHERE A = 1'.
                                For intColumn As Integer = 0 To intColumnsOLD
                                    If arrDataTypes(intColumn) <> "ntext" AndAlso arrDataTypes(intColumn) <> "image" AndAlso Not enumMissingColumns.Contains(arrColumnNames(intColumn)) Then
                                        strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & " = " & Common.FormatSqlValue(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(arrColumnNames(intColumn))) & " AND "
                                    End If
                                Next intColumn
                                strLayoutsAdded &= Mid(strStatement, 1, Len(strStatement) - 5) & strScriptCurrent
                                intPositionNewDatabase += 1
                            Else
                                ' Matching by the whole row: with no key, this single comparison
                                ' decides whether the rows are equal or which side comes first.
                                intState = CompareDataRows(dstubeNew.Tables(0).Rows(intPositionNewDatabase), dstubeOLD.Tables(0).Rows(intPositionOldDatabase), -1)
                                If intState = States.NewQuery Then
                                    Dim strValues As String = String.Empty
                                    strStatement = "INSERT INTO " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ("
                                    For intColumn As Integer = 0 To intColumnsOLD
                                        strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & ", "
                                        strValues = strValues & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(arrColumnNames(intColumn))) & ", "
                                    Next intColumn
                                    strLayoutsAlter &= Mid(strStatement, 1, Len(strStatement) - 2) & ") VALUES (" & Mid(strValues, 1, Len(strValues) - 2) & ");" & strScriptCurrent
                                    intPositionOldDatabase += 1
                                ElseIf intState = States.AlteredQuery Then
                                    strStatement = "DELETE FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " WHERE "
                                    For intColumn As Integer = 0 To intColumnsOLD
                                        If arrDataTypes(intColumn) <> "ntext" AndAlso arrDataTypes(intColumn) <> "image" AndAlso Not enumMissingColumns.Contains(arrColumnNames(intColumn)) Then
                                            strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & " = " & Common.FormatSqlValue(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(arrColumnNames(intColumn))) & " AND "
                                        End If
                                    Next intColumn
                                    strLayoutsAdded &= Mid(strStatement, 1, Len(strStatement) - 5) & strScriptCurrent
                                    intPositionNewDatabase += 1
                                Else
                                    intPositionOldDatabase += 1
                                    intPositionNewDatabase += 1
                                End If
                            End If
                        End While
                    Else
                        ' Compare the records using the key of the table
                        dstubeOLD.Reset()
                        ' The full old column list, including AUTOINC_INCREMENT, supplies the
                        ' select list, the identity column and the types used in the statements
                        ' below.
                        sqlcOLD.CommandText = "SELECT COLUMN_NAME, COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, AUTOINC_INCREMENT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName ORDER BY ORDINAL_POSITION"
                        daOLD.Fill(dstubeOLD)
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                        dstubeNew.Reset()
                        sqlcNew.CommandText = "SELECT COLUMN_NAME, COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, AUTOINC_INCREMENT FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName ORDER BY ORDINAL_POSITION"
                        daNew.Fill(dstubeNew)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        Dim intColumnsOLD As Integer = intDimensionOLD - 1
                        Dim arrDataTypes As String() = Nothing
                        Dim arrColumnNames As String() = Nothing
                        Dim arrColumnNamesNew As String() = Nothing
                        Dim strIdentityColumn As String = String.Empty
                        Dim intIndex As Integer = 0
                        ' strOrderBy keeps the key list built above, so both tables are sorted by
                        ' key; strKeyColumns is then reused as the select list, beginning with the
                        ' key columns.
                        Dim strOrderBy As String = strKeyColumns
                        ' The leading and trailing commas let Contains(',name,') match whole names
                        ' only, so a key column is not repeated and each other column is added
                        ' once. Example: key Id with columns Id, Name and Price gives ',Id,' and
                        ' then ',Id,Name,Price,'; the Mid after the loop strips the outer commas
                        ' to 'Id,Name,Price'.
                        strKeyColumns = ","
                        For intKey As Integer = 0 To arrKeyColumns.GetUpperBound(0)
                            strKeyColumns = strKeyColumns & Common.ReplaceSigns(arrKeyColumns(intKey)) & ","
                        Next intKey
                        For intColumn As Integer = 0 To intColumnsOLD
                            If dstubeOLD.Tables(0).Rows(intColumn)("DataType") <> "rowversion" Then
                                ' A column with a non-NULL AUTOINC_INCREMENT is the identity
                                ' column; if several qualify, the last one in ordinal order is
                                ' kept.
                                If Not dstubeOLD.Tables(0).Rows(intColumn)("AUTOINC_INCREMENT").Equals(DBNull.Value) Then
                                    strIdentityColumn = CStr(dstubeOLD.Tables(0).Rows(intColumn)("ColumnName"))
                                End If
                                ' Here the arrays grow with ReDim Preserve only for non-rowversion
                                ' columns, so they have no empty slots, unlike the whole-record
                                ' path.
                                ReDim Preserve arrDataTypes(intIndex)
                                ReDim Preserve arrColumnNames(intIndex)
                                arrDataTypes(intIndex) = CStr(dstubeOLD.Tables(0).Rows(intColumn)("DataType"))
                                arrColumnNames(intIndex) = CStr(dstubeOLD.Tables(0).Rows(intColumn)("ColumnName"))
                                Dim strColumnName As String = Common.ReplaceSigns(CStr(dstubeOLD.Tables(0).Rows(intColumn)("ColumnName")))
                                If Not strKeyColumns.Contains("," & strColumnName & ",") Then
                                    strKeyColumns = strKeyColumns & strColumnName & ","
                                End If
                                intIndex += 1
                            End If
                        Next intColumn
                        ' Mid(s, 2, Len - 2) removes the first and the last comma in one step.
                        strKeyColumns = Mid(strKeyColumns, 2, Len(strKeyColumns) - 2)
                        intIndex = 0
                        Dim strSelectNew As String = strKeyColumns
                        For intColumn As Integer = 0 To intDimensionNew - 1
                            ReDim Preserve arrColumnNamesNew(intIndex)
                            arrColumnNamesNew(intIndex) = CStr(dstubeNew.Tables(0).Rows(intColumn)("ColumnName"))
                            intIndex += 1
                        Next intColumn
                        ' Columns that do not exist in the newest database
                        Dim enumMissingColumns = arrColumnNames.Except(arrColumnNamesNew)
                        For Each strColumn As String In enumMissingColumns
                            ' Missing columns are replaced by NULL in the new select list only;
                            ' the ORDER BY key list is used unchanged here.
                            strSelectNew = strSelectNew.Replace(Common.ReplaceSigns(strColumn), "NULL")
                        Next strColumn
                        dstubeNew.Reset()
                        dstubeOLD.Reset()
                        sqlcNew.CommandText = "SELECT " & strSelectNew & " FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ORDER BY " & strOrderBy
                        ' Both queries sort by the same key list, which is what lets the walk
                        ' below compare keys row by row.
                        sqlcOLD.CommandText = "SELECT " & strKeyColumns & " FROM " & Common.ReplaceSigns(arrTablesShared(1, intCounterTable)) & " ORDER BY " & strOrderBy
                        daNew.Fill(dstubeNew)
                        daOLD.Fill(dstubeOLD)
                        intDimensionNew = dstubeNew.Tables(0).Rows.Count
                        intDimensionOLD = dstubeOLD.Tables(0).Rows.Count
                        intPositionNewDatabase = 0
                        intPositionOldDatabase = 0
                        Dim strStatement As String = String.Empty
                        Dim strValues As String = String.Empty
                        Dim intState As States
                        ' Merge walk over key-sorted rows, with the same exhausted-side handling
                        ' as the whole-record walk; with both rows present the key comparison
                        ' below picks insert, delete or update.
                        While (intPositionNewDatabase < intDimensionNew OrElse intPositionOldDatabase < intDimensionOLD)
                            If (intPositionNewDatabase >= intDimensionNew) Then
                                ' Record that exists only in the old database
                                strValues = String.Empty
                                ' The INSERT below leaves the identity column out of its column
                                ' list; this ALTER COLUMN ... IDENTITY statement, written just
                                ' before it, sets the seed to the old row's identity value with
                                ' increment 1.
                                If strIdentityColumn <> String.Empty Then
                                    strLayoutsAlter &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ALTER COLUMN " & Common.ReplaceSigns(strIdentityColumn) & " IDENTITY (" & dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(strIdentityColumn) & ", 1)" & strScriptCurrent
                                End If
                                strStatement = "INSERT INTO " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ("
                                For intColumn As Integer = 0 To arrColumnNames.GetUpperBound(0)
                                    If arrColumnNames(intColumn) <> strIdentityColumn Then
                                        strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & ", "
                                        strValues = strValues & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(arrColumnNames(intColumn))) & ", "
                                    End If
                                Next intColumn
                                strLayoutsAlter &= Mid(strStatement, 1, Len(strStatement) - 2) & ") VALUES (" & Mid(strValues, 1, Len(strValues) - 2) & ")" & strScriptCurrent
                                intPositionOldDatabase += 1
                            ElseIf (intPositionOldDatabase >= intDimensionOLD) Then
                                ' Record that exists only in the newest database
                                strStatement = "DELETE FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " WHERE "
                                ' A new-only record is deleted by its key columns alone, skipping
                                ' any key column whose type entry is ntext or image.
                                For intKey As Integer = 0 To arrKeyColumns.GetUpperBound(0)
                                    If arrDataTypes(intKey) <> "ntext" AndAlso arrDataTypes(intKey) <> "image" Then
                                        strStatement = strStatement & Common.ReplaceSigns(arrKeyColumns(intKey)) & " = " & Common.FormatSqlValue(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(arrKeyColumns(intKey))) & " AND "
                                    End If
                                Next intKey
                                strLayoutsAdded &= Mid(strStatement, 1, Len(strStatement) - 5) & strScriptCurrent
                                intPositionNewDatabase += 1
                            Else
                                ' CompareDataRows receives the key's upper bound here; NewQuery
                                ' and AlteredQuery are handled as in the whole-record walk, and
                                ' any other value means both rows carry the same key.
                                intState = CompareDataRows(dstubeNew.Tables(0).Rows(intPositionNewDatabase), dstubeOLD.Tables(0).Rows(intPositionOldDatabase), arrKeyColumns.GetUpperBound(0))
                                If intState = States.NewQuery Then
                                    strValues = String.Empty
                                    If strIdentityColumn <> String.Empty Then
                                        strLayoutsAlter &= "ALTER TABLE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ALTER COLUMN " & Common.ReplaceSigns(strIdentityColumn) & " IDENTITY (" & dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(strIdentityColumn) & ", 1)" & strScriptCurrent
                                    End If
                                    strStatement = "INSERT INTO " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " ("
                                    For intColumn As Integer = 0 To arrColumnNames.GetUpperBound(0)
                                        If arrColumnNames(intColumn) <> strIdentityColumn Then
                                            strStatement = strStatement & Common.ReplaceSigns(arrColumnNames(intColumn)) & ", "
                                            strValues = strValues & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(arrColumnNames(intColumn))) & ", "
                                        End If
                                    Next intColumn
                                    strLayoutsAlter &= Mid(strStatement, 1, Len(strStatement) - 2) & ") VALUES (" & Mid(strValues, 1, Len(strValues) - 2) & ")" & strScriptCurrent
                                    intPositionOldDatabase += 1
                                ElseIf intState = States.AlteredQuery Then
                                    strStatement = "DELETE FROM " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " WHERE "
                                    For intKey As Integer = 0 To arrKeyColumns.GetUpperBound(0)
                                        If arrDataTypes(intKey) <> "ntext" AndAlso arrDataTypes(intKey) <> "image" Then
                                            strStatement = strStatement & Common.ReplaceSigns(arrKeyColumns(intKey)) & " = " & Common.FormatSqlValue(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(arrKeyColumns(intKey))) & " AND "
                                        End If
                                    Next intKey
                                    strLayoutsAdded &= Mid(strStatement, 1, Len(strStatement) - 5) & strScriptCurrent
                                    intPositionNewDatabase += 1
                                Else
                                    ' Creates an update script when the two records are different
                                    If CompareDataRows(dstubeNew.Tables(0).Rows(intPositionNewDatabase), dstubeOLD.Tables(0).Rows(intPositionOldDatabase), -1) <> 0 Then
                                        ' A second call with -1 returns 0 when the matched rows
                                        ' need no change; otherwise an UPDATE is built that sets
                                        ' only the columns whose values differ.
                                        strStatement = "UPDATE " & Common.ReplaceSigns(arrTablesShared(0, intCounterTable)) & " SET "
                                        For intColumn As Integer = 0 To arrColumnNames.GetUpperBound(0)
                                            ' The type of the old value chooses the test: byte
                                            ' arrays are compared through ConvertByteArrayToText
                                            ' and count as changed when either side is NULL, while
                                            ' all other values, including an old NULL, are
                                            ' compared with ToString. SET always takes the old
                                            ' value.
                                            If dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn).GetType().ToString() = "System.Byte[]" Then
                                                If IsDBNull(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(intColumn)) OrElse IsDBNull(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn)) OrElse ConvertByteArrayToText(CType(dstubeNew.Tables(0).Rows(intPositionNewDatabase)(intColumn), Byte())) <> ConvertByteArrayToText(CType(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn), Byte())) Then
                                                    strStatement = strStatement & Common.ReplaceSigns(dstubeOLD.Tables(0).Columns(intColumn).ColumnName) & " = " & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn)) & ", "
                                                End If
                                            ElseIf dstubeNew.Tables(0).Rows(intPositionNewDatabase)(intColumn).ToString() <> dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn).ToString() Then
                                                strStatement = strStatement & Common.ReplaceSigns(dstubeOLD.Tables(0).Columns(intColumn).ColumnName) & " = " & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(intColumn)) & ", "
                                            End If
                                        Next intColumn
                                        ' Mid removes the trailing ', ' after the last SET item.
                                        ' Example: 'UPDATE T SET Price = x, ' becomes 'UPDATE T
                                        ' SET Price = x'.
                                        strStatement = Mid(strStatement, 1, Len(strStatement) - 2)
                                        strStatement &= " WHERE "
                                        For intKey As Integer = 0 To arrKeyColumns.GetUpperBound(0)
                                            ' The WHERE clause uses the old row's key values,
                                            ' which match the new row's because the comparison
                                            ' above found equal keys; Mid then removes the final '
                                            ' AND '.
                                            strStatement = strStatement & Common.ReplaceSigns(arrKeyColumns(intKey)) & " = " & Common.FormatSqlValue(dstubeOLD.Tables(0).Rows(intPositionOldDatabase)(arrKeyColumns(intKey))) & " AND "
                                        Next intKey
                                        strStatement = Mid(strStatement, 1, Len(strStatement) - 5)
                                        ' UPDATE statements go to strDataUpdateScripts, which is
                                        ' written after the inserts and before the primary keys in
                                        ' the output file.
                                        strDataUpdateScripts &= strStatement & strScriptCurrent
                                    End If
                                    intPositionNewDatabase += 1
                                    intPositionOldDatabase += 1
                                End If
                            End If
                        End While
                    End If
                End If
            Next intCounterTable
        End If
        ' strLayoutsAdded holds only the DELETE statements from the record walks; any ' = NULL'
        ' comparison in them becomes ' IS NULL', since an equality test against NULL matches no
        ' row in SQL.
        strLayoutsAdded = strLayoutsAdded.Replace(" = NULL", " IS NULL")

        ' Generate the file
        lblInformation.Text = Common.LanguageResources.GetString(STR_GENERATE_SCRIPT_FILE)
        lblInformation.Refresh()
        Dim strLog As New StringBuilder
        ' The fragments are joined from drops to creations: constraint, key and index drops come
        ' before the table drops they would otherwise block, and rebuilt foreign keys in
        ' strAlterScript come last. DROP COLUMN and DELETE statements, which use the new-database
        ' table names, come before the renames; the ADD column statements, which use the
        ' old-database names, come after.
        strLog.Append(strExceedingLabels)
        strLog.Append(strConvertionScriptNoBLOB)
        strLog.Append(strBLOBScriptFK)
        strLog.Append(strUpdateScripts)
        strLog.Append(strLayoutValues)
        strLog.Append(strLayoutsAdded)
        strLog.Append(strRenameScripts)
        strLog.Append(strNewColumnScripts)
        strLog.Append(strBLOBScripts)
        strLog.Append(strLayoutsAlter)
        strLog.Append(strDataUpdateScripts)
        strLog.Append(strTableDataScripts)
        strLog.Append(strConvertionScriptBLOB)
        strLog.Append(strAlterScript)

        ' An empty result means no difference was found at any step.
        If strLog.Length > 0 Then
            ' WriteAllText creates the file or overwrites an existing one at txtOutputPath, so
            ' earlier output at that path is replaced.
            System.IO.File.WriteAllText(txtOutputPath.Text, strLog.ToString())
            progressBarDifferences.Value = progressBarDifferences.Maximum
            MsgBox(String.Empty, MsgBoxStyle.OkOnly, Common.LanguageResources.GetString(STR_GEN_FILE_ORIGIN_RESULT))
        Else
            ' With no differences an existing file at the output path is deleted, so no earlier
            ' script is left there to be mistaken for this run's result.
            If File.Exists(txtOutputPath.Text) Then File.Delete(txtOutputPath.Text)
            MsgBox(String.Empty, MsgBoxStyle.OkOnly, Common.LanguageResources.GetString(STR_NO_DIFFERENCE))
        End If

        ' Set form appearance back to normal
        Me.Cursor = Cursors.Default
        ' The controls come back only here, after the message box is closed, and only when every
        ' step above completed without an exception.
        tcDiffScript.Enabled = True
        btnSelectOutputPath.Enabled = True
        btnSelectDatabase.Enabled = True
        btnExecute.Enabled = True
        txtDBPath.Enabled = True
        txtSqlScriptDB.Enabled = True
        txtBatchSeparator.Enabled = True
        rbComplexKey.Enabled = True
        progressBarDifferences.Visible = False
        ' The form closes after one comparison, so each run of ExecuteScript uses a fresh form and
        ' its shared fields.
        Close()
    End Sub
#End Region

End Class
