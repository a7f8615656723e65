' Reads tables from a Jet database file and re-creates them by building SQL statements and passing
' each one to My.Forms.ViewerForm.ExcNQ. ButOpen_Click must run first. It opens the OleDb
' connection used for schema reads and row data, and the ADODB connection behind the ADOX catalog
' that detects autoincrement columns, and it fills the table and foreign-key checklists.
' ButImport_Click then walks the checked tables, emitting for each a CREATE TABLE, optionally one
' INSERT per source row, a primary-key constraint and optionally its secondary indexes; after all
' tables it adds the checked foreign keys. Per-table state lives in class fields that are reset at
' the start of every table.
Imports System.Data.OleDb
Public Class ImportAccess
    ''' <summary>
    ''' OleDb connection to the source file, used for schema tables, row counts and the SELECT *
    ''' reader; it is opened and closed around each use.
    ''' </summary>
    Private dbConnection As OleDbConnection
    ''' <summary>
    ''' Separate ADODB connection to the same file; ADOX needs it to expose column properties such
    ''' as Autoincrement, which the OleDb schema tables are not read for.
    ''' </summary>
    Private aconSrc As ADODB.Connection
    Private cmdSrc As OleDbCommand
    ''' <summary>
    ''' Reader over one source table's rows during the INSERT step; it is not closed here, and the
    ''' later dbConnection.Close ends it.
    ''' </summary>
    Private drSrc As OleDbDataReader
    ''' <summary>
    ''' Catalog bound to aconSrc in ButOpen_Click; ButImport_Click indexes it by the source table
    ''' name and column name.
    ''' </summary>
    Private cat As ADOX.Catalog

    ''' <summary>
    ''' dtColumns and dtIndex hold the current table's columns and primary-key columns; dtfk holds
    ''' foreign keys, filtered and sorted so its row order matches the ChkFK items.
    ''' </summary>
    Private dt, dtColumns, dtIndex, dtIndex2, dtfk As DataTable
    ''' <summary>
    ''' Zero-based position, in ORDINAL_POSITION order, of the table's autoincrement column, or -1
    ''' when it has none.
    ''' </summary>
    Private autogen As Integer
    ''' <summary>
    ''' Column position to leave out of the INSERT column list and values; it is reset to -1 for
    ''' each table, and -1 matches no position.
    ''' </summary>
    Private FieldIgnoreCount As Integer
    Private autogenfieldname As String
    ''' <summary>
    ''' Declared but not read by any code shown here.
    ''' </summary>
    Private Pk As Integer

    Private ftString As System.Type = GetType(String)
    Private ftGuid As System.Type = GetType(Guid)
    Private ftDateTime As System.Type = GetType(DateTime)
    Private ftByteArray As System.Type = GetType(Byte())

    Private ftByte As System.Type = GetType(Byte)
    Private ftShort As System.Type = GetType(Short)
    Private ftInt As System.Type = GetType(Int32)
    Private ftLong As System.Type = GetType(Int64)
    Private ftDouble As System.Type = GetType(Double)
    Private ftFloat As System.Type = GetType(Single)
    Private ftDecimal As System.Type = GetType(Decimal)
    Private ftBool As System.Type = GetType(Boolean)


    Private Sub ButBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBrowse.Click

        ' When the dialog is cancelled, FileName stays empty, so TxtLoc is cleared and
        ' TxtLoc_TextChanged disables ButOpen.
        OpenFileDialog1.Filter = "TextAccessFiles"
        OpenFileDialog1.FileName = String.Empty
        OpenFileDialog1.ShowDialog()
        TxtLoc.Text = OpenFileDialog1.FileName

    End Sub

    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        Dim dr As DataView
        ' Disables every selection control for the whole run so the checked lists stay fixed; at
        ' the end, only the open/browse controls are turned back on.
        ButImport.Enabled = False
        ButSelectAllTables.Enabled = False
        ButClearAllTables.Enabled = False
        ButClearAllForeign.Enabled = False
        ButSelectAllForeign.Enabled = False
        ChkFK.Enabled = False
        ChkLB.Enabled = False
        ChkIncData.Enabled = False
        ChkIncIndex.Enabled = False
        GroupBoxTables.Enabled = False
        GroupBoxForeign.Enabled = False
        ' Cleared here so that only errors raised by this run's ExcNQ calls stop it.
        mainForm.ErrorOccurred = False
        Dim sb As New System.Text.StringBuilder
        Me.Cursor = Cursors.WaitCursor

        Dim _pk As Integer
        Dim colName As String
        Dim colLength As Int32
        Dim colDefault As String
        Dim colPrecision, colScale, colsyscoltype As Int32
        Dim tb As String = String.Empty


        ' Item is an index into ChkLB, so the table name always comes from the source list even
        ' after a rename changes tb.
        For Each Item In ChkLB.CheckedIndices
            ' Resets the per-table fields so the previous table's autoincrement column is not
            ' reused.
            autogen = -1
            FieldIgnoreCount = -1
            autogenfieldname = String.Empty
            _pk = -1
            mainForm.TableAction = String.Empty
            tb = ChkLB.Items(Item).ToString
            Label1.Text = tb
            Label1.Refresh()
            ' MySchema is compared exactly against the source name. On a clash the TableExists
            ' dialog sets mainForm.TableAction, which decides what happens next.
            If mainForm.MySchema IsNot Nothing Then
                For a As Integer = 0 To mainForm.MySchema.GetUpperBound(0)
                    If tb = mainForm.MySchema(a) Then
                        Dim TEx As New TableExists
                        TEx.TableName = tb
                        TEx.ShowDialog()
                        If mainForm.TableAction = "Rename" Then
                            tb = InputBox(mainForm.resources.GetString("EnterNewTableName"))
                        End If
                        If mainForm.TableAction = "Cancel" Then
                            ' Cancel closes the form and leaves before the foreign-key step, so
                            ' keys are not added for tables already imported.
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                Next
            End If
            ' Skip bypasses every step for this table: create, data, primary key and indexes.
            If mainForm.TableAction <> "Skip" Then

                sb.Append("CREATE TABLE " + QuoteName(tb) + " (")
                dbConnection.Open()
                ' Restriction position 2 is the table name for both schema queries. Sorting on
                ' ORDINAL_POSITION keeps the columns in definition order, which the INSERT step
                ' relies on.
                dtColumns = SortByCol(dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, ChkLB.Items(Item).ToString, Nothing}), "ORDINAL_POSITION")
                dtIndex = SortByCol(dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, ChkLB.Items(Item).ToString}), "ORDINAL")


                ' GetOleDbSchemaTable returns a detached DataTable, so the connection can close
                ' before the rows are read.
                dbConnection.Close()
                For row As Integer = 0 To dtColumns.Rows.Count - 1

                    colName = dtColumns.Rows(row)("COLUMN_NAME").ToString
                    colsyscoltype = CType(dtColumns.Rows(row)("DATA_TYPE"), Int32)
                    Dim colNullable As Boolean = CType(dtColumns.Rows(row)("IS_NULLABLE"), Boolean)
                    colDefault = dtColumns.Rows(row)("COLUMN_DEFAULT").ToString
                    ' ColdefaultTest is taken before the outer parentheses are stripped, which is
                    ' why it is compared with "(now())" including parentheses. For example, a
                    ' default of "(0)" becomes "0" and "'abc'" becomes """abc""".
                    If colDefault.Length > 0 Then
                        Dim ColdefaultTest As String = colDefault.ToLower
                        If colDefault.StartsWith("(") AndAlso colDefault.EndsWith(")") Then colDefault = Mid(colDefault, 2, (Len(colDefault) - 2))
                        If colsyscoltype = 7 Then
                            If ColdefaultTest = "getdate()" OrElse ColdefaultTest = "(now())" Then colDefault = "NOW"
                            If colDefault.StartsWith("'") AndAlso colDefault.EndsWith("'") Then colDefault = """" + colDefault + """"
                        End If
                        If colDefault.StartsWith("'") AndAlso colDefault.EndsWith("'") Then colDefault = """" + Mid(colDefault, 2, (Len(colDefault) - 2)) + """"
                        ' Boolean defaults become "0", or "-1" when the source text reads -1 or
                        ' true in any letter case (ColdefaultTest is lower case).
                        If colsyscoltype = 11 Then
                            colDefault = 0
                            If ColdefaultTest = "true" OrElse ColdefaultTest = "True" OrElse ColdefaultTest = "TRUE" OrElse ColdefaultTest = "-1" Then colDefault = -1
                        End If
                    End If

                    ' _pk is overwritten for every column and read nowhere afterwards.
                    _pk = dtColumns.Rows(row)("ORDINAL_POSITION")

                    ' Val turns an empty (DBNull) field into 0, so columns without precision,
                    ' scale or length reach LookUpSDFDatatype with 0.
                    colPrecision = Val(dtColumns.Rows(row)("NUMERIC_PRECISION").ToString)
                    colScale = Val(dtColumns.Rows(row)("NUMERIC_SCALE").ToString)
                    colLength = Val(dtColumns.Rows(row)("CHARACTER_MAXIMUM_LENGTH").ToString)

                    ' Names are quoted by mainForm.CheckForKeyWord here, while the table name uses
                    ' QuoteName.
                    sb.Append(mainForm.CheckForKeyWord(colName) + Chr(9))
                    sb.Append(LookUpSDFDatatype(colsyscoltype, colLength, colPrecision, colScale))

                    ' The catalog lookup uses the source table name, not tb, because the column
                    ' still lives under that name in the source file.
                    If CBool(cat.Tables(ChkLB.Items(Item).ToString).Columns(colName).Properties("Autoincrement").Value) Then
                        ' autogen stores row, the column's position in ORDINAL_POSITION order,
                        ' which is the same index the INSERT loop uses as kk.
                        autogen = row
                        sb.Append(" AUTOINCREMENT ")
                        autogenfieldname = colName
                    End If


                    ' A column the source reports as nullable is still written NOT NULL when it is
                    ' one of the primary-key columns, so the later PRIMARY KEY constraint can be
                    ' added.
                    If colNullable Then
                        If dtIndex.Rows.Count > 0 Then
                            Dim CheckPkRow As Boolean = False
                            For PKRows As Integer = 0 To dtIndex.Rows.Count - 1
                                If dtIndex.Rows(PKRows)("COLUMN_NAME").ToString = colName Then
                                    CheckPkRow = True
                                End If
                            Next
                            If CheckPkRow Then
                                sb.Append(" NOT NULL ")
                            Else
                                sb.Append(" NULL ")
                            End If
                        Else
                            sb.Append(" NULL ")
                        End If
                    Else
                        sb.Append(" NOT NULL ")
                    End If

                    ' Default text goes in as prepared above, for example " DEFAULT NOW" or "
                    ' DEFAULT ""abc""".
                    If colDefault.Length > 0 Then sb.Append(" DEFAULT " + colDefault)

                    sb.Append(", ")
                Next

                ' Drops the trailing ", " after the last column, e.g. "... A\tINTEGER NULL , "
                ' becomes "... A\tINTEGER NULL ". A table with no columns would cut into the
                ' header instead.
                sb.Length = sb.Length - 2
                sb.AppendFormat(") {0}", Environment.NewLine)
                ' CREATE runs only when there was no clash or the table was renamed. Any other
                ' action that is not Skip keeps the existing table but still runs the data, key
                ' and index steps.
                If mainForm.TableAction = String.Empty OrElse mainForm.TableAction = "Rename" Then
                    My.Forms.ViewerForm.ExcNQ(sb.ToString)
                    ' An error in CREATE ends the loop over all remaining tables; the foreign-key
                    ' step below still runs.
                    If mainForm.ErrorOccurred Then Exit For
                End If
                ' Clears the builder so the next table starts a new CREATE statement.
                sb.Length = 0


                'Insert Statements

                If ChkIncData.Checked Then
                    Dim sbInsS As String
                    sbInsS = "INSERT INTO " & QuoteName(tb) + " ("
                    Dim ttt As Int32 = 0
                    dbConnection.Open()
                    ' The columns are read again in the same order, so positions match those
                    ' recorded in autogen during the CREATE pass.
                    dtColumns = SortByCol(dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, ChkLB.Items(Item).ToString, Nothing}), "ORDINAL_POSITION")
                    dbConnection.Close()
                    For row As Integer = 0 To dtColumns.Rows.Count - 1
                        colName = dtColumns.Rows(row)("COLUMN_NAME").ToString
                        colsyscoltype = CType(dtColumns.Rows(row)("DATA_TYPE"), Int32)
                        colLength = Val(dtColumns.Rows(row)("CHARACTER_MAXIMUM_LENGTH").ToString)

                        ' ar is re-dimensioned for each column and its value is not read
                        ' afterwards.
                        Dim ar(ttt) As String
                        ar(ttt) = LookUpDatatype(colsyscoltype, colLength)
                        ' Leaves the autoincrement column out of the column list; its value is
                        ' supplied through the IDENTITY seed instead.
                        If ttt <> FieldIgnoreCount AndAlso ttt <> autogen Then
                            sbInsS = sbInsS + Chr(9) + QuoteName(colName) + ", "
                        End If
                        ' After the loop, ttt equals the column count, and the value loop runs kk
                        ' from 0 to ttt - 1.
                        ttt = ttt + 1
                    Next
                    ' Removes the trailing ", " and opens VALUES, e.g. "INSERT INTO [T] (\t[A],
                    ' \t[B], " becomes "INSERT INTO [T] (\t[A], \t[B]) VALUES (".
                    sbInsS = Mid(sbInsS, 1, Len(sbInsS) - 2) + ") VALUES ("


                    Dim strINS As String
                    strINS = ChkLB.Items(Item).ToString

                    ' Counts rows under the source name so the progress bar maximum equals the
                    ' number of rows about to be read.
                    cmdSrc.CommandText = "SELECT COUNT(*) FROM [" + strINS.Replace("]", "]]") + "]"
                    dbConnection.Open()
                    TSProgress.Maximum = cmdSrc.ExecuteScalar

                    TSProgress.Visible = True
                    ' The reader's field positions must follow ORDINAL_POSITION order for kk to
                    ' line up with the column list built above.
                    cmdSrc.CommandText = "SELECT * FROM [" & strINS.Replace("]", "]]") & "]"
                    Dim RecordCount2ta As Integer = 0
                    Dim sbInsS2 As New System.Text.StringBuilder
                    drSrc = cmdSrc.ExecuteReader
                    While drSrc.Read
                        ' Lets the form repaint and update the progress bar during long tables;
                        ' the selection controls are already disabled.
                        Application.DoEvents()
                        ' Each row starts from a fresh copy of the shared INSERT header.
                        sbInsS2.Length = 0
                        sbInsS2.Append(sbInsS)
                        For kk As Int32 = 0 To (ttt - 1)

                            If kk <> FieldIgnoreCount AndAlso kk <> autogen Then
                                sbInsS2.Append(mainForm.ValueToSQLString(drSrc(kk)) + ",")
                            End If
                        Next
                        ' Removes the comma after the last value before closing the statement.
                        sbInsS2.Length = sbInsS2.Length - 1
                        sbInsS2.Append(");")
                        ' Before each row the identity seed is set to that row's source value, so
                        ' the row keeps its original number. For example, source id 42 gives
                        ' IDENTITY (42, 1) and then the insert takes 42.
                        If autogen > -1 Then My.Forms.ViewerForm.ExcNQ("ALTER TABLE " + QuoteName(tb) + " ALTER COLUMN " + QuoteName(autogenfieldname) + " IDENTITY (" & drSrc(autogen) & ", 1);" & Environment.NewLine)
                        My.Forms.ViewerForm.ExcNQ(sbInsS2.ToString)
                        RecordCount2ta = RecordCount2ta + 1
                        TSProgress.Value = RecordCount2ta
                    End While

                    dbConnection.Close()


                End If


                Dim Altsql As String = String.Empty
                Dim sbPK As String = String.Empty


                ' The primary key is added after the data, as a constraint named PK_ plus the
                ' target table name, with its columns in ORDINAL order from dtIndex.
                If dtIndex.Rows.Count > 0 Then

                    For t1 As Integer = 0 To dtIndex.Rows.Count - 1

                        sbPK = sbPK + mainForm.CheckForKeyWord(dtIndex.Rows(t1)("COLUMN_NAME").ToString) + ", "

                    Next t1
                    ' Removes the trailing ", " from the column list, e.g. "A, B, " becomes "A,
                    ' B".
                    sbPK = sbPK.Remove(sbPK.Length - 2, 2)
                    Altsql = "ALTER TABLE " & QuoteName(tb) & Chr(9) & " ADD CONSTRAINT " & QuoteName("PK_" & tb) & Chr(9) & " PRIMARY KEY (" & sbPK & ");" + Environment.NewLine
                    My.Forms.ViewerForm.ExcNQ(Altsql)
                    If mainForm.ErrorOccurred Then mainForm.ErrorHandler.BreakOnErrors()
                End If

                If Me.ChkIncIndex.Checked Then

                    dbConnection.Open()
                    ' Restriction position 4 is the table name in the Indexes schema query, so
                    ' only this table's indexes come back.
                    dtIndex2 = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, ChkLB.Items(Item).ToString})
                    dbConnection.Close()
                    dr = New DataView(dtIndex2)
                    ' Primary-key indexes are excluded because the key was already added as a
                    ' constraint above. Sorting by INDEX_NAME puts all rows of one index next to
                    ' each other.
                    dr.RowFilter = "PRIMARY_KEY = false"
                    dr.Sort = "INDEX_NAME"
                    dtIndex2 = dr.ToTable
                    If dtIndex2.Rows.Count > 0 Then
                        Dim strIndex As String = String.Empty
                        Dim CurIndex As String = String.Empty
                        Dim pr_3Index As String = String.Empty
                        For idx As Integer = 0 To dtIndex2.Rows.Count - 1
                            CurIndex = dtIndex2.Rows(idx)("INDEX_NAME").ToString

                            ' A COLLATION of 2 yields desc; any other value yields asc.
                            If dtIndex2.Rows(idx)("COLLATION") = 2 Then
                                pr_3Index = " desc "
                            Else
                                pr_3Index = " asc "
                            End If

                            ' Rows that share an index name build up one column list, and the
                            ' statement is issued on the last row of each run. For example, rows
                            ' IX/a and IX/b give "a asc , b asc ".
                            If idx < dtIndex2.Rows.Count - 1 AndAlso CurIndex = dtIndex2.Rows(idx + 1)("INDEX_NAME").ToString Then
                                strIndex = strIndex + mainForm.CheckForKeyWord(dtIndex2.Rows(idx)("COLUMN_NAME").ToString) + pr_3Index + ", "
                            Else
                                strIndex = strIndex + mainForm.CheckForKeyWord(dtIndex2.Rows(idx)("COLUMN_NAME").ToString) + pr_3Index
                                If dtIndex2.Rows(idx)("UNIQUE") Then
                                    Altsql = "CREATE UNIQUE INDEX"
                                Else
                                    Altsql = "CREATE INDEX"
                                End If
                                Altsql = Altsql & Chr(9) & mainForm.CheckForKeyWord(dtIndex2.Rows(idx)("INDEX_NAME").ToString) & Chr(9) & " ON " & QuoteName(tb) & " (" & strIndex & ");" & Environment.NewLine
                                My.Forms.ViewerForm.ExcNQ(Altsql)
                                If mainForm.ErrorOccurred Then mainForm.ErrorHandler.BreakOnErrors()
                                ' Clears the column list so the next index starts empty.
                                strIndex = String.Empty
                            End If

                        Next
                    End If
                End If
            End If

        Next

        dbConnection.Open()
        ' The foreign keys are read again with the same filter and sort as in ButOpen_Click, so
        ' the ChkFK positions in Item point at the same rows of dtfk.
        dtfk = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, New Object(0) {})
        dbConnection.Close()

        dr = New DataView(dtfk)
        dr.RowFilter = "FK_TABLE_NAME  <> ''"
        dr.Sort = "FK_NAME"
        dtfk = dr.ToTable
        ' Foreign keys run after all tables so the referenced tables already exist. A key over
        ' several columns appears once per column; it is created once, with all its columns in
        ' ORDINAL order.
        Dim createdKeys As New HashSet(Of String)
        For Each Item In ChkFK.CheckedIndices
            Dim keyName As String = dtfk.Rows(Item)("FK_NAME").ToString
            Label1.Text = keyName
            Label1.Refresh()
            If Not createdKeys.Add(keyName) Then Continue For
            ' Single quotes are doubled for the DataTable.Select filter syntax. Sorting by ORDINAL
            ' keeps the referencing and referenced column lists in matching order.
            Dim keyRows As DataRow() = dtfk.Select("FK_NAME = '" & keyName.Replace("'", "''") & "'", "ORDINAL")
            ' Table and key names come from the source schema as they stand, through
            ' CheckForKeyWord.
            Dim altSQLsyntax As String = "ALTER TABLE " & mainForm.CheckForKeyWord(dtfk.Rows(Item)("FK_TABLE_NAME").ToString) _
            & Chr(9) & " ADD CONSTRAINT " & mainForm.CheckForKeyWord(dtfk.Rows(Item)("FK_NAME").ToString) & Chr(9) _
            & "FOREIGN KEY (" + String.Join(", ", keyRows.Select(Function(keyRow) mainForm.CheckForKeyWord(keyRow("FK_COLUMN_NAME").ToString))) + ")" _
            & Chr(9) & "REFERENCES " & mainForm.CheckForKeyWord(dtfk.Rows(Item)("PK_TABLE_NAME").ToString) _
            & Chr(9) + "(" + String.Join(", ", keyRows.Select(Function(keyRow) mainForm.CheckForKeyWord(keyRow("PK_COLUMN_NAME").ToString))) + ")" _
            & Chr(9) & "ON UPDATE " & dtfk.Rows(Item)("UPDATE_RULE").ToString _
            & Chr(9) & "ON DELETE " & dtfk.Rows(Item)("DELETE_RULE").ToString
            My.Forms.ViewerForm.ExcNQ(altSQLsyntax)
            If mainForm.ErrorOccurred Then mainForm.ErrorHandler.BreakOnErrors()
        Next

        Label1.Text = String.Empty
        Label1.Visible = False
        TSProgress.Visible = False
        ButBrowse.Enabled = True
        ButOpen.Enabled = True
        TxtLoc.Enabled = True
        TxtPassword.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox(mainForm.resources.GetString("Finished"), , mainForm.resources.GetString("Finished"))
        ' Reloads the viewer so the new tables appear before the form returns OK to its caller.
        My.Forms.ViewerForm.LoadTableData()
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Maps a DATA_TYPE code plus length, precision and scale to column DDL text. Every branch
    ''' under code 3 yields INTEGER. Code 130 gives NTEXT for length 0 or -1 and NVARCHAR(n)
    ''' otherwise, so length 50 gives NVARCHAR(50). Code 131 with precision 18 and scale 2 gives
    ''' NUMERIC(18,2). Code 128 gives NTEXT for -1, IMAGE for 0 and NVARCHAR(n) otherwise. Any code
    ''' not listed is treated as text.
    ''' </summary>
    Private Function LookUpSDFDatatype(ByVal _type As Integer, ByVal _Maxlength As Integer, ByVal _Precision As Integer, ByVal _Scale As Integer) As String
        Dim result As String
        Select Case _type
            Case 2
                result = "INTEGER"
            Case 3
                Select Case _Maxlength
                    Case -1
                        result = "INTEGER"
                    Case -2
                        result = "INTEGER"
                    Case Else
                        result = "INTEGER"
                End Select
            Case 4
                result = "REAL"
            Case 5
                result = "FLOAT"
            Case 6
                result = "CURRENCY"
            Case 7
                result = "DATETIME"
            Case 11
                result = "BIT"
            Case 17
                result = "TINYINT"
            Case 72
                result = "UNIQUEIDENTIFIER"
            Case 130
                If _Maxlength = 0 Then
                    result = "NTEXT"
                ElseIf _Maxlength = -1 Then
                    result = "NTEXT"
                Else
                    result = "NVARCHAR" + "(" + CType(_Maxlength, String) + ")"
                End If

            Case 131
                result = "NUMERIC" + "(" + CType(_Precision, String) + "," + CType(_Scale, String) + ")"
            Case 128
                If _Maxlength = -1 Then
                    result = "NTEXT"
                ElseIf _Maxlength = 0 Then
                    result = "IMAGE"
                Else
                    result = "NVARCHAR" + "(" + CType(_Maxlength, String) + ")"
                End If
            Case Else
                If _Maxlength = -1 Then
                    result = "NTEXT"
                Else
                    result = "NVARCHAR" + "(" + CType(_Maxlength, String) + ")"
                End If
        End Select
        Return result
    End Function


    Private Sub ButOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOpen.Click

        ButOpen.Enabled = False
        ButBrowse.Enabled = False
        TxtLoc.Enabled = False
        TxtPassword.Enabled = False
        ' The checklists are cleared before reopening, so indices from an earlier file cannot be
        ' reused.
        ChkLB.Items.Clear()
        ChkFK.Items.Clear()
        ' Closing an earlier connection may throw when none was opened yet or it is already
        ' closed, so errors are ignored.
        Try
            aconSrc.Close()

        Catch
        End Try
        Try
            aconSrc = New ADODB.Connection

            ' The password clause is added only when the box holds non-blank text, and the same
            ' connection string is used for both connections.
            If TxtPassword.Text.Trim.Length > 0 Then
                dbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" + TxtLoc.Text + "'; Jet OLEDB:Database Password='" + TxtPassword.Text + "'")
                aconSrc.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" + TxtLoc.Text + "'; Jet OLEDB:Database Password='" + TxtPassword.Text + "'")
            Else
                dbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" + TxtLoc.Text + "'")
                aconSrc.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" + TxtLoc.Text + "'")
            End If

            dbConnection.Open()
            ' Restricting TABLE_TYPE to "Table" leaves out system tables and views from the list.
            dt = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "Table"})
            dbConnection.Close()
            Dim ttt As Integer
            For ttt = 0 To dt.Rows.Count - 1
                ChkLB.Items.Add(dt.Rows(ttt)("TABLE_NAME").ToString)
            Next
            ' One command object is reused by ButImport_Click for both the COUNT(*) and the SELECT
            ' * statements.
            cmdSrc = New OleDbCommand()

            cmdSrc.Connection = dbConnection
            cmdSrc.CommandType = CommandType.Text


            dbConnection.Open()
            ' The index schema is read here for the whole file, but ButImport_Click reads it again
            ' per table and overwrites this result.
            dtIndex2 = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object(4) {})
            dbConnection.Close()
            Dim dr As DataView = New DataView(dtIndex2)
            dr.RowFilter = "PRIMARY_KEY = false"
            dr.Sort = "INDEX_NAME"
            dtIndex2 = dr.ToTable


            dbConnection.Open()
            dtfk = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, New Object(0) {})

            dbConnection.Close()

            dr = New DataView(dtfk)
            ' Rows without a referencing table are dropped and the rest sorted by key name.
            ' ButImport_Click repeats exactly this filter and sort, so list positions match dtfk
            ' rows. A key with several columns appears once per column.
            dr.RowFilter = "FK_TABLE_NAME  <> ''"
            dr.Sort = "FK_NAME"
            dtfk = dr.ToTable


            For ttt = 0 To dtfk.Rows.Count - 1
                ChkFK.Items.Add(dtfk.Rows(ttt)("FK_NAME").ToString)
            Next
            cat = New ADOX.Catalog() With {.ActiveConnection = aconSrc}

        Catch ex As Exception
            Me.ButOpen.Enabled = True
            Me.ButBrowse.Enabled = True
            Me.TxtLoc.Enabled = True
            Me.TxtPassword.Enabled = True
            ' When the error text starts with the localized QueryProvider text, the user is
            ' offered an installer launched from the application's startup folder; answering Yes
            ' leaves the form unopened.
            If ex.Message.StartsWith(mainForm.resources.GetString("QueryProvider")) Then
                If MsgBox(mainForm.resources.GetString("NoAccessProvider"), MsgBoxStyle.YesNo, mainForm.resources.GetString("AccessFileNotFound")) = MsgBoxResult.Yes Then
                    Dim p As New System.Diagnostics.Process
                    p.StartInfo.UseShellExecute = True
                    p.StartInfo.FileName = System.Windows.Forms.Application.StartupPath + "\Accessdatabaseengine.exe"
                    p.Start()
                    Exit Sub
                End If
            Else
                MsgBox(ex.Message.ToString + Environment.NewLine + mainForm.resources.GetString("MkingSureAllDLLarePresent"))
            End If
            If dbConnection IsNot Nothing Then dbConnection.Close()
            Exit Sub
        End Try

        dbConnection.Close()

        ' The import controls are enabled only after every schema read has succeeded.
        ButImport.Enabled = True
        ButSelectAllTables.Enabled = True
        ButClearAllTables.Enabled = True
        ButClearAllForeign.Enabled = True
        ButSelectAllForeign.Enabled = True
        ChkFK.Enabled = True
        ChkLB.Enabled = True
        ChkIncData.Enabled = True
        ChkIncIndex.Enabled = True
        GroupBoxTables.Enabled = True
        GroupBoxForeign.Enabled = True

    End Sub

    ''' <summary>
    ''' The DataView sorts on the named column and ToTable returns a new, sorted copy, leaving the
    ''' input table unchanged.
    ''' </summary>
    Public Function SortByCol(ByVal Table As DataTable, ByVal Column As String) As DataTable
        Dim View As DataView = New DataView(Table)
        View.Sort = Column
        Return View.ToTable
    End Function

    ''' <summary>
    ''' Wraps a name in brackets and doubles any closing bracket, e.g. a]b becomes [a]]b].
    ''' </summary>
    Private Shared Function QuoteName(ByVal name As String) As String
        Return "[" + name.Replace("]", "]]") + "]"
    End Function

    ''' <summary>
    ''' Maps a DATA_TYPE code and length to a bare type name without sizes. It differs from
    ''' LookUpSDFDatatype in places: code 17 gives BIT here, and code 3 with length -2 gives
    ''' SMALLINT IDENTITY(1,1).
    ''' </summary>
    Private Function LookUpDatatype(ByVal _type As Integer, ByVal _Maxlength As Integer) As String
        Dim result As String
        Select Case _type
            Case 2
                result = "INTEGER"
            Case 3
                Select Case _Maxlength
                    Case -1
                        result = "INTEGER"
                    Case -2
                        result = "SMALLINT" + " IDENTITY(1,1)"
                    Case Else
                        result = "INTEGER"
                End Select
            Case 4
                result = "REAL"
            Case 5
                result = "FLOAT"
            Case 6
                result = "CURRENCY"
            Case 7
                result = "DATETIME"
            Case 11
                result = "BIT"
            Case 17
                result = "BIT"
            Case 72
                result = "UNIQUEIDENTIFIER"
            Case 130
                If _Maxlength = 0 Then
                    result = "NTEXT"
                ElseIf _Maxlength = -1 Then
                    result = "NTEXT"
                Else
                    result = "nvarchar"
                End If

            Case 131
                result = "decimal"
            Case 128
                If _Maxlength = -1 Then
                    result = "NTEXT"
                ElseIf _Maxlength = 0 Then
                    result = "IMAGE"
                Else
                    result = "nvarchar"
                End If
            Case Else
                If _Maxlength = -1 Then
                    result = "NTEXT"
                Else
                    result = "nvarchar"
                End If
        End Select
        Return result
    End Function


    Private Sub ButSelectAllTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectAllTables.Click
        ' Checks every table, and ButImport_Click then walks them through CheckedIndices.
        For I = 0 To ChkLB.Items.Count - 1
            ChkLB.SetItemCheckState(I, CheckState.Checked)
        Next
    End Sub

    Private Sub ButSelectAllForeign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectAllForeign.Click
        For I = 0 To ChkFK.Items.Count - 1
            ChkFK.SetItemCheckState(I, CheckState.Checked)
        Next
    End Sub

    Private Sub ButClearAllTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClearAllTables.Click
        For I = 0 To ChkLB.Items.Count - 1
            ChkLB.SetItemCheckState(I, CheckState.Unchecked)
        Next
    End Sub

    Private Sub ButClearAllForeign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClearAllForeign.Click
        For I = 0 To ChkFK.Items.Count - 1
            ChkFK.SetItemCheckState(I, CheckState.Unchecked)
        Next
    End Sub


    Private Sub TxtLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtLoc.TextChanged
        ' The Open button stays disabled until the path is longer than five characters, so "a.mdb"
        ' (five) keeps it off and "ab.mdb" turns it on.
        If TxtLoc.Text.Length > 5 Then
            ButOpen.Enabled = True
        Else
            ButOpen.Enabled = False
        End If

    End Sub

End Class
