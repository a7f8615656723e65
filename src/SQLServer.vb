Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.Sql
Imports System.Resources
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.Win32

Public Class SQLServer
    ''' <summary>
    ''' Loads the localized strings from the embedded resource base name "SDFviewer.strings.sv" in
    ''' the running assembly. They are used for status text, dialog titles and error captions, and
    ''' for the authentication label that decides whether connections use integrated security.
    ''' </summary>
    Private ResxStringsSQL As New ResourceManager("SDFviewer.strings.sv", System.Reflection.Assembly.GetExecutingAssembly)
    ''' <summary>
    ''' Mirrors ChkScript. When True, ButImport_Click appends every generated statement to a script
    ''' file instead of passing it to Running1.ExcNQ, and it skips the table-exists check.
    ''' </summary>
    Private Script As Boolean = False
    ''' <summary>
    ''' Holds script text between flushes. Each flush appends sb to the chosen file and then sets
    ''' Length to 0, so text is never written twice.
    ''' </summary>
    Private sb As StringBuilder = New StringBuilder

    ''' <summary>
    ''' InitializeComponent must run first because every handler below reads the designer controls.
    ''' </summary>
    Sub New()
        Me.InitializeComponent()
    End Sub
#Region "SQL references"
    ''' <summary>
    ''' Lists servers visible on the network as "Server\Instance", or as just "Server" for a default
    ''' instance. For example, ServerName "HOST" with InstanceName "SQLEXPRESS" gives
    ''' "HOST\SQLEXPRESS". If no rows come back, the array still has one element, and that element
    ''' is Nothing.
    ''' </summary>
    Public Shared Function GetActiveServers() As String()
        Dim Servers(0) As String
        Dim x As Integer = 0

        ' GetDataSources blocks until the network enumeration finishes, so nothing is added until
        ' the whole table has arrived.
        Dim dataSources As DataTable = SqlDataSourceEnumerator.Instance.GetDataSources()
        Dim dbRow As DataRow

        For Each dbRow In dataSources.Rows
            ' Lets the form repaint while the rows are copied.
            Application.DoEvents()
            ' An empty InstanceName marks a default instance, which is addressed by server name
            ' alone.
            If Not String.IsNullOrEmpty(dbRow("InstanceName").ToString()) Then
                ' Each row grows the array by one slot, keeping earlier entries, and x always
                ' points at the next free slot.
                ReDim Preserve Servers(x)
                Servers(x) = String.Format("{0}\{1}", _
                  dbRow("ServerName"), dbRow("InstanceName"))
                x += 1
            Else
                ReDim Preserve Servers(x)
                Servers(x) = dbRow("ServerName").ToString
                x += 1
            End If
        Next
        Return Servers
    End Function
    ''' <summary>
    ''' Only builds the connection; it never opens it. Callers own the returned SqlConnection and
    ''' must Open it and dispose of it, which every caller here does through a Using block. When
    ''' windowsAuthentication is True, IntegratedSecurity is set from it, and the user and password
    ''' are still copied into the builder.
    ''' </summary>
    Private Shared Function Connect(ByVal serverName As String, ByVal initialCatalog As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As SqlClient.SqlConnection
        Dim SqlCsb As New SqlClient.SqlConnectionStringBuilder

        SqlCsb.DataSource = serverName
        SqlCsb.InitialCatalog = initialCatalog
        SqlCsb.IntegratedSecurity = windowsAuthentication
        SqlCsb.UserID = userId
        SqlCsb.Password = password
        Return New SqlClient.SqlConnection(SqlCsb.ConnectionString)
    End Function
    ''' <summary>
    ''' Returns the database names on a server, or Nothing after showing a message box on any
    ''' failure. As a side effect it sets SqlVersion, which ButImport_Click later reads to choose
    ''' between catalog-view and system-table queries. For that reason a connect must succeed before
    ''' an import.
    ''' </summary>
    Public Shared Function GetDatabases(ByVal serverName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As String()
        Dim Databases(0) As String
        Dim x As Integer = 0

        Application.DoEvents()
        Try
            ' An empty catalog is passed because only server-level queries run on this connection.
            Using Connection As SqlClient.SqlConnection = Connect(serverName, String.Empty, userId, password, windowsAuthentication)
                Connection.Open()
                Dim command As SqlClient.SqlCommand = New SqlClient.SqlCommand
                command.CommandText = "select @@version"
                command.CommandType = CommandType.Text
                command.Connection = Connection
                SqlVersion = CStr(command.ExecuteScalar)
                ' Keeps the first three characters of @@version. Val then reads their leading
                ' number: "10." gives 10, so sys.databases is used, while "8.0" gives 8, so the
                ' older sysdatabases table is used.
                SqlVersion = Mid(SqlVersion, 1, 3)
                If Val(SqlVersion) > 8 Then
                    command.CommandText = "select name from sys.databases order by name"
                Else
                    command.CommandText = "select name from sysdatabases order by name"
                End If
                Dim reader As SqlClient.SqlDataReader = command.ExecuteReader()
                While reader.Read
                    ReDim Preserve Databases(x)
                    ' String.Format turns each name into text. If the query returns no rows, the
                    ' single initial slot stays Nothing, which ControlConnect filters out.
                    Databases(x) = String.Format("{0}", reader.Item(0))
                    x += 1
                End While
                Connection.Close()
            End Using
            Return Databases
        Catch ex As Exception
            ' A Shared function cannot reach the instance field ResxStringsSQL directly, so it
            ' goes through the default form instance, My.Forms.SQLServer.
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, My.Forms.SQLServer.ResxStringsSQL.GetString("Exception_Reject"))
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the tables of one database as "schema.table" strings, for example "dbo.Orders".
    ''' There is no Try block, so a failed Open or GetSchema propagates to the caller.
    ''' </summary>
    Public Shared Function GetTables(ByVal serverName As String, ByVal databaseName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As String()
        ' The four restriction slots of the Tables schema collection are catalog, owner, table
        ' name and table type. Nothing in a slot means no filter on that slot.
        Dim restrictions As String() = New String(3) {}
        restrictions(0) = databaseName
        restrictions(1) = Nothing
        restrictions(2) = Nothing
        restrictions(3) = "Table"

        Dim Tables(0) As String
        Dim x As Integer = 0

        'List of table
        Using Connection As SqlClient.SqlConnection = Connect(serverName, databaseName, userId, password, windowsAuthentication)
            Connection.Open()
            Dim Schema As DataTable = Connection.GetSchema(SqlClientMetaDataCollectionNames.Tables, restrictions)
            For Each Row As DataRow In Schema.Rows
                ' In the Tables collection, Row(1) is the schema and Row(2) is the table name.
                ' Names starting with "__" are left out of the list.
                If Not Row(2).ToString.StartsWith("__") Then
                    ReDim Preserve Tables(x)
                    Tables(x) = String.Format("{0}.{1}", Row(1), Row(2))
                    x += 1
                End If
            Next
        End Using
        Return Tables
    End Function
    ''' <summary>
    ''' Collects the index names from the IndexColumns schema, which has one row per indexed column.
    ''' Because of that, a two-column index yields its name twice, and DeleteDuplicates collapses
    ''' the repeats.
    ''' </summary>
    Public Shared Function GetIndexes(ByVal serverName As String, ByVal databaseName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As String()
        Using Connection As SqlClient.SqlConnection = Connect(serverName, databaseName, userId, password, windowsAuthentication)

            Dim Indexes(0) As String
            Dim x As Integer = 0
            Connection.Open()
            Dim Schema As DataTable = Connection.GetSchema(SqlClientMetaDataCollectionNames.IndexColumns)
            For Each Row As DataRow In Schema.Rows
                Dim IndexName As String = Row("index_name").ToString
                ' The slot at x is reserved before the filter test. A skipped row leaves it as
                ' Nothing for the next kept row to overwrite, so trailing skipped rows leave
                ' Nothing entries at the end.
                ReDim Preserve Indexes(x)
                ' Rows whose column_name is "_OID_", or whose collation value is 241, do not
                ' contribute a name.
                If Row("column_name").ToString <> "_OID_" AndAlso Row("collation") <> 241 Then
                    Indexes(x) = IndexName
                    x += 1
                End If
            Next
            'delete duplicates
            Dim AuxIndexes As String() = DeleteDuplicates(Indexes)
            Return AuxIndexes
        End Using
    End Function
    ''' <summary>
    ''' Collects one foreign_key_name per schema row and removes repeats through DeleteDuplicates.
    ''' With an empty schema, the single initial Nothing slot is what gets passed on.
    ''' </summary>
    Public Shared Function GetForeign(ByVal serverName As String, ByVal databaseName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As String()
        Using Connection As SqlClient.SqlConnection = Connect(serverName, databaseName, userId, password, windowsAuthentication)

            Dim AuxForeignkeys(0) As String
            Dim x As Integer = 0
            Connection.Open()
            Dim Schema As DataTable = Connection.GetSchema(SqlClientMetaDataCollectionNames.ForeignKeys)
            For Each row As DataRow In Schema.Rows
                Dim ForeignName As String = CStr(row("foreign_key_name"))
                ReDim Preserve AuxForeignkeys(x)
                AuxForeignkeys(x) = ForeignName
                x += 1
            Next
            'delete duplicates
            Dim Foreignkeys As String() = DeleteDuplicates(AuxForeignkeys)
            Return Foreignkeys
        End Using
    End Function
#End Region
    ''' <summary>
    ''' Reloads the three check lists each time a database is chosen, using a separate connection
    ''' for each list. The authentication flag is True only when the combo text equals the
    ''' "Authentication1" resource string.
    ''' </summary>
    Private Sub CBdatabases_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBdatabases.SelectedIndexChanged
        Dim Table As String
        Dim Index As String
        Dim FK As String

        CLtables.Items.Clear()
        Dim TablesSql As String() = GetTables(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = ResxStringsSQL.GetString("Authentication1"))

        ' The empty Catch stops filling silently. For example, a Nothing array or a Nothing entry
        ' would throw here, leaving the list with whatever was added before the failure.
        Try
            For Each Table In TablesSql
                CLtables.Items.Add(Table)
            Next
        Catch
        End Try

        CLindexes.Items.Clear()
        Dim IndexesSql As String() = GetIndexes(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = ResxStringsSQL.GetString("Authentication1"))
        Try
            For Each Index In IndexesSql
                CLindexes.Items.Add(Index)
            Next
        Catch
        End Try

        CLFkeys.Items.Clear()
        Dim ForeignKeysSql As String() = GetForeign(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = ResxStringsSQL.GetString("Authentication1"))
        Try
            For Each FK In ForeignKeysSql
                CLFkeys.Items.Add(FK)
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Clears the shared Running flag that ButImport_Click sets while an import is in progress.
    ''' </summary>
    Private Sub SQLServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Running = False
    End Sub
    ''' <summary>
    ''' Selects the first authentication choice and restores the server name that ControlConnect
    ''' last saved in settings, when one exists.
    ''' </summary>
    Private Sub SQLServer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        CBAuthentication.Text = CBAuthentication.Items(0).ToString
        Dim aux As String = My.Settings.SQLServer
        If aux <> String.Empty Then CBservers.Text = aux
    End Sub
    ''' <summary>
    ''' Checks every table. ButCtable, ButSindex, ButCindex, ButsFK and ButcFK do the same check or
    ''' clear for their own lists.
    ''' </summary>
    Private Sub ButStable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButStable.Click
        Dim x As Integer
        For x = 0 To CLtables.Items.Count - 1 Step 1
            CLtables.SetItemCheckState(x, CheckState.Checked)
        Next
    End Sub
    Private Sub ButCtable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCtable.Click
        Dim x As Integer
        For x = 0 To CLtables.Items.Count - 1 Step 1
            CLtables.SetItemCheckState(x, CheckState.Unchecked)
        Next
    End Sub
    Private Sub ButSindex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSindex.Click
        Dim x As Integer
        For x = 0 To CLindexes.Items.Count - 1 Step 1
            CLindexes.SetItemCheckState(x, CheckState.Checked)
        Next
    End Sub
    Private Sub ButCindex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCindex.Click
        Dim x As Integer
        For x = 0 To CLindexes.Items.Count - 1 Step 1
            CLindexes.SetItemCheckState(x, CheckState.Unchecked)
        Next
    End Sub
    ''' <summary>
    ''' Index 0 is treated as integrated authentication, which matches ControlConnect passing True
    ''' for index 0. The credentials are cleared and locked so that no stale user or password is
    ''' sent.
    ''' </summary>
    Private Sub CBAuthentication_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAuthentication.SelectedIndexChanged
        If CBAuthentication.SelectedIndex = 0 Then
            TxtUser.Text = String.Empty
            TxtPassword.Text = String.Empty
            TxtUser.Enabled = False
            TxtPassword.Enabled = False

        Else
            TxtUser.Enabled = True
            TxtPassword.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the text after a "=&gt;" marker. IndexOf is zero-based while Mid is one-based, so
    ''' for "A=&gt;B" IndexOf is 1, Mid starts at character 3, and the result is "&gt;B". With no
    ''' marker, IndexOf is -1, Mid starts at 1, and "dbo.Orders" comes back unchanged.
    ''' </summary>
    Private Function TakeOutDT(ByVal data As String) As String
        Dim aux As String = Mid(data, data.IndexOf("=>") + 2)
        Return aux
    End Function
    ''' <summary>
    ''' Copies the checked tables into the target through Running1.ExcNQ, or into a script file. It
    ''' creates each table, optionally inserts its rows, then emits default constraints, indexes and
    ''' foreign keys. The form closes when the work is done.
    ''' </summary>
    Private Sub ButImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButImport.Click
        Dim Columns() As String
        ' Both controls are disabled so that script mode cannot change, and a second import cannot
        ' start, mid-run. The cancel path below re-enables them.
        ChkScript.Enabled = False
        ButImport.Enabled = False

        ' BetweenTables is reset before any work. After each direct execution it is read again,
        ' and a True value ends the current loop early.
        BetweenTables = False
        Dim FnanswerSql As String = String.Empty
        If Script = True Then
            Try
                With SaveFD
                    .FileName = String.Empty
                    Dim AuxFilename As String = My.Settings.ScriptFilename
                    If AuxFilename = String.Empty Then
                        ' With no remembered path, the dialog starts from Script.sql in the user's
                        ' documents folder.
                        AuxFilename = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Script.sql"
                    End If
                    .InitialDirectory = AuxFilename
                    .Title = ResxStringsSQL.GetString("Sdfscript")
                    .Filter = "textos (*.txt)|*.sql"
                    .DefaultExt = "sql"
                    .AddExtension = True

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        FnanswerSql = .FileName
                        My.Settings.ScriptFilename = .FileName
                        ' Writing an empty string with append False creates or truncates the file,
                        ' so every later append starts from an empty script.
                        My.Computer.FileSystem.WriteAllText(FnanswerSql, String.Empty, False)
                        Me.Refresh()
                    Else
                        ChkScript.Enabled = True
                        ButImport.Enabled = True
                        Exit Sub
                    End If
                End With
            Catch ex As Exception
                ' After an error here, FnanswerSql keeps whatever value it had when the error
                ' occurred, and the import continues.
                MessageBox.Show(ex.Message)
            End Try
        End If

        'SQL Server
        Dim SQLTable As String
        Dim SQLNow As String
        Dim SqlReader As SqlClient.SqlDataReader
        Dim TableIndex As Integer
        Dim TotalBuilder As StringBuilder = New StringBuilder
        Dim SQLCommand As SqlCommand = New SqlCommand

        'string SQLText SERVER
        Dim SQLString As Type = GetType(String)
        Dim SQLGuid As Type = GetType(Guid)
        Dim SQLDateTime As Type = GetType(DateTime)
        Dim SQLBinary As Type = GetType(Byte())
        Dim SQLByte As Type = GetType(Byte)
        Dim SQLInt16 As Type = GetType(Short)
        Dim SQLInt32 As Type = GetType(Integer)
        Dim SQLInt64 As Type = GetType(Long)
        Dim SQLDouble As Type = GetType(Double)
        Dim SQLSingle As Type = GetType(Single)
        Dim SQLDecimal As Type = GetType(Decimal)
        Dim SQLBool As Type = GetType(Boolean)

        ' Marks the import as in progress until the end of this method, or until FormClosing
        ' clears the flag.
        Running = True

        ' One connection serves every query below. Open on an already open connection throws, so
        ' each Open must be paired with a Close before the next Open.
        Using ConnectionSqlServer As SqlClient.SqlConnection = Connect(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = ResxStringsSQL.GetString("Authentication1"))
            SQLCommand.CommandType = CommandType.Text
            SQLCommand.Connection = ConnectionSqlServer
            Dim YesNo1 As Integer
            Dim YesNo2 As Integer
            Dim AuxDefault As String

            ' Only checked tables are processed. YesNo1 and YesNo2 hold zero-based column
            ' positions to leave out of inserts, with -1 meaning none, so they are reset for every
            ' table.
            For Each TableIndex In CLtables.CheckedIndices
                YesNo1 = -1
                YesNo2 = -1
                AuxDefault = String.Empty
                ' Each reader row is used as a column description. Field 0 is emitted as the
                ' column name and field 1 is mapped to a target type name. Field 2 decides NULL or
                ' NOT NULL, field 3 gives DEFAULT text, field 4 selects the length form, and field
                ' 7 minus one is stored as a column position.
                SQLCommand.CommandText = "select * from " & TakeOutDT(CLtables.Items(TableIndex).ToString) & " LIMIT 1"
                Status.Text = ResxStringsSQL.GetString("Process1") & CLtables.Items(TableIndex).ToString
                Application.DoEvents()
                SQLTable = TakeOutDT(CLtables.Items(TableIndex).ToString)
                'Control if table exist
                If Not Script AndAlso Not TableClass Is Nothing Then
                    For j As Integer = 0 To TableClass.GetUpperBound(0) Step 1
                        If SQLTable = TableClass(j) Then
                            Dim Exist As New TableExists
                            Exist.TableName = SQLTable
                            Exist.ShowDialog()
                            Me.Refresh()
                            If RenameTable = "No" Then
                                SQLTable = InputBox(ResxStringsSQL.GetString("ChangeTableName"))
                            End If
                            If RenameTable = "Yes" Then
                                Me.Close()
                                Exit Sub
                            End If
                        End If
                    Next
                End If
                ' RenameTable is cleared at the end of every table, so one answer never carries
                ' over to the next table.
                If RenameTable <> "Ignore" Then

                    ' Each column appends "name type[(size)] NULL|NOT NULL[ DEFAULT value], ". The
                    ' trailing ", " of the last column is removed after the reader ends.
                    TotalBuilder.Append("CREATE TABLE " & SQLTable & " (")
                    ConnectionSqlServer.Open()

                    SqlReader = SQLCommand.ExecuteReader()

                    While SqlReader.Read
                        SQLNow = CStr(SqlReader(1))
                        ' The position of a RECID or TABLEID column is stored in YesNo2, so the
                        ' insert statements leave that column out.
                        If SQLNow = "RECID" OrElse SQLNow = "TABLEID" Then
                            YesNo2 = CInt(SqlReader(7) - 1)
                        End If

                        ' NTEXT is rewritten first. The NVARCHAR(MAX) branches below then append
                        ' fields 5 and 6 in parentheses.
                        If SQLNow = "NTEXT" Then
                            SQLNow = "NVARCHAR(MAX)"
                        End If

                        ' Field 4 picks the branch: a positive value goes to the sized or integer
                        ' forms, -1 goes to the fixed INT or BIGINT forms, and DBNull, 0 or other
                        ' values go to the renaming branch.
                        If Not IsDBNull(SqlReader(4)) AndAlso SqlReader(4) > 0 Then
                            Select Case SQLNow
                                ' Integer types get no size. INTEGER is widened to BIGINT. A
                                ' column "Qty" of INT with field 2 not "System.Boolean" and field
                                ' 3 DBNull gives "Qty INT NULL, ".
                                Case "BIGINT", "INT", "INTEGER"
                                    If SQLNow = "INTEGER" Then
                                        SQLNow = "BIGINT"
                                    End If
                                    TotalBuilder.AppendFormat("{0} {1}{2}{3}, ", SqlReader(0), SQLNow, If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)))
                                Case Else
                                    If SQLNow = "VARBINARY" Then SQLNow = "IMAGE"
                                    If SQLNow = "TIME" Then SQLNow = "DATETIME"
                                    If SQLNow = "DATE" Then SQLNow = "DATETIME"
                                    If SQLNow = "NVARCHAR(MAX)" Then
                                        TotalBuilder.AppendFormat("{0} {1}({4},{5}){2}{3}, ", SqlReader(0), SQLNow, If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)), SqlReader(5), SqlReader(6))
                                    Else
                                        ' Other sized types carry field 4 as the length, so
                                        ' "Name", NVARCHAR and 50 give "Name NVARCHAR(50) NULL, ".
                                        TotalBuilder.AppendFormat("{0} {1}({2}){3}{4}, ", SqlReader(0), SQLNow, SqlReader(4), If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)))
                                    End If
                            End Select
                        ElseIf Not IsDBNull(SqlReader(4)) AndAlso SqlReader(4) = -1 Then
                            ' RECVERSION becomes INT and every other -1-length column becomes
                            ' BIGINT. Both are emitted without a size.
                            If SQLNow = "RECVERSION" Then
                                TotalBuilder.AppendFormat("{0} {1}{2}{3}, ", SqlReader(0), "INT", If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)))
                            Else
                                TotalBuilder.AppendFormat("{0} {1}{2}{3}, ", SqlReader(0), "BIGINT", If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)))
                            End If
                        Else

                            ' Renames source type names to target names before formatting. BOOL
                            ' and SMALLDATETIME both become BIGINT.
                            If SQLNow = "VARBINARY" Then SQLNow = "IMAGE"
                            If SQLNow = "TIME" Then SQLNow = "DATETIME"
                            If SQLNow = "INTEGER" Then SQLNow = "BIGINT"
                            If SQLNow = "GUID" Then SQLNow = "UNIQUEIDENTIFIER"
                            If SQLNow = "BOOL" Then SQLNow = "BIGINT"
                            If SQLNow = "TIMESTAMP" OrElse SQLNow = "SDF_EXTERNAL_VARBINARY" Then SQLNow = "TIMESTAMP"
                            If SQLNow = "CURRENCY" Then SQLNow = "MONEY"
                            If SQLNow = "SMALLDATETIME" Then SQLNow = "BIGINT"

                            If SQLNow = "NVARCHAR(MAX)" Then
                                TotalBuilder.AppendFormat("{0} {1}({4},{5}){2}{3}, ", SqlReader(0), SQLNow, If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)), SqlReader(5), SqlReader(6))
                            ElseIf SqlReader(8) = 1 Then
                                If SQLNow = "AUTONUMBER" OrElse SQLNow = "NVARCHAR" Then SQLNow = "BIGINT"
                                TotalBuilder.AppendFormat("{0} {1}({4},{5}){2}{3}, ", SqlReader(0), SQLNow, If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)), If(IsDBNull(SqlReader(9)), 1, SqlReader(9)), If(IsDBNull(SqlReader(10)), 1, SqlReader(10)))
                                YesNo1 = CInt(SqlReader(7) - 1)
                                AuxDefault = CStr(SqlReader(0))
                            Else
                                TotalBuilder.AppendFormat("{0} {1}{2}{3}, ", SqlReader(0), SQLNow, If(SqlReader(2) = "System.Boolean", " NOT NULL", " NULL"), If(IsDBNull(SqlReader(3)), String.Empty, " DEFAULT " & SqlReader(3)))
                            End If
                        End If
                    End While
                    ConnectionSqlServer.Close()

                    ' Drops the last ", " and closes the column list. For example, "CREATE TABLE T
                    ' (A INT NULL, " becomes "CREATE TABLE T (A INT NULL)" followed by a newline.
                    TotalBuilder.Remove(TotalBuilder.Length - 2, 2)
                    TotalBuilder.AppendFormat("){0}", Environment.NewLine)
                    'First create the table, then the columns and from those columns, we will apply 
                    'the required constraints (NOT NULL, DEFAULT, etc...)
                    If RenameTable = String.Empty OrElse RenameTable = "No" Then
                        If Script Then
                            sb.Append(TotalBuilder.ToString)
                            sb.Append(Environment.NewLine)
                        Else
                            ' When BetweenTables becomes True after the CREATE, the loop over
                            ' tables ends and the later steps run with the tables done so far.
                            Running1.ExcNQ(TotalBuilder.ToString)
                            If BetweenTables Then
                                Exit For
                            End If
                        End If
                        TotalBuilder.Length = 0
                    End If

                    ' Flushes the CREATE text now, so the file already holds the table when the
                    ' inserts start appending.
                    If Script Then
                        My.Computer.FileSystem.WriteAllText(FnanswerSql, sb.ToString, True)
                        sb.Length = 0
                    End If

                    'insert the values of the table
                    If CBdata.Checked Then
                        Dim AuxInsert As String = "INSERT INTO " & SQLTable & " ("
                        Dim NumCols As Integer = 0
                        Dim ColumnNames() As String
                        Dim NumRows As Integer
                        Dim AuxBuilder As StringBuilder
                        SQLCommand.CommandText = "SELECT * FROM " & TakeOutDT(CLtables.Items(TableIndex).ToString) & "'  order by index_name"
                        ConnectionSqlServer.Open()
                        SqlReader = SQLCommand.ExecuteReader()
                        While SqlReader.Read
                            ReDim ColumnNames(NumCols)
                            ColumnNames(NumCols) = CStr(SqlReader(1))
                            If NumCols <> YesNo2 AndAlso NumCols <> YesNo1 Then
                                AuxInsert &= "" & SqlReader(0) & ", "
                            End If
                            NumCols += 1
                        End While
                        ConnectionSqlServer.Close()
                        ' Cuts the final ", " and opens the value list. For example, "INSERT INTO
                        ' T (A, B, " becomes "INSERT INTO T (A, B) VALUES (".
                        AuxInsert = Mid(AuxInsert, 1, Len(AuxInsert) - 2) & ") VALUES ("
                        ' The row count sizes the progress bar, which is advanced once per copied
                        ' row.
                        SQLCommand.CommandText = "SELECT COUNT(*) FROM " & QuoteName(CLtables.Items(TableIndex).ToString)
                        ConnectionSqlServer.Open()
                        TSProgress.Value = 0
                        TSProgress.Maximum = CInt(SQLCommand.ExecuteScalar())
                        TSProgress.Visible = True
                        SQLCommand.CommandText = "SELECT * FROM " & QuoteName(CLtables.Items(TableIndex).ToString)
                        SqlReader = SQLCommand.ExecuteReader()
                        NumRows = 0
                        AuxBuilder = New StringBuilder
                        ' Each row becomes one INSERT. Every kept column value goes through
                        ' ParserSql followed by ",", and the last comma is then replaced by ")".
                        ' Columns keeps every statement built for the table.
                        While SqlReader.Read
                            ReDim Preserve Columns(NumRows)
                            Columns(NumRows) = AuxInsert
                            For j As Integer = 0 To NumCols - 1
                                If j <> YesNo2 AndAlso j <> YesNo1 Then
                                    Columns(NumRows) += ParserSql(SqlReader(j)) & ","
                                End If
                            Next
                            Columns(NumRows) = Mid(Columns(NumRows), 1, Len(Columns(NumRows)) - 1) + ")"
                            ' In script mode only, the text is rewritten in a fixed order: "\\"
                            ' becomes "\", then "''" becomes "'", then "--''" is checked. Direct
                            ' execution sends the ParserSql output unchanged.
                            If Script Then
                                If Columns(NumRows).Contains("\\") Then
                                    Columns(NumRows) = Columns(NumRows).Replace("\\", "\")
                                End If
                                If Columns(NumRows).Contains("''") Then
                                    Columns(NumRows) = Columns(NumRows).Replace("''", "'")
                                End If
                                If Columns(NumRows).Contains("--''") Then
                                    Columns(NumRows) = Columns(NumRows).Replace("--''", "--""")
                                End If

                                ' When an identity-style column was found, a SET IDENTITY_INSERT
                                ' line carrying AuxDefault and that row's identity value comes
                                ' before each insert.
                                If YesNo1 > -1 Then
                                    sb.Append("SET IDENTITY_INSERT " & SQLTable & " ON" & "" & AuxDefault & ")" & SqlReader(YesNo1) & ")" & Environment.NewLine)
                                    sb.Append(Environment.NewLine)
                                End If
                                sb.Append(Columns(NumRows))
                                sb.Append(Environment.NewLine)
                            Else
                                If YesNo1 > -1 Then
                                    Running1.ExcNQ("SET IDENTITY_INSERT " & SQLTable & " ON" & "" & AuxDefault & ")" & SqlReader(YesNo1) & ")" & Environment.NewLine)
                                End If
                                Running1.ExcNQ(Columns(NumRows))
                                ' This Exit For leaves the loop over tables, not the row loop,
                                ' because the column For has already finished. The connection is
                                ' closed first so that later Opens succeed.
                                If BetweenTables Then
                                    ConnectionSqlServer.Close()
                                    Exit For
                                End If
                            End If
                            NumRows += 1
                            TSProgress.Value = NumRows
                            ' Flushing after every row keeps sb limited to a single row's text.
                            If Script Then
                                My.Computer.FileSystem.WriteAllText(FnanswerSql, sb.ToString, True)
                                sb.Length = 0
                            End If
                            StatusStrip1.Refresh()
                        End While
                        ConnectionSqlServer.Close()
                    End If
                End If
                RenameTable = String.Empty
                If Script Then
                    My.Computer.FileSystem.WriteAllText(FnanswerSql, sb.ToString, True)
                    sb.Length = 0
                End If
            Next
            TSProgress.Visible = False

            ' SqlVersion comes from the last GetDatabases call. Above 8, the catalog-view query
            ' for defaults is used; otherwise the older system-table query is used.
            If CDbl(SqlVersion) > 8 Then
                SQLCommand.CommandText = "SELECT t.name as 'table', c.name as 'column', ty.name + '' +  CONVERT (VARCHAR(10), c.scale) + '' + CONVERT(VARCHAR(10),c.precision)  as type,  dc.name as defname, dc.definition as defvalue  from sys.tables t  left outer join sys.columns c on c.object_id = t.object_id left outer join sys.types ty on ty.system_type_id = c.user_type_id left outer join sys.default_constraints dc on dc.parent_column_id = c.column_id and dc.parent_object_id = t.object_id  where dc.parent_object_id = t.object_id  AND c.is_identity <> 1 and dc.definition <> ''  order by t.name, c.name"
            Else
                SQLCommand.CommandText = "select o.name as 'table', c.name as 'column', t.name + '' +  CONVERT (VARCHAR, c.scale) + '' +  CONVERT (VARCHAR, c.prec)  as type, d.name as defname , m.text as defvalue  from sysobjects o  left outer join syscolumns c on c.id = o.id left outer join systypes t on t.xtype = c.xtype left outer join sysobjects d on d.parent_obj = o.id  and d.name like N'%DF__%' left outer join syscomments m on m.id = d.id where d.parent_obj = o.id and c.isidentity <> 1 AND m.text <> N'' order by o.name, c.name"
            End If

            ConnectionSqlServer.Open()
            SqlReader = SQLCommand.ExecuteReader()
            Dim TableDF As String
            Dim ColumnDF As String
            Dim ConstraintType As String
            Dim ConstraintName As String
            Dim ConstraintText As String
            Dim ConstraintValue As String

            ' For each default row, every checked foreign-key item whose text equals the table
            ' name emits three ALTER TABLE statements: a plain constraint, then one with NULL or
            ' NOT NULL, then one with DEFAULT and the value.
            While SqlReader.Read
                TableDF = CStr(SqlReader(0))
                ColumnDF = CStr(SqlReader(1))
                ConstraintType = CStr(SqlReader(2))
                ConstraintName = CStr(SqlReader(3))
                ConstraintText = CStr(SqlReader(4))
                ConstraintValue = CStr(SqlReader(5) & String.Empty)

                For Each ForeignKeyIndex As Object In CLFkeys.CheckedIndices
                    If TableDF = CLFkeys.Items(CInt(ForeignKeyIndex)).ToString Then
                        Dim DFConstraintSql As String = "ALTER TABLE " & QuoteName(ColumnDF) & " ADD CONSTRAINT " & QuoteName(ConstraintType) & ";"

                        If Script Then
                            sb.Append(DFConstraintSql)
                            sb.Append(Environment.NewLine)
                        Else
                            Running1.ExcNQ(DFConstraintSql)
                            If BetweenTables Then
                                ' These Exit For statements leave only the loop over checked
                                ' items. The reader loop then moves on to the next default row.
                                Exit For
                            End If
                        End If
                        ' Field 2 equal to "System.Boolean" maps to " NOT NULL"; any other value
                        ' maps to " NULL".
                        If ConstraintText = "System.Boolean" Then
                            ConstraintText = " NOT NULL"
                        Else
                            ConstraintText = " NULL"
                        End If
                        DFConstraintSql = "ALTER TABLE " & QuoteName(ColumnDF) & " ADD CONSTRAINT " & QuoteName(ConstraintType) & " " & ConstraintText & ";"

                        If Script Then
                            sb.Append(DFConstraintSql)
                            sb.Append(Environment.NewLine)
                        Else
                            Running1.ExcNQ(DFConstraintSql)
                            If BetweenTables Then
                                Exit For
                            End If
                        End If
                        DFConstraintSql = "ALTER TABLE " & QuoteName(ColumnDF) & " ADD CONSTRAINT " & QuoteName(ConstraintType) & " DEFAULT (" & ConstraintValue & ");"

                        If Script Then
                            sb.Append(DFConstraintSql)
                            sb.Append(Environment.NewLine)
                        Else
                            Running1.ExcNQ(DFConstraintSql)
                            If BetweenTables Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            End While
            ConnectionSqlServer.Close()

            'Add Indexes
            For TableIndex = 0 To CLtables.Items.Count - 1 Step 1
                SQLCommand.CommandText = "select table_name, index_name, column_name from information_schema.index_columns where index_name = @IndexName  order by index_name"
                SQLCommand.Parameters.Clear()
                SQLCommand.Parameters.AddWithValue("@IndexName", CLtables.Items(TableIndex).ToString)
                ConnectionSqlServer.Open()

                SqlReader = SQLCommand.ExecuteReader()
                Dim TableName As String
                Dim IndexName As String
                Dim ColumnName As String

                While SqlReader.Read
                    TableName = CStr(SqlReader(0))
                    IndexName = CStr(SqlReader(1))
                    ColumnName = CStr(SqlReader(2))

                    ' For each checked index item whose text equals the row's table_name, a
                    ' statement is built from the index name. A name containing "_PK_" produces a
                    ' PRIMARY KEY constraint, one containing "_AS_" produces CREATE INDEX, and any
                    ' other produces CREATE UNIQUE INDEX.
                    For Each IndexColumn As Object In CLindexes.CheckedIndices
                        If TableName = CLindexes.Items(CInt(IndexColumn)).ToString Then
                            If InStr(IndexName, "_PK_") <> 0 Then
                                Dim UpdateIndex As String = "ALTER TABLE " & QuoteName(TakeOutDT(CLtables.Items(TableIndex).ToString)) & " ADD CONSTRAINT " & TableName & " PRIMARY KEY (" & ColumnName & ")"
                                If Script Then
                                    sb.Append(UpdateIndex)
                                    sb.Append(Environment.NewLine)
                                Else
                                    Running1.ExcNQ(UpdateIndex)
                                    If BetweenTables Then
                                        ' Exit While ends only this table's reader. The outer For
                                        ' continues with the next table, and the Close that
                                        ' follows on the already closed connection has no further
                                        ' effect.
                                        SqlReader.Close()
                                        ConnectionSqlServer.Close()
                                        Exit While
                                    End If
                                End If
                            Else
                                ' "_CI_" is removed from the column name before it is placed in
                                ' the index column list.
                                ColumnName = ColumnName.Replace("_CI_", "")
                                Dim AuxIndex As String
                                If InStr(IndexName, "_AS_") <> 0 Then
                                    AuxIndex = "CREATE INDEX "
                                Else
                                    AuxIndex = "CREATE UNIQUE INDEX "
                                End If
                                AuxIndex = AuxIndex & "[" & TableName & "] ON " & QuoteName(TakeOutDT(CLtables.Items(TableIndex).ToString)) & " (" & ColumnName & ")"
                                If Script Then
                                    sb.Append(AuxIndex)
                                    sb.Append(Environment.NewLine)
                                Else
                                    Running1.ExcNQ(AuxIndex)
                                    If BetweenTables Then
                                        SqlReader.Close()
                                        ConnectionSqlServer.Close()
                                        Exit While
                                    End If
                                End If
                            End If
                        End If
                    Next
                End While
                ConnectionSqlServer.Close()
            Next
            ' Clears @IndexName so the foreign-key query runs with no parameters.
            SQLCommand.Parameters.Clear()

            If Val(SqlVersion) > 8 Then
                SQLCommand.CommandText = "select fk.name as 'name', tp.name as 'parent', tr.name as 'refer', tr.object_id, cpr.name as prcolumn, cre.name as rfcolumn, fk.delete_referential_action_desc, fc.parent_object_id, fc.parent_column_id, fc.referenced_object_id, fc.referenced_column_id from sys.tables tp, sys.tables tr, sys.foreign_keys fk, sys.foreign_key_columns fc, sys.columns cpr, sys.columns cre  where fk.parent_object_id = tp.object_id  and fk.referenced_object_id = tr.object_id and fc.constraint_object_id = fk.object_id and cpr.object_id = fc.parent_object_id and cpr.column_id = fc.parent_column_id and cre.object_id = fc.referenced_object_id and cre.column_id = fc.referenced_column_id and fc.parent_object_id = tp.object_id and fc.referenced_object_id = tr.object_id order by Name"
            Else
                SQLCommand.CommandText = "select fk.name as 'name', tp.name as 'parent', tr.name as 'refer', tr.id, cpr.name as prcolumn, cre.name as rfcolumn, fk.deltrig from sysobjects tp, sysobjects tr, sysconstraints cpr, sysconstraints cre, sysforeignkeys fk  where fk.fkey = cpr.colid  and fk.rkey = cre.colid and fk.fkeyid = cpr.id and fk.rkeyid = cre.id  and fk.fkeyid = tp.id and fk.rkeyid = tr.id order by Name"
            End If
            ' The empty Catch ignores a failed Open, including the case where the connection is
            ' still open. ExecuteReader then runs on whatever state the connection is in.
            Try
                ConnectionSqlServer.Open()
            Catch ex As Exception
            End Try
            Dim InsertStr As String = String.Empty
            Dim InsertStr1 As String = String.Empty
            SqlReader = SQLCommand.ExecuteReader()
            While SqlReader.Read
                Dim FKName As String = CStr(SqlReader(0))
                Me.Status.Text = ResxStringsSQL.GetString("Process1") & FKName
                Me.StatusStrip1.Refresh()
                Dim FKTableName As String = CStr(SqlReader(1))
                Dim FKReferenceName As String = CStr(SqlReader(2))
                Dim FKReferenceTable As String = CStr(SqlReader(3))
                Dim TablePfield As String = CStr(SqlReader(4))
                Dim UpdateAction As String = CStr(SqlReader(5))
                Dim DeleteAction As String = CStr(SqlReader(6))
                Dim ColumnsNumber As Integer = CInt(SqlReader(7))

                ' Underscores become spaces, so a value such as "NO_ACTION" reads "NO ACTION" in
                ' the ON DELETE and ON UPDATE clauses.
                UpdateAction = UpdateAction.Replace("_"c, " "c)
                DeleteAction = DeleteAction.Replace("_"c, " "c)

                For Each ForeignKeyColumn As Object In CLFkeys.CheckedIndices
                    If FKName = CLFkeys.Items(CInt(ForeignKeyColumn)).ToString Then
                        ' Multi-column keys are gathered across rows. Each row with a count above
                        ' 1 prepends ", " & QuoteName(column) to InsertStr and InsertStr1. The
                        ' next row with a count of 1 or less places both accumulators after its
                        ' own columns, then clears them. So X on a count-2 row followed by Y gives
                        ' FOREIGN KEY (QuoteName(Y), QuoteName(X)).
                        If ColumnsNumber > 1 Then
                            InsertStr = ", " & QuoteName(FKReferenceName) & InsertStr
                            InsertStr1 = ", " & QuoteName(TablePfield) & InsertStr1
                        Else
                            Dim UpdateFk As String = "ALTER TABLE " & QuoteName(FKTableName) & " ADD CONSTRAINT " & QuoteName(FKName) & " FOREIGN KEY (" & QuoteName(FKReferenceName) & InsertStr & ") REFERENCES " & QuoteName(FKReferenceTable) & " (" & QuoteName(TablePfield) & InsertStr1 & ") ON DELETE " & DeleteAction & " ON UPDATE " & UpdateAction & ";"

                            If Script Then
                                sb.Append(UpdateFk)
                                sb.Append(Environment.NewLine)
                            Else
                                Running1.ExcNQ(UpdateFk)
                                If BetweenTables Then
                                    Exit For
                                End If
                            End If
                            InsertStr = String.Empty
                            InsertStr1 = String.Empty
                        End If
                    End If
                Next
            End While

            ' Final flush for the constraint, index and foreign-key statements still held in sb.
            If Script Then
                My.Computer.FileSystem.WriteAllText(FnanswerSql, sb.ToString, True)
                sb.Length = 0
            End If
            Try
                AuxObject.DoEvents()
            Catch
            End Try
            ConnectionSqlServer.Close()
        End Using
        ' The form closes at the end of every run that reaches this point. Running is cleared
        ' after the close request.
        Me.Close()
        Running = False
        ChkScript.Enabled = True
    End Sub
    ''' <summary>
    ''' Fills the server list from two sources: locally installed instances listed in the registry,
    ''' then SMO network enumeration. Any exception, including a missing registry key, ends both
    ''' steps silently, leaving whatever servers were already added.
    ''' </summary>
    Private Sub ButFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFind.Click
        ButFind.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Status.Text = ResxStringsSQL.GetString("Process3")
        CBservers.Items.Clear()
        CBservers.Text = String.Empty
        Application.DoEvents()
        Try
            Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Microsoft SQL Server")
            Dim instalaciones() As String = CType(rk.GetValue("InstalledInstances"), String())

            If instalaciones IsNot Nothing AndAlso instalaciones.Length > 0 Then
                For Each Instancia As String In instalaciones
                    Dim Nombre As String = String.Empty
                    ' This instance name is listed as the bare machine name. Every other instance
                    ' is listed as "MACHINE\Instance".
                    If Instancia = "MSSMLBIZ" Then
                        AddServer(System.Environment.MachineName)
                    Else
                        AddServer(System.Environment.MachineName & "\" & Instancia)
                    End If
                Next
            End If
            ' The first entry is preselected as soon as the local instances are in, before the
            ' slower network enumeration starts.
            If CBservers.Items.Count > 0 Then CBservers.Text = CBservers.Items(0).ToString
            Application.DoEvents()
            Dim Servers As SqlServerInstance() = EnumerateServers()
            For j As Integer = 0 To Servers.Length - 1
                AddServer(Servers(j).FullName)
            Next
            If CBservers.Items.Count > 0 Then CBservers.Text = CBservers.Items(0).ToString
        Catch
        End Try
        Me.Cursor = Cursors.Default
        Status.Text = String.Empty
        ButFind.Enabled = True
    End Sub
    ''' <summary>
    ''' Compares trimmed text exactly, so "PC\SQL " and "PC\SQL" count as the same server, while
    ''' "pc\sql" is added as a separate entry.
    ''' </summary>
    Private Sub AddServer(ByVal NewServer As String)
        ' Only add the server if it's not already in the list.
        Dim AlreadyExists As Boolean = False
        For i = 0 To CBservers.Items.Count - 1 Step 1
            If CBservers.Items(i).ToString.Trim = NewServer.Trim Then
                AlreadyExists = True
                Exit For
            End If
        Next i
        If Not AlreadyExists Then CBservers.Items.Add(NewServer)
    End Sub
    Private Sub ButcFK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButcFK.Click
        Dim x As Integer
        For x = 0 To CLFkeys.Items.Count - 1
            CLFkeys.SetItemCheckState(x, CheckState.Unchecked)
        Next
    End Sub
    Private Sub ButsFK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButsFK.Click
        Dim x As Integer
        For x = 0 To CLFkeys.Items.Count - 1
            CLFkeys.SetItemCheckState(x, CheckState.Checked)
        Next
    End Sub
    ''' <summary>
    ''' The button stays disabled for the whole connect, so a click processed during DoEvents cannot
    ''' start a second one.
    ''' </summary>
    Private Sub ButConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButConnect.Click
        ButConnect.Enabled = False
        Status.Text = ResxStringsSQL.GetString("Process2")
        Me.Cursor = Cursors.WaitCursor
        ControlConnect()

        Status.Text = String.Empty
        Me.Cursor = Cursors.Default
        ButConnect.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears the database and object lists, saves the server name before trying it, and fills the
    ''' database combo. GetDatabases handles its own errors and returns Nothing. This Catch covers
    ''' other failures and also forgets the saved server.
    ''' </summary>
    Private Sub ControlConnect()
        Try
            CBdatabases.Items.Clear()
            CBdatabases.Text = String.Empty
            CLtables.Items.Clear()
            CLindexes.Items.Clear()
            CLFkeys.Items.Clear()
            My.Settings.SQLServer = CBservers.Text
            My.Settings.Save()

            Dim Databases As String()
            ' Index 0 means integrated security, so empty credentials are passed along with True.
            If CBAuthentication.SelectedIndex = 0 Then
                Databases = GetDatabases(CBservers.Text, String.Empty, String.Empty, True)
            Else
                Databases = GetDatabases(CBservers.Text, TxtUser.Text, TxtPassword.Text, False)
            End If

            'llenar datos de la conexion a sqlserver
            If Databases IsNot Nothing Then
                For Each DataBase As String In Databases
                    ' Skips the Nothing slots that GetDatabases leaves when it finds no names.
                    If DataBase <> Nothing Then
                        CBdatabases.Items.Add(DataBase)
                    End If
                Next
                If CBdatabases.Items.Count > 0 Then
                    ' Setting Text to an item's text selects that item, which raises
                    ' CBdatabases_SelectedIndexChanged and loads the first database's tables,
                    ' indexes and keys.
                    CBdatabases.Text = CBdatabases.Items(0).ToString
                End If
            End If
            'llenar fin

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, ResxStringsSQL.GetString("Exception_Reject"))
            My.Settings.SQLServer = String.Empty
            My.Settings.Save()
        End Try
    End Sub

    ''' <summary>
    ''' An empty computer name makes the overload below enumerate every visible server.
    ''' </summary>
    Public Shared Function EnumerateServers() As SqlServerInstance()
        Return EnumerateServers(String.Empty)
    End Function
    ''' <summary>
    ''' Converts SMO's server DataTable into SqlServerInstance objects, one per row and in the same
    ''' order. The array is sized Count - 1, so an empty table yields a zero-length array. The
    ''' IsClustered and IsLocal fields are parsed from their text as "True" or "False".
    ''' </summary>
    Public Shared Function EnumerateServers(ByVal computerName As String) As SqlServerInstance()
        Dim servers As DataTable = Nothing
        If computerName.Length = 0 Then
            servers = SmoApplication.EnumAvailableSqlServers()
        Else
            servers = SmoApplication.EnumAvailableSqlServers(computerName)
        End If
        Dim output(servers.Rows.Count - 1) As SqlServerInstance
        For i As Integer = 0 To servers.Rows.Count - 1
            Dim dataRow As DataRow = servers.Rows(i)
            Dim server As String = dataRow("Server").ToString()
            Dim name As String = dataRow("Name").ToString()
            Dim instance As String = dataRow("Instance").ToString()
            Dim isClustered As Boolean = CType(dataRow("IsClustered").ToString(), Boolean)
            Dim isLocal As Boolean = CType(dataRow("IsLocal").ToString(), Boolean)

            Dim ssi As New SqlServerInstance(server, name, instance, isClustered, isLocal)
            output(i) = ssi
        Next
        Return output
    End Function
    ''' <summary>
    ''' Keeps Script in step with the check box that ButImport_Click reads.
    ''' </summary>
    Private Sub ChkScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkScript.CheckedChanged
        Script = ChkScript.Checked
    End Sub
End Class
