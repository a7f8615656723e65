' Lists SQL Server instances, connects to one, lists its databases and the tables, indexes and
' foreign keys of a chosen database, then copies the checked tables into another store. Statements
' go either to LiteAccess.ExcNQ or, in script mode, into a .sql file. The user clicks
' ButFind_Click, which fills the server box, and ButConnect_Click, which calls FillDatabases to
' fill the database box. Changing the database runs CBservers_SelectedIndexChanged, which fills
' the three checked lists, and ButImport_Click then reads column metadata and rows and emits
' create, insert, constraint and index statements. SLanguage, set from the product version in
' GetDatabases, picks the catalog queries ButImport_Click runs, so a connect must come before an
' import.
Imports System.Data.Sql
Imports System.Text
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.Win32

Public Class frmSQLServer
    ''' <summary>
    ''' Mirrors ChkScript.Checked. When True, ButImport_Click appends statements to SBscript and the
    ''' chosen file instead of passing them to LiteAccess.ExcNQ.
    ''' </summary>
    Dim SQLScript As Boolean = False
    ''' <summary>
    ''' Pending script text. It is appended to the script file with WriteAllText in append mode and
    ''' then cleared by setting Length to 0, so text is never written twice.
    ''' </summary>
    Dim SBscript As New StringBuilder

    ' Return a list of servers and instance names
    Public Shared Function GetActiveServers() As String()
        ' The array starts with one empty slot, so a network with no visible sources yields a
        ' one-element array holding Nothing rather than an empty array.
        Dim ServerList(0) As String
        Dim Count As Integer = 0
        ' SqlDataSourceEnumerator queries the network and can take several seconds before it
        ' returns the table.
        Dim dataSources As DataTable = SqlDataSourceEnumerator.Instance.GetDataSources()
        For Each Row As DataRow In dataSources.Rows
            ' Lets the window repaint and handle input between rows while the list is built.
            Application.DoEvents()
            'data sources may not be named, so store only name or only server name
            If Not String.IsNullOrEmpty(Row("InstanceName").ToString()) Then
                ' Grows the array by one per row whichever branch runs, so Count always equals the
                ' number of entries filled. For example, ServerName HOST with InstanceName
                ' SQLEXPRESS gives "HOST\SQLEXPRESS", and a default instance gives just "HOST".
                ReDim Preserve ServerList(Count)
                ServerList(Count) = String.Format("{0}\{1}", Row("ServerName"), Row("InstanceName"))
                Count += 1
            Else
                ReDim Preserve ServerList(Count)
                ServerList(Count) = Row("ServerName").ToString()
                Count += 1
            End If
        Next Row
        Return ServerList
    End Function

    ' Create the SQLConnection class for specified database
    Private Shared Function GetDbConnection(ByVal serverName As String, ByVal databaseName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As SqlClient.SqlConnection
        ' Builds the connection string rather than concatenating text. UserID and Password are
        ' always set, but with IntegratedSecurity True the Windows identity is used for the login.
        ' An empty databaseName leaves the login's default database in effect.
        Dim connectionStringBuilder As New SqlClient.SqlConnectionStringBuilder
        connectionStringBuilder.DataSource = serverName
        connectionStringBuilder.InitialCatalog = databaseName
        connectionStringBuilder.IntegratedSecurity = windowsAuthentication
        connectionStringBuilder.UserID = userId
        connectionStringBuilder.Password = password

        Return New Data.SqlClient.SqlConnection(connectionStringBuilder.ConnectionString)
    End Function

    ' Retrieve Database instances on specified computer
    Public Shared Function GetDatabases(ByVal serverName As String, ByVal userId As String, ByVal password As String, ByVal windowsAuthentication As Boolean) As String()
        ' Starts with one slot, so a server with no rows returns a single Nothing entry;
        ' FillDatabases skips Nothing entries.
        Dim master(0) As String
        Dim Count As Integer = 0
        Application.DoEvents()
        Try
            ' Connects without a database name, because only server-level catalogs are read here.
            Using sqlConnection As SqlClient.SqlConnection = GetDbConnection(serverName, String.Empty, userId, password, windowsAuthentication)
                sqlConnection.Open()
                Dim command As New System.Data.SqlClient.SqlCommand
                Dim reader As SqlClient.SqlDataReader
                command.CommandText = "SELECT SERVERPROPERTY('ProductVersion')"
                command.CommandType = Data.CommandType.Text
                command.Connection = sqlConnection
                ' SLanguage is shared with ButImport_Click, which branches on the same version
                ' test later.
                SLanguage = command.ExecuteScalar()
                ' Keeps the first three characters of the version so Val yields the major number.
                ' For example, "8.00.2039" gives "8.0", which is 8 and takes the older query.
                ' "9.00.1399" gives 9 and "10.50.1600" gives "10." or 10, both taking the newer
                ' query.
                SLanguage = Mid(SLanguage, 1, 3)
                If Val(SLanguage) > 8 Then
                    ' Newer servers are read through sys.databases. Only column 0, the name, is
                    ' consumed by the loop below.
                    command.CommandText = "select name, database_id, create_date,version = cmptlevel,collation_name, is_read_only,user_access_desc,iif(is_auto_create_stats_on = 1,'True','False') as is_auto_create_stats_on,iif(is_auto_update_stats_on = 1,'True','False') as is_auto_update_stats_on,is_fulltext_enabled from sys.databases order by Name"
                Else
                    ' Older servers are read through sysdatabases, with master, model and tempdb
                    ' left out by name.
                    command.CommandText = "select name, dbid, crdate,version = cmptlevel,'Not Supported in SQLServerVersion < 2005','Not Supported in SQLServerVersion < 2005','Not Supported in SQLServerVersion < 2005','False','False', case DatabasePropertyEx(name,'IsFulltextEnabled') when 1 then 'True' when 0 then 'False' end as isFulltext from sysdatabases where name not in('master', 'model', 'tempdb') order by Name"
                End If
                reader = command.ExecuteReader()

                '  retrieve all of the database names, if any
                While reader.Read()
                    ' Resizes once per row, so the array length equals the number of rows read, or
                    ' stays at one empty slot when there are none.
                    ReDim Preserve master(Count)
                    master(Count) = String.Format("{0}", reader(0))
                    Count += 1
                End While
                sqlConnection.Close()
            End Using
            Return master
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, Mg.GetString("strErrorMsg"))
            Return Nothing
        End Try
    End Function

    ' Retrieve Table instances on specified computer Database
    Public Shared Function GetTables(ByVal serverName As String, ByVal databaseName As String, _
      ByVal userId As String, ByVal password As String, _
      ByVal windowsAuthentication As Boolean) As String()
        ' The restriction slots follow the catalog, schema, name and type order of the Tables
        ' schema collection. Nothing leaves schema and name unrestricted.
        Dim restrictions(3) As String
        restrictions(0) = databaseName
        restrictions(1) = Nothing
        restrictions(2) = Nothing
        restrictions(3) = "TABLE"
        Dim Table(0) As String
        Dim Count As Integer = 0
        ' Errors from opening the connection or reading the schema are not caught here and reach
        ' the caller.
        Using sqlConnection As SqlClient.SqlConnection = GetDbConnection(serverName, databaseName, userId, password, windowsAuthentication)
            sqlConnection.Open()

            Dim dTable As DataTable = sqlConnection.GetSchema(SqlClient.SqlClientMetaDataCollectionNames.Tables, restrictions)

            '  retrieve all of the table names, if any
            For Each dRow As DataRow In dTable.Rows
                ' Drops names beginning with "Sys"; StartsWith without options compares
                ' case-sensitively, so "sysdiagrams" is not matched. Entries read "schema.name",
                ' for example "dbo.Orders", and ButImport_Click later places this text in its
                ' catalog queries.
                If Not dRow(2).ToString.StartsWith("Sys") Then
                    ReDim Preserve Table(Count)
                    Table(Count) = String.Format("{0}.{1}", dRow(1), dRow(2))
                    Count += 1
                End If
            Next
        End Using
        Return Table
    End Function

    ' Retrieve index instances on specified computer Database
    Public Shared Function GetIndexes(ByVal serverName As String, ByVal databaseName As String, _
      ByVal userId As String, ByVal password As String, _
      ByVal windowsAuthentication As Boolean) As String()
        ' Table is first sized inside the Using block, so it is only defined once the connection
        ' object exists.
        Dim Table() As String
        Dim Row As DataRow
        Using sqlConnection As SqlClient.SqlConnection = GetDbConnection(serverName, databaseName, userId, password, windowsAuthentication)
            ReDim Table(0)
            Dim Count As Integer = 0
            sqlConnection.Open()
            ' Reads the IndexColumns schema collection with no restrictions, so rows for every
            ' table in the database come back.
            Dim dTable As DataTable = sqlConnection.GetSchema(SqlClient.SqlClientMetaDataCollectionNames.IndexColumns)

            '  retrieve all of the index names, if any
            Dim Index As String
            For Each Row In dTable.Rows
                Index = Row(3).ToString
                ReDim Preserve Table(Count)
                ' A row is kept only when column 13 is not PRIMARY_KEY_INDEX and column 5 is not
                ' 241. Column 3 supplies the entry text.
                If Row(13).ToString <> "PRIMARY_KEY_INDEX" AndAlso Row(5) <> 241 Then
                    Table(Count) = Index
                    Count += 1
                End If

            Next
        End Using
        ' ComboArraySort orders the collected names before they reach CLindexes.
        Return ComboArraySort(Table)
    End Function

    ' Retrieve foreign key instances on specified computer Database
    Public Shared Function GetForeign(ByVal serverName As String, ByVal databaseName As String, _
      ByVal userId As String, ByVal password As String, _
      ByVal windowsAuthentication As Boolean) As String()
        Dim Table() As String
        Using sqlConnection As SqlClient.SqlConnection = GetDbConnection(serverName, databaseName, userId, password, windowsAuthentication)
            ReDim Table(0)
            Dim Count As Integer = 0
            sqlConnection.Open()
            ' Reads the ForeignKeys schema collection with no restrictions, one row per
            ' constraint.
            Dim dTable As DataTable = sqlConnection.GetSchema(SqlClient.SqlClientMetaDataCollectionNames.ForeignKeys)

            '  retrieve all of the foreign key names, if any
            Dim fkeyName As String
            For Each Row As DataRow In dTable.Rows
                ' Takes the constraint name from each row without filtering, so the result has one
                ' entry per row, and a single Nothing entry when there are none.
                fkeyName = Row("CONSTRAINT_NAME")
                ReDim Preserve Table(Count)
                Table(Count) = fkeyName
                Count += 1
            Next
        End Using
        Return ComboArraySort(Table)
    End Function

    ''' <summary>
    ''' Despite its name, this handler is wired to CBdatabases, so it runs whenever the selected
    ''' database changes. It refills all three lists from the server.
    ''' </summary>
    Private Sub CBservers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBdatabases.SelectedIndexChanged
        CLtables.Items.Clear()
        ' Windows authentication is chosen when the authentication box text matches the text
        ' Mg.GetString returns for "strBuiltIn". Any other text sends the user and password.
        Dim tlist As String() = GetTables(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = Mg.GetString("strBuiltIn"))
        ' The empty Catch ends filling silently, so a failing add leaves the list filled only up
        ' to that item. The same pattern repeats for indexes and foreign keys below.
        Try
            For Each Table As String In tlist
                CLtables.Items.Add(Table)
            Next
        Catch
        End Try
        CLindexes.Items.Clear()
        Dim Indexlist As String() = GetIndexes(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = Mg.GetString("strBuiltIn"))
        Try
            For Each Index As String In Indexlist
                CLindexes.Items.Add(Index)
            Next
        Catch
        End Try
        CLFkeys.Items.Clear()
        Dim FKeylist As String() = GetForeign(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = Mg.GetString("strBuiltIn"))
        Try
            For Each FKey As String In FKeylist
                CLFkeys.Items.Add(FKey)
            Next
        Catch
        End Try
    End Sub

    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared flag that ButImport_Click raises for the length of an import.
        isSQLserver = False
    End Sub

    Private Sub Form5_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selects the first authentication entry, which CBAuthentication_SelectedIndexChanged and
        ' FillDatabases treat as Windows authentication.
        CBAuthentication.Text = Me.CBAuthentication.Items(0).ToString
        ' Restores the server that FillDatabases last saved to preferences. When nothing was
        ' saved, the box is left as it is.
        Dim TMPstr As String = Prefs.GetPreferences().SQLServer
        If TMPstr <> String.Empty Then
            CBservers.Text = TMPstr
        End If
    End Sub

    ''' <summary>
    ''' Wired to ButStable; checks every table entry.
    ''' </summary>
    Private Sub ButSindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButStable.Click
        Dim I As Integer
        For I = 0 To CLtables.Items.Count() - 1
            CLtables.SetItemCheckState(I, CheckState.Checked)
        Next I
    End Sub
    ''' <summary>
    ''' Wired to ButCtable; unchecks every table entry.
    ''' </summary>
    Private Sub ButCindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCtable.Click
        Dim I As Integer
        For I = 0 To CLtables.Items.Count() - 1
            CLtables.SetItemCheckState(I, CheckState.Unchecked)
        Next I
    End Sub

    ''' <summary>
    ''' Checks every index entry.
    ''' </summary>
    Private Sub ButSindex__Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSindex.Click
        Dim I As Integer
        For I = 0 To CLindexes.Items.Count() - 1
            CLindexes.SetItemCheckState(I, CheckState.Checked)
        Next I
    End Sub
    ''' <summary>
    ''' Unchecks every index entry.
    ''' </summary>
    Private Sub ButCindex__Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCindex.Click
        Dim I As Integer
        For I = 0 To CLindexes.Items.Count() - 1
            CLindexes.SetItemCheckState(I, CheckState.Unchecked)
        Next I
    End Sub

    Private Sub CBAuthentication_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAuthentication.SelectedIndexChanged
        ' Index 0 means Windows authentication. The credential boxes are emptied and locked so no
        ' stale user name or password is sent with it.
        If Me.CBAuthentication.SelectedIndex = 0 Then
            Me.TxtUser.Text = String.Empty
            Me.TxtPassword.Text = String.Empty
            Me.TxtUser.Enabled = False
            Me.TxtPassword.Enabled = False
        Else
            Me.TxtUser.Enabled = True
            Me.TxtPassword.Enabled = True
        End If
    End Sub
    Private Function FieldRename(ByVal IndexName As String) As String
        ' IndexOf is zero-based and Mid is one-based, so adding 2 starts just past the first
        ' backslash. For example, "a\b" gives index 1, start 3, and result "b". Text without a
        ' backslash gives index -1, start 1, and comes back whole, as with "dbo.Orders".
        Dim StrIndex As String = Mid(IndexName, IndexName.IndexOf("\") + 2)
        Return StrIndex
    End Function

    ''' <summary>
    ''' Runs four passes in order: tables and optional data for each checked table, then indexes,
    ''' then foreign keys, then logins. A StopProcessing check after an executed statement leaves
    ''' one enclosing loop only, and the later passes still run.
    ''' </summary>
    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        ' Both stay disabled for the whole run because DoEvents below can pump further clicks.
        ' They are re-enabled here only when the save dialog is cancelled or the script file
        ' cannot be prepared.
        ChkScript.Enabled = False
        ' ButImport is left disabled after a finished run, because the form closes at the end.
        ButImport.Enabled = False
        ' StopProcessing is tested after each statement passed to LiteAccess.ExcNQ. It is cleared
        ' here so a stop from an earlier run does not end this one.
        StopProcessing = False
        Dim ScriptFN As String = String.Empty
        Dim strCol() As String
        ' In script mode a target file is chosen first. Cancelling or an error re-enables both
        ' controls and returns before any server work.
        If SQLScript Then
            Try
                Dim SaveDG As SaveFileDialog = Me.SaveFD
                SaveDG.FileName = String.Empty
                ' Starts the dialog from the remembered script path, or from the user's Personal
                ' folder with a trailing backslash when none is stored.
                Dim FileDG As String = Prefs.GetPreferences().ScriptFilename
                If FileDG = String.Empty Then
                    FileDG = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\"
                End If
                SaveDG.InitialDirectory = FileDG
                SaveDG.Title = Mg.GetString("strSelectScriptFile")
                SaveDG.Filter = "SQL Files(*.sql)|*.sql|All Files(*.*)|*.* "
                SaveDG.DefaultExt = "sql"
                SaveDG.AddExtension = True

                If SaveDG.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ScriptFN = SaveDG.FileName
                    Prefs.GetPreferences().ScriptFilename = SaveDG.FileName
                    ' Creates or truncates the file. Every later write appends, so this gives each
                    ' run a fresh script.
                    My.Computer.FileSystem.WriteAllText(ScriptFN, String.Empty, False)
                    Me.Refresh()
                Else
                    ChkScript.Enabled = True
                    ButImport.Enabled = True
                    Exit Sub
                End If
                SaveDG = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                ChkScript.Enabled = True
                ButImport.Enabled = True
                Exit Sub
            End Try
        End If
        ' Holds one CREATE TABLE statement at a time and is cleared after it is emitted.
        Dim strInsert As New System.Text.StringBuilder

        Dim objCommand As New SqlClient.SqlCommand
        ' Raised for the whole import and lowered after the form closes at the end.
        isSQLserver = True
        ' One connection serves every pass. It is opened just before each reader and closed after
        ' it, and closing it also ends that reader, so the next ExecuteReader starts clean.
        Using objConnection As SqlClient.SqlConnection = GetDbConnection(CBservers.Text, CBdatabases.Text, TxtUser.Text, TxtPassword.Text, CBAuthentication.Text = Mg.GetString("strBuiltIn"))
            objCommand.CommandType = Data.CommandType.Text
            objCommand.Connection = objConnection
            ' For each table selected:
            Dim iIdx As Integer
            Dim rowIdx As Integer
            Dim strTable As String
            Dim objReader As SqlClient.SqlDataReader
            ' Only checked tables are created and copied.
            For Each iIdx In CLtables.CheckedIndices
                ' Zero-based reader positions of the identity column and of a text or ntext
                ' column, or -1 when absent. Both positions are left out of the generated column
                ' and value lists.
                Dim IdentityCol As Integer = -1
                Dim RecordCol As Integer = -1
                Dim IdentityStr As String = String.Empty
                ' Columns come back in ordinal order, with these positions: 0 name, 1 type, 2
                ' nullable flag, 3 character length, 4 precision, 5 scale, 6 datetime precision, 7
                ' ordinal, 8 IsIdentity, 9 identity seed, 10 identity increment. The table is
                ' matched on schema plus "." plus name.
                objCommand.CommandText = "select column_name,data_type,is_nullable,character_maximum_length,numeric_precision, numeric_scale,DateTime_Precision,ordinal_position,columnproperty(object_id(quotename(table_schema) + '.' + quotename(table_name)),column_name,'IsIdentity'),ident_seed(quotename(table_schema) + '.' + quotename(table_name)),ident_incr(quotename(table_schema) + '.' + quotename(table_name)) from information_schema.columns where table_schema + '.' + table_name =  '" & FieldRename(CLtables.Items(iIdx).ToString) & "'order by ordinal_position asc"
                Me.Status.Text = Mg.GetString("strReadingTable") & CLtables.Items(iIdx).ToString
                Application.DoEvents()
                strTable = FieldRename(CLtables.Items(iIdx).ToString)
                ' The clash check runs only when statements are executed directly and Strname
                ' holds names to compare. Answer, read after the TableExists dialog, decides the
                ' outcome: "A" asks for a new name, "C" closes the form and leaves the import, and
                ' "S" skips the table below.
                If Not SQLScript AndAlso Strname IsNot Nothing Then
                    'Check Existing Table
                    For z As Integer = 0 To Strname.GetUpperBound(0)
                        If strTable = Strname(z) Then
                            With New TableExists
                                .TableName = strTable
                                .ShowDialog()
                            End With
                            Me.Refresh()
                            If Answer = "A" Then
                                strTable = InputBox(Mg.GetString("strTableNewName"))
                            End If
                            If Answer = "C" Then
                                Me.Close()
                                Return
                            End If
                        End If
                    Next
                End If
                ' "S" skips both the CREATE and the data copy for this table.
                If Answer <> "S" Then
                    strInsert.Append("Create table " & strTable & "(")
                    objConnection.Open()
                    objReader = objCommand.ExecuteReader()
                    While objReader.Read
                        Dim SType As String
                        SType = objReader(1)
                        If SType = "ntext" OrElse SType = "text" Then
                            ' Ordinal positions are one-based, so subtracting 1 gives the reader
                            ' index used when building the inserts.
                            RecordCol = objReader(7) - 1
                        End If
                        If SType = "image" Then SType = "blob"
                        ' Rows with a positive precision are formatted in this branch. Char-family
                        ' names get the length text, and other types get the precision in
                        ' parentheses.
                        If Not IsDBNull(objReader(4)) AndAlso objReader(4) > 0 Then
                            If SType = "char" OrElse SType = "varchar" OrElse SType = "nchar" Then
                                If SType = "nchar" Then SType = "char"
                                strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), SType, If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"))
                            Else
                                If SType = "numeric" Then SType = "decimal"
                                If SType = "money" Then SType = "numeric"
                                If SType = "smallmoney" Then SType = "numeric"
                                If SType = "blob" Then
                                    strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), SType, If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"), objReader(5), objReader(6))
                                Else
                                    ' For example, a non-nullable int with precision 10 and no
                                    ' character length gives "Qty int(10) not null ,".
                                    strInsert.AppendFormat("{0} {1}({2}){3} {4},", objReader(0), SType, objReader(4), If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"))
                                End If
                            End If
                        ElseIf Not IsDBNull(objReader(4)) AndAlso objReader(4) = -1 Then
                            If SType = "xml" Then
                                strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), "varchar", If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"))
                            Else
                                strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), "char", If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"))
                            End If
                        Else
                            ' Rows with no positive precision are renamed through this table of
                            ' substitutions before formatting. For example, tinyint becomes bool
                            ' and uniqueidentifier becomes char.
                            If SType = "numeric" Then SType = "decimal"
                            If SType = "money" Then SType = "numeric"
                            If SType = "nchar" Then SType = "char"
                            If SType = "tinyint" Then SType = "bool"
                            If SType = "uniqueidentifier" Then SType = "char"
                            If SType = "smallint" OrElse SType = "year" Then SType = "float"
                            If SType = "smalldatetime" Then SType = "datetime"
                            If SType = "timestamp" Then SType = "char"
                            If SType = "blob" Then
                                strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), SType, If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"), objReader(5), objReader(6))
                            ElseIf objReader(8) = 1 Then
                                If SType = "int" OrElse SType = "integer" Then
                                    SType = "integer"
                                End If
                                strInsert.AppendFormat("{0} {1}{2} not null default {3} default {4},", objReader(0), SType, If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"), If(IsDBNull(objReader(9)), 1, objReader(9)), If(IsDBNull(objReader(10)), 1, objReader(10)))
                                IdentityCol = objReader(7) - 1
                                IdentityStr = objReader(0)
                            Else
                                ' For example, a nullable varchar of length 50 that reaches here
                                ' gives "Name varchar (50),".
                                strInsert.AppendFormat("{0} {1}{2} {3},", objReader(0), SType, If(objReader(2) = "YES", String.Empty, " not null"), If(IsDBNull(objReader(3)), String.Empty, "(" & objReader(3) & ")"))
                            End If
                        End If

                    End While
                    objConnection.Close()
                    ' Drops the final two characters of the last column entry before ");" and a
                    ' line break close the statement.
                    strInsert.Remove(strInsert.Length - 2, 2)
                    strInsert.AppendFormat(");{0}", Environment.NewLine)
                    ' The statement is emitted only when no clash was reported or a new name was
                    ' given.
                    If Answer = String.Empty OrElse Answer = "A" Then
                        If SQLScript Then
                            SBscript.Append(strInsert.ToString)
                            SBscript.Append(Environment.NewLine)
                        Else
                            LiteAccess.ExcNQ(strInsert.ToString)
                            ' A stop here leaves the table loop before the data copy, and the
                            ' later passes still run.
                            If StopProcessing Then
                                Exit For
                            End If
                        End If
                        strInsert.Length = 0
                    End If
                    ' Flushes the CREATE to the file before any rows for the table are read.
                    If SQLScript Then
                        My.Computer.FileSystem.WriteAllText(ScriptFN, SBscript.ToString, True)
                        SBscript.Length = 0
                    End If
                    'Insert the data
                    If Me.CBdata.Checked Then
                        ' Builds the column part once per table from names prefixed with "@",
                        ' skipping the identity and text positions. For example, columns Id, Name
                        ' and Notes, with Notes as ntext at position 2, give "insert into T(@Id ,
                        ' @Name , ". After the trim below this becomes "insert into T(@Id , @Name
                        ' )".
                        Dim strColumns As String = "insert into " & strTable & "("
                        Dim ColCount As Integer = 0
                        Dim Cols(ColCount) As String
                        objCommand.CommandText = "select column_name from information_schema.columns where table_schema + '.' + table_name =  '" & FieldRename(CLtables.Items(iIdx).ToString) & "'order by ordinal_position asc"
                        objConnection.Open()
                        objReader = objCommand.ExecuteReader()
                        While objReader.Read()
                            ReDim Cols(ColCount)
                            Cols(ColCount) = objReader(0)
                            ' ColCount counts every column, so the positions tested here are the
                            ' same reader indexes tested in the value loop. That keeps the names
                            ' and values aligned.
                            If ColCount <> RecordCol AndAlso ColCount <> IdentityCol Then
                                strColumns &= "@" & objReader(0) & " , "
                            End If
                            ColCount += 1
                        End While
                        objConnection.Close()
                        strColumns = Mid(strColumns, 1, Len(strColumns) - 2) & ")"
                        ' The row count sets the progress bar maximum before the rows are read, so
                        ' Value can climb one per row up to it.
                        objCommand.CommandText = "select Count(*) from " & LiteDB(CLtables.Items(iIdx).ToString)
                        objConnection.Open()

                        TSProgress.Value = 0
                        TSProgress.Maximum = objCommand.ExecuteScalar()
                        TSProgress.Visible = True
                        objCommand.CommandText = "select * from " & LiteDB(CLtables.Items(iIdx).ToString)
                        objReader = objCommand.ExecuteReader()
                        rowIdx = 0
                        Dim c As Integer
                        While objReader.Read()
                            ' strCol grows by one slot per row. rowIdx restarts at 0 for each
                            ' table, so earlier slots are overwritten.
                            ReDim Preserve strCol(rowIdx)
                            strCol(rowIdx) = strColumns & " values("
                            ' Values follow the same skip rule as the column names. Each value
                            ' passes through ConvAndCheck and is followed by ", ", and the last
                            ' two characters are then replaced by ");".
                            For c = 0 To ColCount - 1
                                If c <> RecordCol AndAlso c <> IdentityCol Then
                                    strCol(rowIdx) &= ConvAndCheck(objReader(c)) & ", "
                                End If
                            Next c
                            strCol(rowIdx) = Mid(strCol(rowIdx), 1, Len(strCol(rowIdx)) - 2) & ");"
                            If SQLScript Then
                                ' Script mode only: line breaks inside the statement become
                                ' "char(13) ", ".." becomes "." and ".-" becomes ". -" before the
                                ' text is stored.
                                If strCol(rowIdx).Contains(vbNewLine) Then
                                    strCol(rowIdx) = strCol(rowIdx).Replace(vbNewLine, "char(13) ")
                                End If
                                If strCol(rowIdx).Contains("..") Then
                                    strCol(rowIdx) = strCol(rowIdx).Replace("..", ".")
                                End If
                                If strCol(rowIdx).Contains(".-") Then
                                    strCol(rowIdx) = strCol(rowIdx).Replace(".-", ". -")
                                End If
                                ' When an identity column was found, each row gets a separate
                                ' insert of just that column's value ahead of its main insert.
                                If IdentityCol > -1 Then
                                    SBscript.Append("Insert into " & strTable & " (" & IdentityStr & ")values(" & objReader(IdentityCol) & ");" & Environment.NewLine)
                                    SBscript.Append(Environment.NewLine)
                                End If
                                SBscript.Append(strCol(rowIdx))
                                SBscript.Append(Environment.NewLine)
                            Else
                                If IdentityCol > -1 Then
                                    LiteAccess.ExcNQ("Insert into " & strTable & " (" & IdentityStr & ")values(" & objReader(IdentityCol) & ");" & Environment.NewLine)
                                End If
                                LiteAccess.ExcNQ(strCol(rowIdx))
                                ' The connection is closed before leaving, because Exit For skips
                                ' the Close after the row loop.
                                If StopProcessing Then
                                    objConnection.Close()
                                    Exit For
                                End If
                            End If
                            rowIdx += 1
                            Me.TSProgress.Value = rowIdx
                            ' In script mode each row is flushed to the file as soon as it is
                            ' built, so SBscript holds one row at most.
                            If SQLScript Then
                                My.Computer.FileSystem.WriteAllText(ScriptFN, SBscript.ToString, True)
                                SBscript.Length = 0
                            End If
                            Me.StatusStrip1.Refresh()

                        End While
                        objConnection.Close()
                    End If
                End If
                ' Cleared so the next table starts without the previous table's clash decision.
                Answer = String.Empty
                If SQLScript Then
                    My.Computer.FileSystem.WriteAllText(ScriptFN, SBscript.ToString, True)
                    SBscript.Length = 0
                End If
            Next iIdx
            TSProgress.Visible = False
            ' Index rows are read from sys.index_columns on newer servers and from sysindexes
            ' joined to sysindexkeys on older ones. Positions 0 to 3 hold index name, table,
            ' column and uniqueness in both queries.
            If Val(SLanguage) > 8 Then
                objCommand.CommandText = "SELECT name, object_name(object_id)as tbname , COL_NAME(object_id,column_id) AS COlname,is_unique FROM sys.index_columns "
            Else
                objCommand.CommandText = "select sysindexes.name as ixname, Object_name(sysindexes.id) as tbname, col_name(sysindexkeys.id,sysindexkeys.colid) as colname, is_unique = indexproperty(sysindexkeys.id,sysindexes.name,'IsUnique') FROM sysindexes INNER JOIN sysindexkeys ON sysindexes.id = sysindexkeys.id and sysindexes.indid = sysindexkeys.indid"
            End If
            objConnection.Open()
            objReader = objCommand.ExecuteReader()
            Dim uniqueState As String
            While objReader.Read
                Dim indName As String = objReader(0)
                Dim tName As String = objReader(1)
                Dim colName As String = objReader(2)
                uniqueState = objReader(3) & ""
                Dim keystr As String = objReader(2) & ""
                ' Index names are matched against the checked entries of CLFkeys. Each match emits
                ' three Alter Table statements in order.
                For Each fkIdx As Object In CLFkeys.CheckedIndices
                    If indName = CLFkeys.Items(CInt(fkIdx)).ToString Then
                        Dim IxComm As String = "Alter Table " & SQLFix(tName) & " ADD CONSTRAINT " & SQLFix(colName) & ");"
                        If SQLScript Then
                            SBscript.Append(IxComm)
                            SBscript.Append(Environment.NewLine)
                        Else
                            LiteAccess.ExcNQ(IxComm)
                            If StopProcessing Then
                                ' This Exit For leaves only the loop over checked entries. Reading
                                ' of index rows carries on.
                                Exit For
                            End If
                        End If
                        ' A uniqueness value of "YES" adds nothing to the second statement. Any
                        ' other value adds " not null".
                        If uniqueState = "YES" Then
                            uniqueState = String.Empty
                        Else
                            uniqueState = " not null"
                        End If
                        IxComm = "Alter Table " & SQLFix(tName) & " ADD CONSTRAINT " & SQLFix(colName) & " " & uniqueState & ");"
                        If SQLScript Then
                            SBscript.Append(IxComm)
                            SBscript.Append(Environment.NewLine)
                        Else
                            LiteAccess.ExcNQ(IxComm)
                            If StopProcessing Then
                                Exit For
                            End If
                        End If
                        IxComm = "Alter Table " & SQLFix(tName) & " ADD CONSTRAINT " & SQLFix(colName) & " KEY (" & keystr & ");"
                        If SQLScript Then
                            SBscript.Append(IxComm)
                            SBscript.Append(Environment.NewLine)
                        Else
                            LiteAccess.ExcNQ(IxComm)
                            If StopProcessing Then
                                Exit For
                            End If
                        End If
                    End If
                Next fkIdx
            End While
            objConnection.Close()
            ' Runs over every table in the list, checked or not. Each table gets one query against
            ' sys.foreign_keys with no version branch, and the table name comes from LiteDB
            ' applied to the list text.
            For iIdx = 0 To CLtables.Items.Count - 1
                objCommand.CommandText = "select object_name(f.parent_object_id)AS TABLENAME,COL_NAME(fc.parent_object_id, fc.parent_column_id)AS ColName, delete_Referential_action, constraint_column_id, COL_NAME(fc.referenced_object_id,fc.referenced_column_id)as REF_ColName,Object_Name(f.referenced_object_id) as ref_tblName,name as conName, update_referential_action FROM sys.foreign_keys AS f INNER JOIN sys.foreign_key_columns AS fc ON f.OBJECT_ID = fc.constraint_object_id where object_name(f.parent_object_id) = '" & LiteDB(CLtables.Items(iIdx).ToString) & "'order by constraint_column_id asc"
                objConnection.Open()
                objReader = objCommand.ExecuteReader()
                While objReader.Read()
                    Dim Tablename As String = objReader(0)
                    Dim Colname As String = objReader(1)
                    Dim refColname As String = objReader(4)
                    For Each ixIdx As Object In CLindexes.CheckedIndices
                        ' Only rows whose table name equals a checked entry of CLindexes produce
                        ' output.
                        If Tablename = CLindexes.Items(CInt(ixIdx)).ToString Then
                            Dim comm As String
                            If InStr(Colname, ",") <> 0 Then
                                comm = "Alter Table " & SQLFix(FieldRename(CLtables.Items(iIdx).ToString)) & " add constraint " & Tablename & " foreign key(" & refColname & ");"
                                If SQLScript Then
                                    SBscript.Append(comm)
                                    SBscript.Append(Environment.NewLine)
                                Else
                                    LiteAccess.ExcNQ(comm)
                                    If StopProcessing Then
                                        objReader.Close()
                                        objConnection.Close()
                                        ' A stop closes the reader and connection and leaves the
                                        ' row loop for this table. The next table is still
                                        ' processed.
                                        Exit While
                                    End If
                                End If
                                ' Moves on to the next checked index entry once the constraint
                                ' statement is emitted.
                                Continue For
                            Else
                                ' Every "Id" in the referenced column name becomes "GUID_ID"
                                ' before the index statement is built. For example, "CustomerId"
                                ' becomes "CustomerGUID_ID".
                                refColname = refColname.Replace("Id", "GUID_ID")
                                Dim cComm As String
                                ' Colname has no comma in this branch, so this test takes the Else
                                ' path and the statement starts "Create Unique index ".
                                If InStr(Colname, ",") <> 0 Then
                                    cComm = "Create index "
                                Else
                                    cComm = "Create Unique index "
                                End If
                                cComm &= "" & Tablename & " on " & FieldRename(CLtables.Items(iIdx).ToString) & "(" & refColname & ");"
                                If SQLScript Then
                                    SBscript.Append(cComm)
                                    SBscript.Append(Environment.NewLine)
                                Else
                                    LiteAccess.ExcNQ(cComm)
                                    If StopProcessing Then
                                        objReader.Close()
                                        objConnection.Close()
                                        Exit While
                                    End If
                                End If
                            End If
                        End If
                    Next ixIdx
                End While
                objConnection.Close()
            Next iIdx
            If Val(SLanguage) > 8 Then
                ' Rows hold constraint name, parent table, parent column, referenced table,
                ' referenced column, update action, delete action and key position. They are
                ' sorted by constraint and then by position descending, so a multi-column key
                ' arrives with position 1 last.
                objCommand.CommandText = "SELECT fk.name, OBJECT_NAME(fkc.parent_object_id), pc.name, OBJECT_NAME(fkc.referenced_object_id), rc.name, fk.update_referential_action_desc, fk.delete_referential_action_desc, fkc.constraint_column_id FROM sys.foreign_keys fk INNER JOIN sys.foreign_key_columns fkc ON fkc.constraint_object_id = fk.object_id INNER JOIN sys.columns pc ON pc.object_id = fkc.parent_object_id AND pc.column_id = fkc.parent_column_id INNER JOIN sys.columns rc ON rc.object_id = fkc.referenced_object_id AND rc.column_id = fkc.referenced_column_id ORDER BY fk.name, fkc.constraint_column_id DESC"
            Else
                ' Older servers report only CASCADE or NO_ACTION for each action, built from the
                ' constraint properties.
                objCommand.CommandText = "SELECT OBJECT_NAME(fk.constid), OBJECT_NAME(fk.fkeyid), pc.name, OBJECT_NAME(fk.rkeyid), rc.name, CASE WHEN OBJECTPROPERTY(fk.constid, 'CnstIsUpdateCascade') = 1 THEN 'CASCADE' ELSE 'NO_ACTION' END, CASE WHEN OBJECTPROPERTY(fk.constid, 'CnstIsDeleteCascade') = 1 THEN 'CASCADE' ELSE 'NO_ACTION' END, fk.keyno FROM sysforeignkeys fk INNER JOIN syscolumns pc ON pc.id = fk.fkeyid AND pc.colid = fk.fkey INNER JOIN syscolumns rc ON rc.id = fk.rkeyid AND rc.colid = fk.rkey ORDER BY OBJECT_NAME(fk.constid), fk.keyno DESC"
            End If
            ' An exception from Open is discarded here.
            Try
                objConnection.Open()
            Catch ex As Exception
            End Try

            Dim sCommand As String = String.Empty
            Dim NewUserID As String = String.Empty
            objReader = objCommand.ExecuteReader()
            While objReader.Read()
                ' The local names do not match the columns. uName is the constraint, userLanguage
                ' the parent table, userPassword the parent column, userRole the referenced table
                ' and MappedRole the referenced column. MappedPassword is the update action,
                ' MappedUserID the delete action and MappedDBID the key position.
                Dim uName As String = objReader(0)
                Status.Text = Mg.GetString("strReadingTable") & uName
                StatusStrip1.Refresh()
                Dim userLanguage As String = objReader(1)
                Dim userPassword As String = objReader(2)
                Dim userRole As String = objReader(3)
                Dim MappedRole As String = objReader(4)
                Dim MappedPassword As String = objReader(5)
                Dim MappedUserID As String = objReader(6)
                Dim MappedDBID As Integer = objReader(7)
                ' Underscores in the actions become spaces, so "NO_ACTION" is written as "NO
                ' ACTION".
                MappedPassword = MappedPassword.Replace("_"c, " "c)
                MappedUserID = MappedUserID.Replace("_"c, " "c)
                For Each fkIdx As Object In CLFkeys.CheckedIndices
                    If uName = CLFkeys.Items(CInt(fkIdx)).ToString Then

                        ' Rows after position 1 only prepend their columns to sCommand and
                        ' NewUserID. The position-1 row, last for its constraint, emits the
                        ' statement and resets both. For key (A, B) referencing (RA, RB), the B
                        ' row leaves ", B" and ", RB", and the A row emits "foreign key (A, B)
                        ' references R (RA, RB)" with SQLFix applied.
                        If MappedDBID > 1 Then
                            sCommand = ", " & SQLFix(userPassword) & sCommand
                            NewUserID = ", " & SQLFix(MappedRole) & NewUserID
                        Else
                            Dim userComm As String = "Alter Table " & SQLFix(userLanguage) & " add constraint " & SQLFix(uName) & " foreign key (" & SQLFix(userPassword) & sCommand & ") references " & SQLFix(userRole) & " (" & SQLFix(MappedRole) & NewUserID & ") on delete " & MappedUserID & " on update " & MappedPassword & ";"
                            If SQLScript Then
                                SBscript.Append(userComm)
                                SBscript.Append(Environment.NewLine)
                            Else
                                LiteAccess.ExcNQ(userComm)
                                If StopProcessing Then
                                    Exit For
                                End If
                            End If
                            sCommand = String.Empty
                            NewUserID = String.Empty
                        End If
                    End If
                Next fkIdx
            End While
            ' Writes what the index and key passes left in SBscript.
            If SQLScript Then
                My.Computer.FileSystem.WriteAllText(ScriptFN, SBscript.ToString, True)
                SBscript.Length = 0
            End If
            Try
                ' Errors from refreshing CallingForm are ignored so the form still closes.
                CallingForm.Refresh()
            Catch ex As Exception

            End Try
            objConnection.Close()
        End Using
        ' The form closes once all passes finish, and the shared flag is lowered afterwards.
        Me.Close()
        isSQLserver = False
        ChkScript.Enabled = True

    End Sub

    Private Sub ButFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFind.Click
        ButFind.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Status.Text = Mg.GetString("strGettingServers")
        CBservers.Items.Clear()
        CBservers.Text = String.Empty
        Application.DoEvents()
        Try
            ' InstalledInstances lists the instance names on this machine. MSSQLSERVER is the
            ' default instance and is shown as the bare machine name, while a named instance such
            ' as SQLEXPRESS becomes "HOST\SQLEXPRESS".
            Dim sqlKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server")
            Dim vals() As String = Nothing
            If sqlKey IsNot Nothing Then
                vals = CType(sqlKey.GetValue("InstalledInstances"), String())
            End If
            If vals IsNot Nothing AndAlso vals.Length > 0 Then
                For Each s As String In vals
                    If s = "MSSQLSERVER" Then
                        AddComboBoxEntry(System.Environment.MachineName)
                    Else
                        AddComboBoxEntry(System.Environment.MachineName & "\" & s)
                    End If
                Next
            End If
            If CBservers.Items.Count > 0 Then
                CBservers.Text = CBservers.Items(0).ToString
            End If
            Application.DoEvents()
            ' Adds instances found by SMO network enumeration after the local ones, with
            ' duplicates dropped by AddComboBoxEntry.
            Dim SQLservers() As SQLInstance = EnumerateServers()
            For serverIndex As Integer = 0 To SQLservers.Length - 1
                AddComboBoxEntry(SQLservers(serverIndex).FullName())
            Next serverIndex
            If CBservers.Items.Count > 0 Then
                CBservers.Text = CBservers.Items(0).ToString
            End If
        Catch
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Status.Text = String.Empty
        ButFind.Enabled = True
    End Sub
    Private Sub AddComboBoxEntry(ByVal serverName As String)
        Dim matchFound As Boolean = False
        Dim index As Integer
        For index = 0 To CBservers.Items.Count - 1
            ' Compares trimmed text with the default ordinal equality, so "HOST " matches "HOST"
            ' but "host" does not.
            If CBservers.Items(index).ToString.Trim = serverName.Trim Then
                matchFound = True
                Exit For
            End If
        Next index
        If matchFound = False Then
            CBservers.Items.Add(serverName)
        End If
    End Sub
    Private Sub ButcFK_Click(sender As System.Object, e As System.EventArgs) Handles ButcFK.Click
        Dim I As Integer
        For I = 0 To CLFkeys.Items.Count() - 1
            CLFkeys.SetItemCheckState(I, CheckState.Unchecked)
        Next I
    End Sub
    Private Sub ButsFK_click(sender As System.Object, e As System.EventArgs) Handles ButsFK.Click
        Dim I As Integer
        For I = 0 To CLFkeys.Items.Count() - 1
            CLFkeys.SetItemCheckState(I, CheckState.Checked)
        Next I
    End Sub

    Private Sub ButConnect_Click(sender As Object, e As EventArgs) Handles ButConnect.Click
        ' FillDatabases runs on the UI thread. The button stays disabled until it returns so a
        ' second connect cannot start.
        ButConnect.Enabled = False
        Status.Text = Mg.GetString("strConnecting")
        Me.Cursor = Cursors.WaitCursor
        FillDatabases()
        Status.Text = String.Empty
        Me.Cursor = Cursors.Default
        ButConnect.Enabled = True
    End Sub

    Private Sub FillDatabases()
        Try
            CBdatabases.Items.Clear()
            CBdatabases.Text = String.Empty
            Me.CLtables.Items.Clear()
            Me.CLindexes.Items.Clear()
            Me.CLFkeys.Items.Clear()
            ' The server is saved before connecting. GetDatabases catches its own errors and
            ' returns Nothing, so a failed connection leaves the name stored, and only exceptions
            ' raised in this method clear it in the Catch.
            Prefs.GetPreferences().SQLServer = Me.CBservers.Text
            Prefs.GetPreferences.Save()
            Dim dbs As String()
            If Me.CBAuthentication.SelectedIndex = 0 Then
                dbs = GetDatabases(Me.CBservers.Text, String.Empty, String.Empty, True)
            Else
                dbs = GetDatabases(Me.CBservers.Text, Me.TxtUser.Text, Me.TxtPassword.Text, False)
            End If
            If dbs IsNot Nothing Then
                For Each s As String In dbs
                    ' Skips the Nothing placeholder GetDatabases returns when the server lists no
                    ' databases.
                    If s <> Nothing Then
                        CBdatabases.Items.Add(s)
                    End If
                Next s
                If CBdatabases.Items.Count > 0 Then
                    CBdatabases.Text = CBdatabases.Items(0).ToString
                End If
            End If
        Catch e1 As Exception
            MsgBox(e1.Message.ToString, MsgBoxStyle.OkOnly, Mg.GetString("strErrorMsg"))
            Prefs.GetPreferences().SQLServer = String.Empty
            Prefs.GetPreferences.Save()
        End Try
    End Sub

    Public Shared Function EnumerateServers() As SQLInstance()
        ' An empty computer name selects the network-wide enumeration in the overload below.
        Return EnumerateServers(String.Empty)
    End Function

    Public Shared Function EnumerateServers(ByVal computerName As String) As SQLInstance()
        Dim dtSQLInstances As DataTable = Nothing

        If computerName.Length = 0 Then
            dtSQLInstances = SmoApplication.EnumAvailableSqlServers()
        Else
            dtSQLInstances = SmoApplication.EnumAvailableSqlServers(computerName)
        End If

        ' Sized from the row count. Zero rows give an empty array, which the loop in ButFind_Click
        ' handles without error.
        Dim SQLInstances(dtSQLInstances.Rows.Count - 1) As SQLInstance

        For i As Integer = 0 To dtSQLInstances.Rows.Count - 1
            Dim dr As DataRow = dtSQLInstances.Rows(i)
            Dim ServerName As String = dr("Server").ToString()
            Dim InstanceName As String = dr("Instance").ToString()
            Dim FullName As String = dr("Name").ToString()
            ' The flags arrive as text such as "True" or "False" and are converted with CType.
            Dim isClustered As Boolean = CType(dr("IsClustered").ToString(), Boolean)
            Dim isLocal As Boolean = CType(dr("IsLocal").ToString(), Boolean)

            Dim sqlInst As New SQLInstance(ServerName, InstanceName, FullName, isClustered, isLocal)
            SQLInstances(i) = sqlInst
        Next

        Return SQLInstances
    End Function

    Private Sub ChkScript_CheckedChanged(sender As Object, e As EventArgs) Handles ChkScript.CheckedChanged
        ' ChkScript is disabled while an import runs, so SQLScript cannot change partway through
        ' ButImport_Click.
        SQLScript = ChkScript.Checked
    End Sub
End Class
