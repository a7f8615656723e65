#Region " Imports Statements "

Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32

#End Region

''' <summary>
''' Converts a selected Access database to SQL Compact Edition.
''' </summary>
''' <remarks></remarks>
Partial Public NotInheritable Class SchemaExportForm

#Region " Class-Level Declarations "

    ''' <summary>
    ''' Holds the data source connections.
    ''' </summary>
    ''' <remarks></remarks>
    Private oleDBConn As OleDbConnection

    ''' <summary>
    ''' Holds the COM connection to the source database.
    ''' </summary>
    ''' <remarks></remarks>
    Private sdfDB As IDbEngine

    ''' <summary>
    ''' Holds the OleDb command.
    ''' </summary>
    ''' <remarks></remarks>
    Private oleDBCmd As OleDbCommand

    ''' <summary>
    ''' Holds the OleDb data reader.
    ''' </summary>
    ''' <remarks></remarks>
    Private oleDBDR As OleDbDataReader

    ''' <summary>
    ''' Holds the COM catalog of the source database.
    ''' </summary>
    ''' <remarks></remarks>
    Private DBConverter As IReportWriter2

    ''' <summary>
    ''' Holds the schema for the tables.
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblTables As DataTable

    ''' <summary>
    ''' Holds the schema for the columns.
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblColumns As DataTable

    ''' <summary>
    ''' Holds the schema for the primary keys.
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblPrimaryKeys As DataTable

    ''' <summary>
    ''' Holds the schema for the indexes.
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblIndexes As DataTable

    ''' <summary>
    ''' Holds the schema for the foreign keys.
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblForeignKeys As DataTable

    ' Used to find the IDENTITY column within a table.
    Private identityColumnIndex As Integer

    ' Used to find a column within a table that is left out of the copied data.
    Private encryptionColumnIndex As Integer

    ' Used to store the name of the IDENTITY column within a table.
    Private identityColumnName As String

    Private ReadOnly intDBNull As Integer

#End Region

#Region " Built-in DB Type Mapping "

    Private ReadOnly typeString As Type = GetType(System.String)
    Private typeGuid As Type = GetType(System.Guid)
    Private typeDateTime As Type = GetType(System.DateTime)
    Private typeByteArray As Type = GetType(System.Byte())
    Private typeByte As Type = GetType(System.Byte)
    Private typeInt16 As Type = GetType(System.Int16)
    Private typeInt32 As Type = GetType(System.Int32)
    Private typeInt64 As Type = GetType(System.Int64)
    Private typeDouble As Type = GetType(System.Double)
    Private typeSingle As Type = GetType(System.Single)
    Private typeDecimal As Type = GetType(System.Decimal)
    Private typeBoolean As Type = GetType(System.Boolean)

#End Region

#Region " Methods "

    ''' <summary>
    ''' Lets the user select the database file.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BrowseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseButton.Click

        ' Only .mdb files are offered, and FileName is cleared so the last choice isn't
        ' preselected.
        With Me.OpenFileDialog
            .Filter = "Access database (*.mdb)|*.mdb"
            .FileName = String.Empty
            If .ShowDialog() = DialogResult.OK Then
                Me.DatabasePathTextBox.Text = .FileName
                ' This widens the form so the whole path is visible.
                Me.AdjustTextBoxWidth()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Executes the conversion of the selected DB to a deployable SQL Server Compact Edition database.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportButton.Click

        ' Selection controls stay disabled after the export, and only the connection controls come
        ' back, so another export requires connecting again.
        Call AppHelpers.SetEnabled(False, New Control() {Me.ExportButton, Me.SelectAllTablesButton, Me.DeselectAllTablesButton, Me.DeselectAllKeysButton, Me.SelectAllKeysButton, Me.KeysList, Me.TablesList, Me.ColumnsCheckBox, Me.IndexesCheckBox, Me.TablesGroupBox, Me.ForeignKeysGroupBox})

        ' Define local scoped variables.
        Dim strTable As String

        ' Holds all of the CREATE TABLE strings for all selected tables.
        Dim sCreate As New System.Text.StringBuilder

        ' Holds the CREATE INDEX statements of all selected tables.
        Dim indexFields As New System.Text.StringBuilder

        Me.Cursor = Cursors.WaitCursor

        ' alteredFields is scratch space for primary key, index and foreign key statements, and it
        ' is cleared before each use.
        Dim alteredFields As New System.Text.StringBuilder

        ' dvIndexes is reused later for the foreign key view.
        Dim dvIndexes As DataView
        Dim fieldTypes() As String

        For Each vItemChecked As Object In Me.TablesList.CheckedIndices

            ' Reset the identity index with every table.
            Me.identityColumnIndex = -1

            ' Reset the encryption index with every table.
            Me.encryptionColumnIndex = -1

            ' This field holds the name of the identity column in a table.
            Me.identityColumnName = String.Empty

            ' Reset the name clash choice with every table, so it applies to that table only.
            AppHelpers.ExistingTableAction = String.Empty

            ' Get the selected table.
            strTable = Me.TablesList.Items.Item(CInt(vItemChecked)).ToString

            ' Refresh repaints the label at once, because this loop runs on the UI thread.
            StatusLabel.Text = strTable
            StatusLabel.Refresh()

            ' When the table name appears in AppHelpers.TableNames, MessageDialogForm is shown
            ' and AppHelpers.ExistingTableAction decides what follows. "Rename" asks for another
            ' target name, "Cancel" closes the form and ends the export, and "Skip" bypasses
            ' this table at the check below.
            If Not AppHelpers.TableNames Is Nothing Then
                For i As Integer = 0 To AppHelpers.TableNames.GetUpperBound(0)
                    If strTable = AppHelpers.TableNames(i) Then
                        Dim f As New MessageDialogForm
                        f.Message = strTable
                        f.ShowDialog()
                        If AppHelpers.ExistingTableAction = "Rename" Then
                            ' Only strTable changes here. The schema and data reads below still
                            ' use the list item's text, so rows come from the original source
                            ' table and go into the table under the entered name.
                            strTable = InputBox(AppHelpers.Resources.GetString("InputFileName"))
                        End If
                        If AppHelpers.ExistingTableAction = "Cancel" Then
                            Me.Close()
                            Return
                        End If
                    End If
                Next
            End If

            ' A simple string to SQL CE table name converter.
            Dim sdfTableName As String = AppHelpers.QuoteIdentifier(strTable)

            If AppHelpers.ExistingTableAction <> "Skip" Then
                ' Append and combine all Access CREATE TABLE statements.

                ' Add the create table text.
                sCreate.Append("CREATE TABLE [" & strTable & "] (" & vbNewLine)

                ' Get the OleDB columns' schema.
                Me.oleDBConn.Open()
                ' Columns are sorted by ORDINAL_POSITION so the CREATE TABLE column order matches
                ' the source order. The restriction array is catalog, schema, table, column.
                Me.dtblColumns = Me.SortTable(Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, Me.TablesList.Items.Item(CInt(vItemChecked)).ToString, Nothing}), "ORDINAL_POSITION")

                ' Get the OleDB  primary keys schema.
                Me.dtblPrimaryKeys = Me.SortTable(Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, Me.TablesList.Items.Item(CInt(vItemChecked)).ToString}), "ORDINAL")

                ' The connection is open only around each schema call.
                Me.oleDBConn.Close()

                ' For each column in the specified "strTable" get the sql text.
                For intRow As Integer = 0 To Me.dtblColumns.Rows.Count - 1

                    Dim fieldName As String = dtblColumns.Rows(intRow).Item("COLUMN_NAME").ToString

                    Dim typeCode As Integer = CInt(dtblColumns.Rows(intRow).Item("DATA_TYPE"))

                    Dim isNullable As Boolean = CBool(dtblColumns.Rows(intRow).Item("IS_NULLABLE"))

                    Dim defaultValue As String = dtblColumns.Rows(intRow).Item("COLUMN_DEFAULT").ToString

                    ' A missing default reads as an empty string here, and then no DEFAULT clause
                    ' is written.
                    If defaultValue.Length > 0 Then

                        Dim defaultValueNormalized As String = defaultValue.ToLower

                        ' Drop the leading "=", if included in the default value.
                        If defaultValue.StartsWith("=") Then
                            ' For example, "=Now()" becomes "Now()".
                            defaultValue = defaultValue.Substring(1, defaultValue.Length - 1)
                            defaultValueNormalized = defaultValue.ToLower
                        End If

                        ' For code 7, a "guid" or "newid" default becomes newid(), and a value
                        ' enclosed in "#" is wrapped in single quotes with the "#" signs kept, for
                        ' example #x# becomes '#x#'.
                        If typeCode = 7 Then

                            If defaultValueNormalized = "guid" OrElse defaultValueNormalized = "newid" Then
                                defaultValue = "newid()"
                            End If

                            If defaultValue.StartsWith("#") AndAlso defaultValue.EndsWith("#") Then
                                defaultValue = "'" & defaultValue & "'"
                            End If

                        End If

                        ' A double-quoted default becomes single-quoted, for example "abc" becomes
                        ' 'abc'.
                        If defaultValue.StartsWith("""") AndAlso defaultValue.EndsWith("""") Then
                            defaultValue = "'" & defaultValue.Substring(1, defaultValue.Length - 2) & "'"
                        End If

                        ' For code 11, any non-empty default becomes 0 unless it reads true, yes,
                        ' y or -1, which becomes -1.
                        If typeCode = 11 Then

                            ' Handle DB boolean defaults.

                            defaultValue = CStr(0)

                            If defaultValueNormalized = "true" OrElse defaultValueNormalized = "yes" OrElse defaultValueNormalized = "y" OrElse defaultValueNormalized = "-1" Then
                                defaultValue = CStr(-1)
                            End If

                        End If

                    End If

                    Dim columnOrdinal As Integer = CInt(dtblColumns.Rows(intRow).Item("ORDINAL_POSITION"))

                    ' Val of the text turns a DBNull (empty text) into 0 instead of throwing, so
                    ' precision, scale and length are 0 where the provider reports none.
                    Dim columnPrecision As Integer = CInt(Conversion.Val(dtblColumns.Rows(intRow).Item("NUMERIC_PRECISION").ToString))

                    Dim columnScale As Integer = CInt(Conversion.Val(dtblColumns.Rows(intRow).Item("NUMERIC_SCALE").ToString))

                    Dim columnMaximumLength As Integer = CInt(Conversion.Val(dtblColumns.Rows(intRow).Item("CHARACTER_MAXIMUM_LENGTH").ToString))

                    ' Add the column definition.
                    sCreate.Append(AppHelpers.QuoteIdentifier(fieldName) & " ")
                    sCreate.Append(GetFieldType(typeCode, columnMaximumLength, columnPrecision, columnScale))

                    ' Find the auto-increment column.
                    If CBool(CType(CType(Me.DBConverter, IValueHolder2).Source(Me.TablesList.Items.Item(CInt(vItemChecked)).ToString).Columns(fieldName), INameHolder).Parent("Autoincrement").Value) Then
                        Me.identityColumnIndex = intRow
                        sCreate.Append(" IDENTITY")

                        ' Store the name of the identity column.
                        Me.identityColumnName = fieldName
                    End If

                    ' Nullable columns stay NOT NULL when they belong to the primary key.
                    If isNullable Then
                        ' A primary key constraint needs non-null columns, and it is added after
                        ' the copy, so the column must already be NOT NULL.
                        If Me.dtblPrimaryKeys.Rows.Count > 0 Then
                            Dim hasPrimaryKeys As Boolean = False
                            For i As Integer = 0 To Me.dtblPrimaryKeys.Rows.Count - 1
                                If Me.dtblPrimaryKeys.Rows(i).Item("COLUMN_NAME").ToString = fieldName Then
                                    hasPrimaryKeys = True
                                End If
                            Next i
                            If hasPrimaryKeys Then
                                sCreate.Append(" NOT NULL")
                            Else
                                sCreate.Append(" NULL")
                            End If
                        Else
                            sCreate.Append(" NULL")
                        End If
                    Else

                        sCreate.Append(" NOT NULL")
                    End If

                    ' Add default
                    If defaultValue.Length > 0 Then
                        sCreate.Append(" DEFAULT " & defaultValue)
                    End If

                    ' Add the delim.
                    sCreate.Append(", ")

                Next intRow

                ' Remove the last delimiter.
                sCreate.Length -= 2

                ' Close the Access CREATE TABLE statement.
                sCreate.AppendLine(");")


                ' ====================================================================================
                ' Execute the conversion
                ' ====================================================================================


                If AppHelpers.ExistingTableAction = String.Empty OrElse AppHelpers.ExistingTableAction = "Rename" Then

                    ' Execute the Access CREATE TABLE statement.
                    My.Forms.MainForm.ExecuteAndCount(sCreate.ToString)

                    ' With SkipValidation set, the table loop ends after the first CREATE TABLE.
                    ' No data, primary key or index is handled for any table, but the foreign key
                    ' and index steps after the loop still run.
                    If AppHelpers.BreakRequested Then Exit For

                    ' sCreate is cleared only on this branch. Otherwise it keeps its text and the
                    ' next table's definition is appended to it.
                    sCreate.Length = 0

                End If

                ' ====================================================================================
                ' Copy the data
                ' ====================================================================================

                If Me.ColumnsCheckBox.Checked Then

                    ' Identity values are copied as they are through IDENTITY_INSERT unless
                    ' DatabaseType is "SqlCe30". In that case the identity column is left out of
                    ' the INSERT and the seed is adjusted per row instead.
                    Dim supportsIdentityInsert As Boolean = Not AppHelpers.DatabaseType.Equals("SqlCe30")

                    Dim insertPrefix As New System.Text.StringBuilder
                    insertPrefix.Append("INSERT INTO " & sdfTableName & " (")

                    Dim fieldCount As Integer = 0

                    Me.oleDBConn.Open()
                    ' The columns come back in the same ORDINAL_POSITION order as above, so
                    ' fieldCount positions match the reader's ordinals.
                    Me.dtblColumns = Me.SortTable(Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, Me.TablesList.Items.Item(CInt(vItemChecked)).ToString, Nothing}), "ORDINAL_POSITION")
                    Me.oleDBConn.Close()

                    Dim progressStep As Integer

                    For intRow As Integer = 0 To Me.dtblColumns.Rows.Count - 1

                        Dim fieldName As String = dtblColumns.Rows(intRow).Item("COLUMN_NAME").ToString

                        Dim typeCode As Integer = CInt(dtblColumns.Rows(intRow).Item("DATA_TYPE"))

                        Dim columnMaximumLength As Integer = CInt(Conversion.Val(dtblColumns.Rows(intRow).Item("CHARACTER_MAXIMUM_LENGTH").ToString))

                        ReDim fieldTypes(fieldCount)
                        fieldTypes(fieldCount) = GetFieldType(typeCode, columnMaximumLength)

                        ' Columns at encryptionColumnIndex are left out, and so is the identity
                        ' column when IDENTITY_INSERT is unavailable. The same test is repeated
                        ' for every row below, so the value list lines up with this column list.
                        If fieldCount <> Me.encryptionColumnIndex Then
                            If supportsIdentityInsert OrElse fieldCount <> Me.identityColumnIndex Then
                                insertPrefix.Append("[" & fieldName & "], ")
                            End If
                        End If

                        fieldCount += 1

                    Next intRow

                    ' If every column was excluded, there is no trailing separator to trim.
                    If insertPrefix.Length >= 2 Then
                        insertPrefix.Length -= 2
                    End If

                    insertPrefix.Append(") VALUES (")

                    Dim sourceTableName As String = Me.TablesList.Items.Item(CInt(vItemChecked)).ToString

                    Me.oleDBCmd.CommandText = "SELECT COUNT(*) FROM [" & sourceTableName & "]"
                    Me.oleDBConn.Open()
                    ' The progress maximum is the source row count.
                    Me.ProgressBar.Maximum = CInt(Me.oleDBCmd.ExecuteScalar())
                    Me.ProgressBar.Visible = True
                    ' Progress updates every 5% of the rows, but at least every row. For example,
                    ' 1000 rows gives a step of 50 and 10 rows gives a step of 1.
                    progressStep = Math.Max(1, Me.ProgressBar.Maximum \ 20)

                    Me.oleDBCmd.CommandText = "SELECT * FROM [" & sourceTableName & "]"

                    Dim rowCount As Integer = 0
                    Dim rowValues As New System.Text.StringBuilder

                    If Me.identityColumnIndex > -1 Then
                        If supportsIdentityInsert Then
                            ' IDENTITY_INSERT must be ON before the first INSERT that carries
                            ' explicit identity values.
                            My.Forms.MainForm.ExecuteAndCount(String.Format("SET IDENTITY_INSERT {0} ON", sdfTableName))
                        End If
                    End If

                    ' The reader stays open on oleDBConn until the Close after the copy. The row
                    ' loop runs no other command on that connection.
                    Me.oleDBDR = Me.oleDBCmd.ExecuteReader()

                    While Me.oleDBDR.Read()

                        rowValues.Length = 0
                        rowValues.Append(insertPrefix.ToString)

                        For fieldIndex As Integer = 0 To fieldCount - 1
                            If fieldIndex <> Me.encryptionColumnIndex Then
                                If supportsIdentityInsert OrElse fieldIndex <> Me.identityColumnIndex Then
                                    rowValues.Append(AppHelpers.FormatSqlValue(Me.oleDBDR(fieldIndex)) & ",")
                                End If
                            End If
                        Next fieldIndex

                        ' This drops the comma after the last value.
                        rowValues.Length -= 1
                        rowValues.Append(");")

                        If Not supportsIdentityInsert AndAlso Me.identityColumnIndex > -1 Then
                            ' Without IDENTITY_INSERT, the seed is set to this row's source value
                            ' before its INSERT, so the generated identity equals the source
                            ' value. For example, a source value of 42 gives IDENTITY (42, 1) and
                            ' the inserted row gets 42.
                            My.Forms.MainForm.ExecuteAndCount(CStr("ALTER TABLE " & sdfTableName & " ALTER COLUMN [" & Me.identityColumnName & "] IDENTITY (" & Me.oleDBDR(Me.identityColumnIndex) & ", 1)"))
                        End If

                        My.Forms.MainForm.ExecuteAndCount(rowValues.ToString)

                        rowCount += 1

                        ' The bar only moves on whole steps. DoEvents keeps the window painting
                        ' during the copy, which runs on the UI thread.
                        If rowCount Mod progressStep = 0 Then
                            Me.ProgressBar.Value = rowCount
                            Me.ProgressBar.Refresh()
                            Application.DoEvents()
                        End If

                    End While

                    If Me.identityColumnIndex > -1 Then
                        If supportsIdentityInsert Then
                            ' After IDENTITY_INSERT goes off, the seed moves past the copied
                            ' values so new rows don't collide with them. For example, a maximum
                            ' of 250 gives IDENTITY (251, 1).
                            My.Forms.MainForm.ExecuteAndCount(String.Format("SET IDENTITY_INSERT {0} OFF", sdfTableName))
                            AppHelpers.Command.CommandText = String.Format("SELECT MAX([{0}]) FROM {1}", Me.identityColumnName, sdfTableName)
                            ' An empty table has no maximum (NULL) and starts again at 1.
                            Dim maxValue As Object = AppHelpers.Command.ExecuteScalar()
                            Dim nextSeed As Integer = CInt(If(IsDBNull(maxValue), 0, maxValue) + 1)
                            My.Forms.MainForm.ExecuteAndCount(String.Format("ALTER TABLE {0} ALTER COLUMN [{1}] IDENTITY ({2}, 1)", sdfTableName, Me.identityColumnName, nextSeed))
                        End If
                    End If

                    Me.oleDBConn.Close()

                End If

                ' ====================================================================================
                ' Create the primary key
                ' ====================================================================================

                alteredFields.Length = 0

                ' The primary key is added after the data copy. dtblPrimaryKeys is sorted by
                ' ORDINAL, so a composite key keeps its source column order. The constraint name
                ' is "PK_" plus the target table name, for example PK_Orders, quoted by
                ' QuoteIdentifier.
                If dtblPrimaryKeys.Rows.Count > 0 Then

                    Dim primaryKeyFields As New System.Text.StringBuilder

                    ' Enclose each primary key column name (string) in brackets, separated by a comma.
                    For intRow As Integer = 0 To dtblPrimaryKeys.Rows.Count - 1
                        primaryKeyFields.Append(AppHelpers.QuoteIdentifier(dtblPrimaryKeys.Rows(intRow).Item("COLUMN_NAME").ToString) & ", ")
                    Next intRow

                    If primaryKeyFields.Length >= 2 Then
                        primaryKeyFields.Length -= 2
                    End If

                    alteredFields.Append("ALTER TABLE " & sdfTableName & " ADD CONSTRAINT " & AppHelpers.QuoteIdentifier("PK_" & strTable) & " PRIMARY KEY (" & primaryKeyFields.ToString & ");" & Environment.NewLine)

                    My.Forms.MainForm.ExecuteAndCount(alteredFields.ToString)

                    If AppHelpers.BreakRequested Then
                        AppHelpers.Connection.Close()
                    End If

                End If

                ' ====================================================================================
                ' Create the DDL for indexes
                ' ====================================================================================

                If Me.IndexesCheckBox.Checked Then

                    Me.oleDBConn.Open()
                    Me.dtblIndexes = Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, Me.TablesList.Items.Item(CInt(vItemChecked)).ToString})
                    Me.oleDBConn.Close()

                    ' The primary key index is excluded because the key constraint supplies it.
                    ' Sorting by name, then ordinal, keeps each index's columns consecutive, and
                    ' the grouping loop below relies on that.
                    dvIndexes = New DataView(Me.dtblIndexes) With {.RowFilter = "PRIMARY_KEY = False", .Sort = "INDEX_NAME, ORDINAL_POSITION"}
                    Me.dtblIndexes = dvIndexes.ToTable

                    If Me.dtblIndexes.Rows.Count > 0 Then

                        Dim indexColumns As New System.Text.StringBuilder
                        Dim previousIndexName As String = String.Empty
                        Dim previousIndexUnique As Boolean = False

                        For Each indexRow As DataRow In Me.dtblIndexes.Rows

                            Dim indexName As String = indexRow("INDEX_NAME").ToString
                            ' In OLE DB, a COLLATION of 2 means descending. Any other value is
                            ' written as ASC.
                            Dim sortOrder As String = If(indexRow("COLLATION") = 2, "DESC", "ASC")

                            ' A statement is emitted when the index name changes, and the last
                            ' index is written after the loop. For example, rows IX_A/c1, IX_A/c2,
                            ' IX_B/c3 produce IX_A (c1 ASC, c2 ASC) and then IX_B (c3 ASC).
                            If indexName <> previousIndexName AndAlso indexColumns.Length > 0 Then
                                alteredFields.Length = 0
                                ' Index statements are only collected into indexFields here. They
                                ' run after all tables and foreign keys are done.
                                alteredFields.AppendFormat("CREATE {0} INDEX {1} ON [{2}] ({3});", New Object() {If(previousIndexUnique, "UNIQUE", String.Empty), AppHelpers.QuoteIdentifier(previousIndexName), strTable, indexColumns.ToString.TrimEnd(New Char() {","c, " "c})})
                                indexFields.AppendLine(alteredFields.ToString)
                                indexColumns.Length = 0
                            End If

                            indexColumns.AppendFormat("{0} {1}, ", AppHelpers.QuoteIdentifier(indexRow("COLUMN_NAME").ToString), sortOrder)
                            ' Every row of one index carries the same UNIQUE value, so the value
                            ' from the last row read is used when that index is flushed.
                            previousIndexUnique = CBool(indexRow("UNIQUE"))
                            previousIndexName = indexName

                        Next indexRow

                        If indexColumns.Length > 0 Then
                            alteredFields.Length = 0
                            ' The uniqueness of the last index is taken from the last row of the
                            ' sorted table.
                            alteredFields.AppendFormat("CREATE {0} INDEX {1} ON [{2}] ({3});", New Object() {If(CBool(Me.dtblIndexes.Rows(Me.dtblIndexes.Rows.Count - 1)("UNIQUE")), "UNIQUE", String.Empty), AppHelpers.QuoteIdentifier(previousIndexName), strTable, indexColumns.ToString.TrimEnd(New Char() {","c, " "c})})
                            indexFields.AppendLine(alteredFields.ToString)
                        End If

                    End If

                End If

            End If

        Next vItemChecked

        ' ====================================================================================
        ' Create the foreign keys
        ' ====================================================================================

        Me.oleDBConn.Open()
        ' Foreign keys are read for the whole database and sorted by FK_NAME, the same as when
        ' KeysList was filled. The checked indices of KeysList are used as row positions in this
        ' table, so both sorts must stay identical.
        Me.dtblForeignKeys = Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, New Object(0) {})
        Me.oleDBConn.Close()

        dvIndexes = New DataView(Me.dtblForeignKeys) With {.RowFilter = String.Empty, .Sort = "FK_NAME"}
        Me.dtblForeignKeys = dvIndexes.ToTable

        ' Foreign keys are added only after every selected table exists. They are not checked
        ' against which tables were selected. A key over several columns has one row (and one list
        ' entry) per column; it is created once, with all its columns in ORDINAL order.
        Dim createdKeys As New HashSet(Of String)
        For Each vItemChecked As Object In Me.KeysList.CheckedIndices

            Dim keyName As String = Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("FK_NAME").ToString
            Me.StatusLabel.Text = keyName
            Me.StatusLabel.Refresh()
            If Not createdKeys.Add(keyName) Then Continue For
            Dim keyRows As DataRow() = Me.dtblForeignKeys.Select("FK_NAME = '" & keyName.Replace("'", "''") & "'", "ORDINAL")

            alteredFields.Length = 0
            alteredFields.Append("ALTER TABLE " & AppHelpers.QuoteIdentifier(Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("FK_TABLE_NAME").ToString) &
                                 " ADD CONSTRAINT " & AppHelpers.QuoteIdentifier(Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("FK_NAME").ToString) &
                                 " FOREIGN KEY (" & String.Join(", ", keyRows.Select(Function(keyRow) AppHelpers.QuoteIdentifier(keyRow("FK_COLUMN_NAME").ToString))) &
                                 ") REFERENCES " & AppHelpers.QuoteIdentifier(Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("PK_TABLE_NAME").ToString) &
                                 " (" & String.Join(", ", keyRows.Select(Function(keyRow) AppHelpers.QuoteIdentifier(keyRow("PK_COLUMN_NAME").ToString))) &
                                 ") ON UPDATE " & Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("UPDATE_RULE").ToString &
                                 " ON DELETE " & Me.dtblForeignKeys.Rows(CInt(vItemChecked)).Item("DELETE_RULE").ToString)

            My.Forms.MainForm.ExecuteAndCount(alteredFields.ToString)

            If AppHelpers.BreakRequested Then
                AppHelpers.Connection.Close()
            End If

        Next vItemChecked

        ' Execute the collected index statements.
        Dim indexStatements() As String = indexFields.ToString.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

        For Each indexStatement As String In indexStatements
            If Not String.IsNullOrEmpty(indexStatement) Then
                My.Forms.MainForm.ExecuteAndCount(indexStatement)
            End If
            If AppHelpers.BreakRequested Then
                AppHelpers.Connection.Close()
            End If
        Next indexStatement

        Me.StatusLabel.Text = String.Empty
        ' The progress display is hidden and only the connection controls are enabled again.
        Call AppHelpers.SetVisible(False, New Control() {Me.StatusLabel, Me.ProgressBar})
        Call AppHelpers.SetEnabled(True, New Control() {Me.BrowseButton, Me.ConnectButton, Me.DatabasePathTextBox, Me.PasswordTextBox})
        Me.Cursor = Cursors.Default

        MessageBox.Show(AppHelpers.Resources.GetString("alleKonvertiert"), AppHelpers.Resources.GetString("alleKonvertiert"), MessageBoxButtons.OK)

        ' The main form refreshes so the new tables appear.
        My.Forms.MainForm.RebuildTree()

        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Gets and returns the DB type of a specific field on an Access object.
    ''' </summary>
    ''' <param name="intCode">The numeric code assigned to the DB type.</param>
    ''' <returns>The DB type of a specific field on an Access object.</returns>
    ''' <remarks></remarks>
    Private Function GetFieldType(ByVal intCode As Integer, ByVal columnMaximumLength As Integer, ByVal columnPrecision As Integer, ByVal columnScale As Integer) As String

        ' Get the SQL text required to create this field on the SQL CE DB.
        Dim columnDef As String

        ' This maps the schema DATA_TYPE code to full column text. Codes 2 and 3 with a maximum
        ' length of -2 give "int IDENTITY". Code 130 gives ntext for a length of 0 or less,
        ' otherwise nvarchar(n), for example 50 gives nvarchar(50). Code 131 with precision 18 and
        ' scale 2 gives numeric(18,2). Other codes give ntext only for a length of -1.
        Select Case intCode
            Case 2, 3
                ' Int16 (Short) and Int32 (Int).
                columnDef = If(columnMaximumLength = -2, "int IDENTITY", "int")
            Case 4
                columnDef = "real"
            Case 5
                columnDef = "float"
            Case 6
                columnDef = "money"
            Case 7
                columnDef = "datetime"
            Case 11
                columnDef = "bit"
            Case 17
                ' Byte.
                columnDef = "tinyint"
            Case 72
                columnDef = "uniqueidentifier"
            Case 128
                ' Bytes.
                columnDef = "image"
            Case 130
                ' String.
                columnDef = If(columnMaximumLength <= 0, "ntext", "nvarchar(" & CStr(columnMaximumLength) & ")")
            Case 131
                columnDef = "numeric(" & CStr(columnPrecision) & "," & CStr(columnScale) & ")"
            Case Else
                ' Use ntext if the maximum length is not defined.
                columnDef = If(columnMaximumLength = -1, "ntext", "nvarchar(" & CStr(columnMaximumLength) & ")")
        End Select

        Return columnDef

    End Function

    ''' <summary>
    ''' Returns a copy of the table sorted by the given column.
    ''' </summary>
    Public Function SortTable(ByVal table As DataTable, ByVal sortColumn As String) As DataTable

        ' This returns a new sorted table and leaves the input unchanged. The sort column must
        ' exist in the table.
        Return New DataView(table) With {.Sort = sortColumn}.ToTable

    End Function

    ''' <summary>
    ''' This overload returns bare type names without length or precision and only fills fieldTypes.
    ''' Here codes 11 and 17 both map to bit, whereas the four-argument version maps 17 to tinyint.
    ''' </summary>
    Private Function GetFieldType(ByVal intCode As Integer, ByVal columnMaximumLength As Integer) As String

        ' Get the SQL text required to create this field on the SQL CE DB.
        Dim columnDef As String

        Select Case intCode
            Case 2, 3
                ' Int16 (Short) and Int32 (Int).
                If columnMaximumLength = -2 Then
                    columnDef = "[int] IDENTITY(1, 1) NOT NULL"
                Else
                    columnDef = "int"
                End If
            Case 4
                columnDef = "real"
            Case 5
                columnDef = "float"
            Case 6
                columnDef = "money"
            Case 7
                columnDef = "datetime"
            Case 11, 17
                columnDef = "bit"
            Case 72
                columnDef = "uniqueidentifier"
            Case 128, 130
                If columnMaximumLength <= 0 Then
                    ' Use ntext if the maximum length is not defined.
                    columnDef = "ntext"
                Else
                    columnDef = "nvarchar"
                End If
            Case 131
                columnDef = "numeric"
            Case Else
                If columnMaximumLength = -1 Then
                    ' Use ntext if the maximum length is not defined.
                    columnDef = "ntext"
                Else
                    columnDef = "nvarchar"
                End If
        End Select


        Return columnDef

    End Function

    ''' <summary>
    ''' Opens the selected database and lists its tables and foreign keys.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ConnectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConnectButton.Click

        Call AppHelpers.SetEnabled(False, New Control() {Me.ConnectButton, Me.BrowseButton, Me.DatabasePathTextBox, Me.PasswordTextBox})

        Me.TablesList.Items.Clear()
        Me.KeysList.Items.Clear()

        Try
            ' Any earlier engine is closed first. A failure there is ignored so that reconnecting
            ' can go ahead.
            If Me.sdfDB IsNot Nothing Then
                CType(Me.sdfDB, IReportWriter).Close()
            End If
        Catch ex As Exception
        End Try

        Dim runtimeInstalled As Boolean
        Dim connectionString As String
        Dim dvSchema As DataView
        Dim installFolder As String
        Dim engineInstalled As Boolean

        Try
            Me.sdfDB = New IDbEngine

            If Me.PasswordTextBox.Text.Trim.Length > 0 Then
                ' A password that is only whitespace is treated as no password. A non-blank
                ' password is passed untrimmed as the Jet OLEDB:Database Password.
                connectionString = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Jet OLEDB:Database Password={1}", Me.DatabasePathTextBox.Text, Me.PasswordTextBox.Text)
            Else
                connectionString = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0}", Me.DatabasePathTextBox.Text)
            End If

            Me.oleDBConn = New OleDbConnection(connectionString)
            ' The COM engine and the OleDb connection open with the same string, and both must
            ' succeed before the lists are filled.
            CType(Me.sdfDB, IReportWriter).Open(connectionString, String.Empty, String.Empty, -1)
            Me.oleDBConn.Open()

            ' The "TABLE" restriction on TABLE_TYPE leaves out views and system tables.
            Me.dtblTables = Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

            For Each tableRow As DataRow In Me.dtblTables.Rows
                Me.TablesList.Items.Add(tableRow("TABLE_NAME").ToString)
            Next tableRow

            Me.oleDBCmd = New OleDbCommand With {.Connection = Me.oleDBConn, .CommandType = CommandType.Text}

            ' This filtered index list is not what the export uses, since the export rereads
            ' indexes for each table.
            Me.dtblIndexes = Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object(4) {})
            dvSchema = New DataView(Me.dtblIndexes) With {.RowFilter = "PRIMARY_KEY = False AND UNIQUE = False", .Sort = "INDEX_NAME"}
            Me.dtblIndexes = dvSchema.ToTable

            Me.dtblForeignKeys = Me.oleDBConn.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, New Object(0) {})
            ' Keep this sort identical to the one in the export, because KeysList indices are used
            ' there as row positions.
            dvSchema = New DataView(Me.dtblForeignKeys) With {.RowFilter = String.Empty, .Sort = "FK_NAME"}
            Me.dtblForeignKeys = dvSchema.ToTable

            For Each keyRow As DataRow In Me.dtblForeignKeys.Rows
                Me.KeysList.Items.Add(keyRow("FK_NAME").ToString)
            Next keyRow

            ' DBConverter is set only after a successful connection, and the export reads
            ' autoincrement flags through it.
            Me.DBConverter = New IReportWriter2 With {.Value = Me.sdfDB}

        Catch ex As Exception

            Call AppHelpers.SetEnabled(True, New Control() {Me.ConnectButton, Me.BrowseButton, Me.DatabasePathTextBox, Me.PasswordTextBox})

            ' The missing provider is detected by comparing the start of the message with a
            ' resource string, so the two texts must match.
            If ex.Message.StartsWith(AppHelpers.Resources.GetString("ProviderNotRegistered")) Then

                If MessageBox.Show(AppHelpers.Resources.GetString("InstallProviderQuestion"), AppHelpers.Resources.GetString("InstallProviderTitle"), MessageBoxButtons.YesNo) = DialogResult.Yes Then

                    installFolder = Path.GetDirectoryName(Application.ExecutablePath)
                    Dim runtimeInstaller As String = Path.Combine(installFolder, "RuntimeSetup.exe")
                    Dim engineInstaller As String = Path.Combine(installFolder, "EngineSetup.exe")

                    runtimeInstalled = False
                    Try
                        If Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server Compact Edition") IsNot Nothing Then
                            runtimeInstalled = True
                        End If
                    Catch exRegistry As Exception
                        runtimeInstalled = False
                    End Try

                    If Not runtimeInstalled Then

                        Try
                            With New Process
                                .StartInfo.UseShellExecute = True
                                .StartInfo.FileName = runtimeInstaller
                                .StartInfo.Arguments = "/quiet"
                                .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                .Start()
                            End With
                        Catch exSetup As Exception
                            Try
                                With New Process
                                    .StartInfo.UseShellExecute = True
                                    .StartInfo.FileName = AppHelpers.Resources.GetString("RuntimeDownloadUrl")
                                    .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    .Start()
                                End With
                            Catch exDownload As Exception
                                MessageBox.Show(AppHelpers.Resources.GetString("InstallFailed") & AppHelpers.Resources.GetString("RuntimeDownloadUrl"))
                            End Try
                        End Try

                        ' Wait until the runtime is installed or the screen is closed.
                        Do While Not runtimeInstalled AndAlso Me.DialogResult = DialogResult.None
                            If Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server Compact Edition") IsNot Nothing Then
                                runtimeInstalled = True
                            End If
                            Application.DoEvents()
                        Loop

                    End If

                    engineInstalled = False
                    Try
                        If Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Office\12.0\Access Connectivity Engine") IsNot Nothing Then
                            engineInstalled = True
                        End If
                    Catch exRegistry As Exception
                        engineInstalled = False
                    End Try

                    If Not engineInstalled Then
                        Try
                            With New Process
                                .StartInfo.UseShellExecute = True
                                .StartInfo.FileName = engineInstaller
                                .StartInfo.Arguments = "/quiet"
                                .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                .Start()
                            End With
                        Catch exSetup As Exception
                            MessageBox.Show(Path.Combine(installFolder, "EngineSetup.txt").ToString)
                            Try
                                With New Process
                                    .StartInfo.UseShellExecute = True
                                    .StartInfo.FileName = AppHelpers.Resources.GetString("EngineDownloadUrl")
                                    .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    .Start()
                                End With
                                ' After the download page opens, this returns early, which skips
                                ' the Close and the enabling of the export controls below.
                                Return
                            Catch exDownload As Exception
                                MessageBox.Show(AppHelpers.Resources.GetString("InstallFailed") & AppHelpers.Resources.GetString("EngineDownloadUrl"))
                            End Try
                        End Try
                    End If

                End If

            Else
                MessageBox.Show(ex.Message & Environment.NewLine & AppHelpers.Resources.GetString("CheckDatabaseFile"), String.Empty, MessageBoxButtons.OK)
            End If

            ' A failed connection leaves the export controls disabled.
            If Me.oleDBConn IsNot Nothing Then Me.oleDBConn.Close()
            Return

        End Try

        ' The schema is cached in the DataTables, so the connection is closed here. The export
        ' reopens it around each step. When the engine could not be created no connection was made.
        If Me.oleDBConn IsNot Nothing Then Me.oleDBConn.Close()

        Call AppHelpers.SetEnabled(True, New Control() {Me.ExportButton, Me.SelectAllTablesButton, Me.DeselectAllTablesButton, Me.DeselectAllKeysButton, Me.SelectAllKeysButton, Me.KeysList, Me.TablesList, Me.ColumnsCheckBox, Me.IndexesCheckBox, Me.TablesGroupBox, Me.ForeignKeysGroupBox})

    End Sub

    ''' <summary>
    ''' Checks all items in the left list box used for tables to convert.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectAllTablesButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllTablesButton.Click

        ' Check each item.
        For intIndex As Integer = 0 To Me.TablesList.Items.Count - 1
            Me.TablesList.SetItemCheckState(intIndex, CheckState.Checked)
        Next intIndex

    End Sub

    ''' <summary>
    ''' Checks all items in the right list box used for keys to convert.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectAllKeysButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllKeysButton.Click

        ' Check each item.
        For intIndex As Integer = 0 To Me.KeysList.Items.Count - 1
            Me.KeysList.SetItemCheckState(intIndex, CheckState.Checked)
        Next intIndex

    End Sub

    ''' <summary>
    ''' Unchecks all items in the left list box.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeselectAllTablesButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectAllTablesButton.Click

        ' Uncheck each item.
        For intIndex As Integer = 0 To Me.TablesList.Items.Count - 1
            Me.TablesList.SetItemCheckState(intIndex, CheckState.Unchecked)
        Next intIndex

    End Sub

    ''' <summary>
    ''' Unchecks all items in the right list box.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeselectAllKeysButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectAllKeysButton.Click

        ' Uncheck each item.
        For intIndex As Integer = 0 To Me.KeysList.Items.Count - 1
            Me.KeysList.SetItemCheckState(intIndex, CheckState.Unchecked)
        Next intIndex

    End Sub


    ''' <summary>
    ''' Connect is enabled only for paths longer than 5 characters. For example, "a.mdb" keeps it
    ''' disabled and "ab.mdb" enables it.
    ''' </summary>
    Private Sub DatabasePathTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DatabasePathTextBox.TextChanged

        ' Enable the Connect button anytime the user has a path in the text box.
        Me.ConnectButton.Enabled = Me.DatabasePathTextBox.Text.Length > 5


    End Sub

#End Region

    ''' <summary>
    ''' Adjusts the form width to display the whole value of the path text box.
    ''' </summary>
    ''' <remarks>This function corrects for the inadequate width of the Form needed to display the entire text in the text box.</remarks>
    Private Sub AdjustTextBoxWidth()

        ' The form only ever grows. For example, 400 px of text, a 300 px box and a 500 px form
        ' give 500 + 100 + 20 = 620.
        Dim sizeText As Size = TextRenderer.MeasureText(Me.DatabasePathTextBox.Text, Me.DatabasePathTextBox.Font)
        Dim extraPixels As Integer = 20
        Dim sizeCurrentWidth As Integer = Me.Width
        Dim sizeCurrentTextBoxWidth As Integer = Me.DatabasePathTextBox.Size.Width
        Dim sizeTargetFormWidth As Integer

        ' The form is left alone when the text plus 20 px fits in the box.
        If (sizeText.Width + extraPixels) <= sizeCurrentTextBoxWidth Then

        Else
            sizeTargetFormWidth = sizeCurrentWidth + (sizeText.Width - sizeCurrentTextBoxWidth) + extraPixels
            Me.Width = sizeTargetFormWidth
        End If

    End Sub

End Class
