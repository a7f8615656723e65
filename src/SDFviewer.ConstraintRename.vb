' Renames key and check constraints by reading INFORMATION_SCHEMA views through GetSelData,
' building ALTER TABLE scripts as vbCrLf-separated strings, running them one statement at a time
' through ExcNQ, and then reloading the tree view and grids. The grid and menu handlers pass the
' selected grid or tree name into ModCol, ModKey or ModCon, with fullpath supplying the table. The
' rest of the class covers a fortnightly update prompt kept in My.Settings, syntax restyling for
' the SQL editor, and a query-plan preview that runs statements inside a transaction, reads
' @@SHOWPLAN and then rolls back.
Imports OpenNETCF.Desktop.Communication
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Data.OleDb

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Table name that the column and key menu handlers pass as the first argument to ModCol and
    ''' ModKey.
    ''' </summary>
    Friend fullpath As String
    ''' <summary>
    ''' Read in dgTabData_DoubleClick, where column index 3 of its first table is compared with a
    ''' grid header text.
    ''' </summary>
    Private dsSchema As DataSet

    ''' <summary>
    ''' Prompts for a new name, then collects the table's columns, the tables their foreign keys
    ''' point at, and its check and primary-key constraints. It builds ref, fconref, pkref, cons and
    ''' alter scripts and runs them in a fixed order before refreshing the UI.
    ''' </summary>
    Private Sub ModKey(ByVal tablename As String, ByVal keyname As String)
        ' The prompt defaults to the current key name; an empty result, which InputBox also
        ' returns on Cancel, skips the whole method.
        Dim s As String = InputBox(String.Format(dl.GetString("MsgNewConNm"), keyname), dl.GetString("MsgNewCon"), keyname)
        If s <> String.Empty Then
            Dim ds As New DataSet
            Dim cols() As String

            ' Single quotes are doubled so the name can sit inside a SQL literal; ordering by
            ' ordinal_position keeps cols in the table's column order.
            GetSelData("select column_name from information_schema.columns where table_name='" & tablename.Replace("'", "''") & "' order by ordinal_position", ds)
            ' With zero rows the upper bound becomes -1, giving an empty array so the following
            ' loops do not run.
            ReDim cols(ds.Tables(0).Rows.Count - 1)
            For ncol As Integer = 0 To ds.Tables(0).Rows.Count - 1
                cols(ncol) = CStr(ds.Tables(0).Rows(ncol).Item("COLUMN_NAME"))
            Next

            ' coltbl parallels cols: entry i receives the other table named by column i's
            ' foreign-key usage row, or an empty string when there is none.
            Dim coltbl(cols.GetUpperBound(0)) As String
            For ncol As Integer = 0 To cols.GetUpperBound(0)
                ' The same DataSet is reused for every query, so its rows are cleared before each
                ' fill to keep earlier results out of Tables(0).
                ds.Clear()

                ' Matches foreign-key constraints on this table whose usage row names the same
                ' column but a different base table, excluding dtproperties and names containing
                ' aspnet.
                GetSelData("select ccu.table_name, ccu.column_name from INFORMATION_SCHEMA.table_constraints tc, INFORMATION_SCHEMA.constraint_column_usage ccu where tc.table_name='" & tablename.Replace("'", "''") & "' and tc.constraint_type='Foreign Key' and tc.constraint_name=ccu.constraint_name and ccu.column_name='" & cols(ncol).Replace("'", "''") & "' and ccu.table_name<>'" & tablename.Replace("'", "''") & "' and ccu.table_name IN (select table_name from information_schema.tables where table_type='BASE TABLE' and table_name<>'dtproperties' and Table_name not like '%aspnet%') and ccu.column_name='" & cols(ncol).Replace("'", "''") & "'", ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    ' Only the first matching row is kept, so one referenced table is recorded per
                    ' column.
                    coltbl(ncol) = CStr(ds.Tables(0).Rows(0).Item("table_name"))
                Else
                    coltbl(ncol) = String.Empty
                End If
            Next

            ' alter accumulates foreign-key statements and ref accumulates primary-key statements,
            ' one per line, so they can later be split and executed individually.
            Dim alter As String = String.Empty
            Dim ref As String = String.Empty
            Dim s1 As String

            ' Empty entries are skipped; a table referenced by several columns is processed once
            ' for each of those columns.
            For Each ptbl As String In coltbl
                If ptbl <> String.Empty Then
                    ds.Clear()
                    ' Primary-key usage rows of the referenced table, in key-column order.
                    GetSelData("select ccu.column_name,ccu.ordinal_position from information_schema.constraint_column_usage ccu, information_schema.table_constraints tc where ccu.table_name='" & ptbl.Replace("'", "''") & "' and ccu.constraint_name = tc.constraint_name and tc.table_name='" & ptbl.Replace("'", "''") & "' and tc.constraint_type='Primary Key' order by ccu.ordinal_position", ds)

                    ' The separator goes only between statements, so the first one has no leading
                    ' line break.
                    If alter.Length > 0 Then alter = alter & vbCrLf

                    Dim cpk As String = String.Empty
                    Dim pk As String = String.Empty
                    ' Rows are read in pairs, ndi and ndi+1. Pairs with ordinal_position above 1
                    ' are prepended to the cpk/pk lists, and a pair at position 1 emits a
                    ' statement.
                    For ndi As Integer = 0 To ds.Tables(0).Rows.Count - 1 Step 2
                        Dim col As String
                        ' The late-bound comparison relies on ordinal_position converting to a
                        ' number.
                        If ds.Tables(0).Rows(ndi)("ordinal_position") > 1 Then
                            col = CStr(ds.Tables(0).Rows(ndi + 1)("column_name"))
                            ' Prepending reverses encounter order. For example, a pair at position
                            ' 2 sets cpk to ",[B2]"; a later pair at position 3 makes it
                            ' ",[B3],[B2]".
                            cpk = "," & dv(col) & cpk
                            col = CStr(ds.Tables(0).Rows(ndi)("column_name"))
                            pk = "," & dv(col) & pk
                        Else
                            ' A name already enclosed in brackets is wrapped once more, so "[T]"
                            ' becomes "[[T]]" before being passed to dv.
                            If ptbl.StartsWith("[") AndAlso ptbl.EndsWith("]") Then
                                ptbl = "[" & ptbl & "]"
                            End If
                            ' Builds "Alter table … ADD CONSTRAINT … FOREIGN KEY (col cpk)
                            ' REFERENCES …(col pk)", taking the table from row ndi+1 and the
                            ' referenced side from row ndi.
                            alter = alter & "Alter table " & dv(CStr(ds.Tables(0).Rows(ndi + 1)("column_name"))) & " ADD CONSTRAINT " & dv(ptbl) & " FOREIGN KEY ("
                            col = CStr(ds.Tables(0).Rows(ndi + 1)("column_name"))
                            alter = alter & dv(col) & cpk & ") REFERENCES " & dv(CStr(ds.Tables(0).Rows(ndi)("column_name"))) & "("
                            col = CStr(ds.Tables(0).Rows(ndi)("column_name"))
                            alter = alter & dv(col) & pk & ")"
                            ' An empty delete or update action adds a single space instead of a
                            ' clause, and the statement is then closed with ";".
                            If ds.Tables(0).Rows(ndi).Item("deltype") <> String.Empty Then
                                alter = alter & " ON DELETE " & ds.Tables(0).Rows(ndi).Item("deltype")
                            Else
                                alter = alter & " " 'space delim
                            End If
                            If ds.Tables(0).Rows(ndi).Item("updtype") <> String.Empty Then
                                alter = alter & " ON UPDATE " & ds.Tables(0).Rows(ndi).Item("updtype")
                            Else
                                alter = alter & " " 'space delim
                            End If
                            alter = alter & ";"
                            'Reset pk & cpk
                            cpk = String.Empty
                            pk = String.Empty
                            ' Line breaks separate entries in ref, matching the Split on
                            ' Environment.NewLine further down.
                            If ref.Length > 0 Then
                                ref = ref & vbCrLf
                            End If
                            ref = ref & "Alter table " & dv(CStr(ds.Tables(0).Rows(ndi + 1)("column_name"))) & " add primary key (" & dv(ptbl) & ";"
                        End If
                    Next
                End If
            Next

            ' cons receives foreign-key text derived from check constraints; fconref receives one
            ' ADD CONSTRAINT line per check constraint.
            Dim cons As String = String.Empty
            Dim fconref As String = String.Empty

            ds.Clear()
            ' Finds check constraints whose names begin with the table name through a LIKE prefix
            ' match.
            GetSelData("select constraint_name, check_clause from information_schema.check_constraints where constraint_name LIKE '" & tablename.Replace("'", "''") & "%'", ds)

            ' The names are copied out first because ds is cleared and refilled inside the next
            ' loop.
            Dim ccname(ds.Tables(0).Rows.Count - 1) As String
            For ncon As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ccname(ncon) = CStr(ds.Tables(0).Rows(ncon).Item("constraint_name"))
            Next

            For ncon As Integer = 0 To ccname.GetUpperBound(0)
                ds.Clear()
                ' For each check constraint, fetches its usage rows on other tables, sorted by
                ' table and then ordinal position, so each group starts at position 1.
                GetSelData("Select check_clause, constraint_name, table_name, Column_name, ordinal_position, deltype, updtype from information_schema.check_constraints cc,information_schema.constraint_column_usage ccu where constraint_name = '" & ccname(ncon).Replace("'", "''") & "' and cc.constraint_name = ccu.constraint_name and ccu.table_name <> '" & tablename.Replace("'", "''") & "' ORDER by table_name, ordinal_position", ds)
                For nrow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    ' Position 1 starts a new entry; any later position extends the column list of
                    ' the entry already open.
                    If Val(ds.Tables(0).Rows(nrow).Item("ordinal_position")) = 1 Then
                        If cons.Length > 0 Then
                            cons = cons & vbCrLf
                        End If
                        Dim act As String
                        ' A deltype of -1 maps to CASCADE, and every other value maps to NO
                        ' ACTION.
                        If ds.Tables(0).Rows(nrow).Item("deltype") = -1 Then
                            act = "CASCADE"
                        Else
                            act = "NO ACTION"
                        End If
                        s1 = CStr(ds.Tables(0).Rows(nrow).Item("constraint_name"))
                        ' This is where the rename takes effect: the constraint whose name equals
                        ' keyname is written under the user's new name s.
                        If s1 = keyname Then
                            s1 = s
                        End If
                        cons = cons & act & "[" & s1 & "] FOREIGN KEY (" & ds.Tables(0).Rows(nrow).Item("constraint_name") & ")"
                    Else
                        ' Drops the two closing characters appended by the previous row and adds a
                        ' comma. For example, "…([A])," becomes "…([A]," and then "…([A],[B]" once
                        ' the next column is added.
                        cons = Mid(cons, 1, Len(cons) - 2)
                        cons = cons & ","
                    End If
                    cons = cons & "[" & ds.Tables(0).Rows(nrow).Item("COLUMN_NAME") & "]"
                    ' An updtype of 1 closes the entry with ");" and any other value closes it
                    ' with "),".
                    If Val(ds.Tables(0).Rows(nrow).Item("updtype")) = 1 Then
                        cons = cons & ");"
                    Else
                        cons = cons & "),"
                    End If
                    ' The separator is added once per row, so fconref can contain blank lines;
                    ' these are trimmed away and skipped at execution time.
                    If fconref.Length > 0 Then
                        fconref = fconref & vbCrLf
                    End If
                Next
                ' Uses the original check-constraint name, not the renamed one.
                fconref = fconref & "ALTER TABLE " & dv(tablename) & " ADD CONSTRAINT " & dv(ccname(ncon)) & ";"
            Next

            Dim fpk As String = String.Empty
            Dim pkref As String = String.Empty

            ds.Clear()
            ' Only the first primary-key constraint found for the table is used.
            GetSelData("select constraint_name from information_schema.table_constraints where table_name='" & tablename.Replace("'", "''") & "' and constraint_type='Primary Key'", ds)
            If ds.Tables(0).Rows.Count > 0 Then
                fpk = CStr(ds.Tables(0).Rows(0).Item("constraint_name"))
                ds.Clear()
                ' The key's columns in ordinal order, each wrapped in brackets below.
                GetSelData("select column_name, constraint_name from information_schema.key_column_usage where constraint_name='" & fpk.Replace("'", "''") & "' order by ordinal_position", ds)
                Dim cpk(ds.Tables(0).Rows.Count - 1) As String
                For ncol As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    cpk(ncol) = "[" & ds.Tables(0).Rows(ncol).Item("COLUMN_NAME") & "]"
                Next
                ' With no key columns the upper bound is -1 and pkref stays empty, so it is never
                ' executed.
                If cpk.GetUpperBound(0) >= 0 Then
                    s1 = CStr(ds.Tables(0).Rows(0).Item("constraint_name"))
                    If s1 = keyname Then
                        s1 = s
                    End If
                    ' The name is built as PK_<table>_<name>, with the key name replaced by s when
                    ' it equals keyname; tablename is inserted here without dv.
                    pkref = "CONSTRAINT PK_" & tablename & "_" & s1 & " PRIMARY KEY ("
                    For ncol As Integer = 0 To cpk.GetUpperBound(0)
                        pkref = pkref & cpk(ncol) & ","
                    Next
                    ' Removes the trailing comma left by the loop. For example, "([A],[B],"
                    ' becomes "([A],[B]" and then "([A],[B])".
                    pkref = Mid(pkref, 1, Len(pkref) - 1)
                    pkref = pkref & ")"
                End If
            End If

            ' Execution order is ref, fconref, the table's primary key, pkref, cons and finally
            ' alter; each script is split on line breaks, and blank lines are skipped after
            ' trimming.
            Dim comp() As String = Split(ref, Environment.NewLine)
            Dim strcomp As String
            For Each scomp As String In comp
                strcomp = scomp.Trim
                If strcomp.Length > 0 Then
                    ExcNQ(strcomp)
                End If
            Next

            comp = Split(fconref, Environment.NewLine)
            For Each scomp As String In comp
                strcomp = scomp.Trim
                If strcomp.Length > 0 Then
                    ExcNQ(strcomp)
                End If
            Next

            If fpk.Length > 0 Then
                ' Re-adds the table's existing primary key under its original constraint name.
                strcomp = "Alter table " & dv(tablename) & " add primary key (" & dv(fpk)
                ExcNQ(strcomp)
            End If

            If pkref.Length > 0 Then
                ExcNQ(pkref)
            End If

            comp = Split(cons, Environment.NewLine)
            For Each scomp As String In comp
                strcomp = scomp.Trim
                If strcomp.Length > 0 Then
                    ExcNQ(strcomp)
                End If
            Next

            comp = Split(alter, Environment.NewLine)
            For Each scomp As String In comp
                strcomp = scomp.Trim
                If strcomp.Length > 0 Then
                    ExcNQ(strcomp)
                End If
            Next

            ' The connection is closed before the tree is rebuilt; the second child of the root
            ' node is then expanded to show the updated constraints.
            If conn.State = ConnectionState.Open Then conn.Close()
            FillTreeView()
            tvExplorer.Nodes.Item(0).Nodes.Item(1).Expand()
            RefreshDisplay()
            LoadTableData()
            LoadKeyCon()
        End If
    End Sub

    ''' <summary>
    ''' The selected tree node's text is used as the constraint name.
    ''' </summary>
    Private Sub tsmiConMod_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim conname As String = tvExplorer.SelectedNode.Text
        ModCon(conname)
    End Sub

    ''' <summary>
    ''' Uses conname as the table name in the key query and the new name s as the constraint name.
    ''' It builds one primary-key string and one foreign-key string with the same paired-row walk as
    ''' ModKey, runs them, and refreshes the UI.
    ''' </summary>
    Private Sub ModCon(ByVal conname As String)
        Dim s As String = InputBox(String.Format(dl.GetString("MsgNewConNm"), conname), dl.GetString("MsgModCon"), conname)
        If s <> String.Empty Then
            Dim fkref As String = String.Empty
            Dim constring As String = String.Empty
            Dim ds As New DataSet

            ' conname is matched against both ccu.table_name and tc.table_name.
            GetSelData("select ccu.column_name,ccu.ordinal_position from information_schema.constraint_column_usage ccu, information_schema.table_constraints tc where ccu.table_name='" & conname.Replace("'", "''") & "' and ccu.constraint_name = tc.constraint_name and tc.table_name='" & conname.Replace("'", "''") & "' and tc.constraint_type='Primary Key' order by ccu.ordinal_position", ds)

            Dim cpk As String = String.Empty
            Dim pk As String = String.Empty

            Dim col As String
            For ncol As Integer = 0 To ds.Tables(0).Rows.Count - 1 Step 2
                If ds.Tables(0).Rows(ncol)("ordinal_position") > 1 Then
                    col = CStr(ds.Tables(0).Rows(ncol + 1)("column_name"))
                    cpk = "," & dv(col) & cpk
                    col = CStr(ds.Tables(0).Rows(ncol)("column_name"))
                    pk = "," & dv(col) & pk
                Else
                    If conname.StartsWith("[") AndAlso conname.EndsWith("]") Then
                        conname = "[" & conname & "]"
                    End If
                    ' Unlike ModKey, the user's new name s is written directly as the constraint
                    ' name.
                    fkref = fkref & "Alter table " & dv(CStr(ds.Tables(0).Rows(ncol + 1)("column_name"))) & " ADD CONSTRAINT " & dv(s) & " FOREIGN KEY ("
                    col = CStr(ds.Tables(0).Rows(ncol + 1)("column_name"))
                    fkref = fkref & dv(col) & cpk & ") REFERENCES " & dv(CStr(ds.Tables(0).Rows(ncol)("column_name"))) & "("
                    col = CStr(ds.Tables(0).Rows(ncol)("column_name"))
                    fkref = fkref & dv(col) & pk & ")"
                    If ds.Tables(0).Rows(ncol).Item("deltype") <> String.Empty Then
                        fkref = fkref & " ON DELETE " & ds.Tables(0).Rows(ncol).Item("deltype")
                    Else
                        fkref = fkref & " " 'space delim
                    End If
                    If ds.Tables(0).Rows(ncol).Item("updtype") <> String.Empty Then
                        fkref = fkref & " ON UPDATE " & ds.Tables(0).Rows(ncol).Item("updtype")
                    Else
                        fkref = fkref & " " 'space delim
                    End If
                    fkref = fkref & ";"
                    cpk = String.Empty
                    pk = String.Empty
                    If constring.Length > 0 Then
                        constring = constring & vbCrLf
                    End If
                    constring = constring & "Alter table " & dv(CStr(ds.Tables(0).Rows(ncol + 1)("column_name"))) & " add primary key (" & dv(conname)
                End If
            Next

            ' Each string is sent to ExcNQ whole, with any multiple statements still joined by
            ' vbCrLf. Exceptions are swallowed, so the UI refresh runs whether or not the
            ' statements succeeded.
            Try
                ExcNQ(constring)
                ExcNQ(fkref)
            Catch ex As Exception
            End Try

            If conn.State = ConnectionState.Open Then conn.Close()
            FillTreeView()
            ' Expands the third child of the root node after the tree is rebuilt.
            tvExplorer.Nodes.Item(0).Nodes.Item(2).Expand()
            RefreshDisplay()
            LoadTableData()
            LoadKeyCon()
        End If
    End Sub


    ''' <summary>
    ''' Opens column editing for the double-clicked data column, taking the name from the dgTabDef
    ''' row whose index equals that column's index.
    ''' </summary>
    Private Sub dgTabData_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s As String
        Dim col As Integer = dgTabData.CurrentCell.ColumnIndex
        Dim name As String = dgTabData.Columns(col).HeaderText
        For ncol As Integer = 0 To dgTabDef.RowCount - 1
            If dsSchema.Tables(0).Rows(ncol).Item(3).ToString = name Then
            End If
        Next
        s = CStr(dgTabDef.Rows(col).Cells("COLUMN_NAME").Value)
        ModCol(fullpath, s)
    End Sub

    Private Sub tsmiColMod_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The column name comes from the current dgTabDef row's COLUMN_NAME cell.
        ModCol(fullpath, CStr(dgTabDef.Rows(dgTabDef.CurrentRow.Index).Cells("COLUMN_NAME").Value))
    End Sub

    Private Sub tsmiTabMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The ColumnName cell of the current dgKey row is passed to ModKey as the key name.
        ModKey(fullpath, CStr(dgKey.Rows(dgKey.CurrentRow.Index).Cells("ColumnName").Value))
    End Sub

    Private Sub tsmiConView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The ConstraintName cell of the current dgCon row is passed to ModCon.
        ModCon(CStr(dgCon.Rows(dgCon.CurrentRow.Index).Cells("ConstraintName").Value))
    End Sub

    Private Sub tsmiRemCol_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If dgTabData.SelectedRows.Count > 0 Then ' it's multiselect, so we have to do this the hard way.
                Dim row As DataGridViewRow
                For Each row In dgTabData.SelectedRows
                    dgTabData.Rows.Remove(row)
                Next

            Else
                dgTabData.Rows.Remove(dgTabData.CurrentRow)
            End If
            ' Called after rows are removed from either branch; any exception from removal or from
            ' this call is ignored.
            dgTabData_RowsUpdated()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmiSelAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Moves the current cell to the first column of the last row.
        dgTabData.CurrentCell = dgTabData.Item(0, dgTabData.RowCount - 1)
    End Sub

    ''' <summary>
    ''' On first run, when the setting still holds the default Date, it only stores today's date.
    ''' Afterwards it prompts once more than 14 whole days have passed, and saves the date before
    ''' asking so that answering No also postpones the next prompt.
    ''' </summary>
    Private Sub CheckUpdates()
        If My.Settings.LastUpdateChk = #12:00:00 AM# Then
            'first run, just set the date to now and save it and return
            My.Settings.LastUpdateChk = Now.Date
            My.Settings.Save()
            Exit Sub
        End If
        Dim ud As Date = My.Settings.LastUpdateChk
        Dim n As TimeSpan = Now.Subtract(ud)
        ' Example: a last check 15 days ago gives Days = 15 and a prompt; exactly 14 days gives no
        ' prompt.
        If n.Days > 14 Then
            ' time to prompt for updates
            My.Settings.LastUpdateChk = Now.Date()
            My.Settings.Save()
            If MsgBox(dl.GetString("MsgChkFXUpdates"), vbYesNo Or vbQuestion, "SDFI File Explorer") = MsgBoxResult.Yes Then
                ' Reuses the existing button's click handler to run the update check.
                btnChkUpd.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected node's index is captured before the dialog because FillTreeView rebuilds the
    ''' nodes. The node at the same index under the first root child is then expanded, which assumes
    ''' the table order is unchanged.
    ''' </summary>
    Private Sub ModTbl(ByVal sender As Object, ByVal e As EventArgs)
        Dim tablename As String = tvExplorer.SelectedNode.Text
        Dim itemidx As Integer = tvExplorer.SelectedNode.Index
        ModifyTableColOrder(tablename)
        FillTreeView()
        RefreshDisplay()
        LoadTableData()
        LoadKeyCon()

        tvExplorer.Nodes.Item(0).Nodes.Item(0).Nodes.Item(itemidx).Expand()
    End Sub

    Private Sub ModifyTableColOrder(ByVal tablename As String)
        ' The table name reaches the modal dialog through its tbColOrder text box.
        Dim cdlg As New ColOrder
        cdlg.tbColOrder.Text = tablename
        cdlg.ShowDialog()
    End Sub

    Private Sub tvTblNode_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Try
                ' Shows the context menu at the mouse position relative to the clicked control;
                ' errors are ignored.
                cmContext.Show(CType(sender, Control), e.Location)
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub RefreshFormat(ByVal sender As Object, ByVal e As EventArgs)
        FormatText()
    End Sub

    Private Sub FormatText()
        Dim startpos As Integer = Math.Max(0, rtbSearch.VisibleRange.Start.iLine - 50)
        Dim endpos As Integer = Math.Min(rtbSearch.LinesCount - 1, rtbSearch.VisibleRange.End.iLine + 50)
        ' The range runs from column 0 of the start line to the end of the end line.
        Dim r As New SQLTextBoxNS.Range(rtbSearch, 0, startpos, rtbSearch.Lines(endpos).Length, endpos)

        '# clear the style of the interval
        r.ClearStyle(SQLTextBoxNS.StyleIndex.All)
        ' Styles are applied in order after clearing; MaroonStyle is applied twice, once with
        ' Orange and once with Pink.
        r.SetStyle(rtbSearch.SyntaxHighlighter.RedStyle, LtPink)
        r.SetStyle(rtbSearch.SyntaxHighlighter.MagentaStyle, LtYellow)
        r.SetStyle(rtbSearch.SyntaxHighlighter.MaroonStyle, Orange)
        r.SetStyle(rtbSearch.SyntaxHighlighter.BlueStyle, Blue)
        r.SetStyle(rtbSearch.SyntaxHighlighter.BlueBoldStyle, Green)
        r.SetStyle(rtbSearch.SyntaxHighlighter.MaroonStyle, Pink)
    End Sub

    Private Sub RemComments()
        ' Matches only lines that begin with "--"; a comment preceded by whitespace does not
        ' match.
        Dim removelines As List(Of Integer) = rtbSearch.FindLines("^--.*$", System.Text.RegularExpressions.RegexOptions.None)
        rtbSearch.RemoveLines(removelines)
    End Sub

    Private Sub rtbSearch_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only text drags are accepted, as a copy; anything else is refused.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub rtbSearch_TextChanged(ByVal sender As Object, ByVal e As SQLTextBoxNS.TextChangedEventArgs)
        ' Execute and plan buttons are enabled only when the text has at least six characters.
        If rtbSearch.Text.Length > 5 Then
            btnExec.Enabled = True
            btnCompile.Enabled = True
        Else
            btnExec.Enabled = False
            btnCompile.Enabled = False
        End If
    End Sub

    Private Sub rtbSearch_TextChangedFormat(ByVal sender As Object, ByVal e As SQLTextBoxNS.TextChangedEventArgs)
        FormatText()
    End Sub

    Private Sub btnCompile_Click(ByVal sender As Object, ByVal e As EventArgs)
        'show the query plan of the selected text or of the query in the window
        If rtbSearch.Text.Trim.Length > 0 Then
            Dim qtext As String
            Try
                ' The transaction lets the statements run for plan capture and then be rolled
                ' back, so the database is left unchanged.
                qtext = "Begin Transaction"
                ExcNQ(qtext)
                If rtbSearch.SelectedText.Length > 0 Then
                    qtext = rtbSearch.SelectedText.Trim
                Else
                    qtext = rtbSearch.Text.Trim
                End If

                'Split into statements here -- loop through and execute
                Dim s() As String = Split(qtext, ";" & Environment.NewLine, , CompareMethod.Binary)
                ' The flag is reset before the loop and checked before each statement, so
                ' processing stops at the first reported error.
                blOnError = False
                Dim dsSel As DataSet = Nothing
                For i As Integer = 0 To s.GetUpperBound(0)
                    If blOnError Then Exit For 'stop processing after the first error
                    qtext = s(i).Trim

                    ' Statements beginning with "Select " (any case, trailing space required) are
                    ' filled into a DataSet; everything else goes to ExcNQ.
                    If qtext.StartsWith("Select ", StringComparison.CurrentCultureIgnoreCase) Then
                        dsSel = New DataSet
                        GetSelectedData(qtext, dsSel)
                    Else
                        ExcNQ(qtext)
                    End If

                Next

                If blOnError Then
                    qtext = "rollback"
                    ExcNQ(qtext)
                Else
                    Dim dsPlan As New DataSet
                    qtext = "SELECT @@SHOWPLAN"
                    ' The plan text is read from the first cell of the first row before the
                    ' rollback.
                    GetSelData(qtext, dsPlan)
                    Dim planxml As String = CStr(dsPlan.Tables(0).Rows(0)(0))
                    qtext = "rollback"
                    ExcNQ(qtext)
                    ' dsSel is Nothing when no SELECT ran; the resulting exception from Clear is
                    ' swallowed here.
                    Try
                        dsPlan.Clear()
                        dsSel.Clear()
                    Catch ex1 As Exception
                    End Try
                    Dim dlg As New Plan With {.XMLtext = planxml}
                    dlg.ShowDialog()
                End If
            Catch ex As Exception
                ' Any exception rolls back the open transaction and shows the message.
                ExcNQ("rollback")
                MsgBox(ex.Message)
            End Try
        End If

    End Sub


    Private Sub btnVQ_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs VerConst, then reloads the table data and the key and constraint grids.
        VerConst()
        LoadTableData()
        LoadKeyCon()
    End Sub

    Private Sub btnImpAcc_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim afx As New ImportAccess
        afx.ShowDialog()
        ' Pending window messages are processed after the import dialog closes and before the tree
        ' is rebuilt.
        Application.DoEvents()
        FillTreeView()
    End Sub
    Private Sub btnCF_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim df As New DiffScript
        ' The comparison dialog is shown modally.
        df.ShowDialog()
    End Sub

End Class
