' Lets the user pick a SQL Server, one of its databases, and the tables, indexes and foreign keys
' to copy. It then recreates them in one of two ways: by running each statement through
' MainForm.ExecuteAndCount, or by appending it to a chosen .sql file. The server search runs
' asynchronously, and its cancellation source is shared by the search button, the Shown handler
' and FormClosing. Choosing a database fills the three checked lists through GetTableNames,
' GetIndexNames and GetForeignKeyNames, and each of these opens its own connection through
' GetConnection. The export click then works in a fixed order: for each checked table it creates
' the table, adds optional row inserts and reseeds the identity; then it widens foreign key column
' types, adds primary key and unique constraints, and adds foreign keys, with plain CREATE INDEX
' statements last. AppHelpers carries state shared across these steps, such as the server major
' version, the name-clash choice and the break flag.
#Region "Imports"

Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Threading

#End Region

Partial Public Class SqlScriptExportForm

#Region "Constructors"
    ''' <summary>
    ''' Follows SaveToFileCheck. When True, statements are appended to the script file instead of
    ''' run through MainForm.ExecuteAndCount.
    ''' </summary>
    Private scriptOnly As Boolean = False
    ''' <summary>
    ''' Holds script text waiting to be appended to the chosen .sql file. The export appends it to
    ''' disk with WriteAllText and empties it after each CREATE TABLE, after each data row, after
    ''' each table and at the end, so it only ever holds the statements of the current step.
    ''' </summary>
    Private ReadOnly strScriptFile As New System.Text.StringBuilder
    ''' <summary>
    ''' A new source is created by GetSQLServersAsync and disposed in its Finally block. FormClosing
    ''' and the search button only call Cancel while _bHasCommenced is True, so they never touch a
    ''' source that has already been disposed.
    ''' </summary>
    Private _cts As CancellationTokenSource     'Last CancellationTokenSource. Used to cancel Long-running operations
    ''' <summary>
    ''' True from the start of GetSQLServersAsync until its Finally block. While it is True, a click
    ''' on the search button cancels the running search instead of starting a second one.
    ''' </summary>
    Private _bHasCommenced As Boolean = False

    ''' <summary>
    ''' Initializes a new instance of the <see cref="SqlScriptExportForm" /> class.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Gets a connection based on the parameters
    ''' </summary>
    ''' <param name="DataSource">The data source.</param>
    ''' <param name="InitialSQLModelDatabase">The initial SQLModelDatabase.  Can be an empty string.</param>
    ''' <param name="UserName">Name of the user if using SQL Server Credentials.</param>
    ''' <param name="UserPassword">The user password.</param>
    ''' <param name="UseWindowsCredentials">if set to <c>true</c> [use windows credentials].</param>
    ''' <returns>An SQL connection</returns>
    Private Shared Function GetConnection(DataSource As String, InitialSQLModelDatabase As String, UserName As String, UserPassword As String, UseWindowsCredentials As Boolean) As SqlConnection

        ' Builds the connection string with SqlConnectionStringBuilder, which quotes values that
        ' contain separators such as semicolons. An empty InitialSQLModelDatabase leaves the
        ' login's default database in effect, which is how GetDatabaseNames connects. The
        ' connection is returned unopened, and each caller opens it and disposes it in a Using
        ' block.
        Dim connectionStringBuilder As New SqlConnectionStringBuilder() With {.DataSource = DataSource, .InitialCatalog = InitialSQLModelDatabase, .IntegratedSecurity = UseWindowsCredentials}

        '' If not using Windows Credentials, Use SQL Credentials
        If Not UseWindowsCredentials Then
            ' The user name and password are set only for SQL Server authentication. With
            ' integrated security they stay out of the connection string, even if the login boxes
            ' still hold text.
            connectionStringBuilder.UserID = UserName
            connectionStringBuilder.Password = UserPassword
        End If

        '' Return a connection following the requirements provided.
        Return New SqlConnection(connectionStringBuilder.ConnectionString)
    End Function

    ''' <summary>
    ''' Returns the names of the databases on the given SQL Server
    ''' </summary>
    ''' <param name="sourceDataSource">The data source.</param>
    ''' <param name="sourceUserID">The user ID.</param>
    ''' <param name="sourcePassword">The password.</param>
    ''' <param name="UseWindowsCredentials">if set to <c>true</c> [use windows credentials].</param>
    Public Shared Function GetDatabaseNames(sourceDataSource As String, sourceUserID As String, sourcePassword As String, UseWindowsCredentials As Boolean) As String()
        ' Any failure, whether in the connection, the version query or the name read, is shown in
        ' a message box and becomes a Nothing result. LoadDatabaseNames checks for Nothing before
        ' it fills the database list.
        Try
            Dim uName As New List(Of String)
            Using connection As SqlConnection = GetConnection(sourceDataSource, String.Empty, sourceUserID, sourcePassword, UseWindowsCredentials)
                connection.Open()

                ' The first two characters of the product version go into
                ' AppHelpers.SqlServerMajorVersion. The export reads them again to choose between
                ' catalog views and the older system tables. "15.0.2000.5" gives "15"; "8.00.2039"
                ' gives "8.", which Val reads as 8.
                Dim currentCommand = New SqlCommand With {.CommandText = "SELECT CAST(SERVERPROPERTY('ProductVersion') AS nvarchar(128))",
                                                         .CommandType = CommandType.Text,
                                                         .Connection = connection}

                '' Retrieve Current SQL Version
                AppHelpers.SqlServerMajorVersion = currentCommand.ExecuteScalar().ToString().Substring(0, 2)

                ' Version 9 and later have sys.databases, while older servers only have
                ' master.dbo.sysdatabases. In both, ids 1 to 4 are the system databases master,
                ' tempdb, model and msdb, so the filter keeps only user databases, sorted by name.
                If Val(AppHelpers.SqlServerMajorVersion) > 8 Then
                    currentCommand.CommandText = "SELECT name AS database_name FROM sys.databases WHERE database_id > 4 ORDER BY name"
                Else
                    currentCommand.CommandText = "SELECT name AS database_name FROM master.dbo.sysdatabases WHERE dbid > 4 ORDER BY name"
                End If

                'Read The Commands Output
                Using reader As SqlDataReader = currentCommand.ExecuteReader()
                    While reader.Read()
                        ' Both queries alias the name column as database_name, so this one reader
                        ' loop serves either server version.
                        uName.Add(reader("database_name").ToString())
                    End While
                End Using
            End Using
            ' An empty array, not Nothing, comes back when the server has no user databases.
            Return uName.ToArray()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("SQL_Error3"), System.Windows.Forms.MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Requests the table names from the picked datasource.
    ''' </summary>
    ''' <param name="sourceDataSource">The data source.</param>
    ''' <param name="sourceInitialCatalog">The initial catalog.</param>
    ''' <param name="sourceUserID">The user ID.</param>
    ''' <param name="sourcePassword">The password.</param>
    ''' <param name="UseWindowsCredentials">if set to <c>true</c> [use windows credentials].</param>
    ''' <returns>The schema-qualified table names.</returns>
    Public Shared Function GetTableNames(sourceDataSource As String,
                                         sourceInitialCatalog As String,
                                         sourceUserID As String,
                                         sourcePassword As String,
                                         UseWindowsCredentials As Boolean) As String()
        ' The restrictions for the Tables schema collection are catalog, schema, table name and
        ' table type, in that order. Nothing leaves schema and name open, and BASE TABLE leaves
        ' views out.
        Dim arrCommands As String() = New String() {sourceInitialCatalog, Nothing, Nothing, "BASE TABLE"}
        ' Unlike GetDatabaseNames, this method catches nothing, so connection or schema errors
        ' reach the caller.
        Dim arrTables As New List(Of String)

        '' Get a connection 
        Using connection As SqlConnection = GetConnection(sourceDataSource, sourceInitialCatalog, sourceUserID, sourcePassword, UseWindowsCredentials)

            '' Open an SQL Connection using the requested credentials
            connection.Open()

            '' Get the schema data for Database tables.
            Dim dt As DataTable = connection.GetSchema(SqlClientMetaDataCollectionNames.Tables, arrCommands)

            '' Iterate through the rows returned.
            For Each dr As DataRow In dt.Rows

                '' IF the table is not a system table, add it to our list.
                If Not dr("table_name").ToString().StartsWith("sysdiagram") Then
                    ' Each entry has the form schema.table, for example dbo.Orders. The export
                    ' later strips the schema with FindDatabasePath or quotes both parts with
                    ' AppHelpers.QuoteNameParts, so both of those calls rely on this format.
                    arrTables.Add(String.Format("{0}.{1}", dr("table_schema"), dr("table_name")))
                End If
            Next
        End Using

        '' return the contents of our list as a string array
        Return arrTables.ToArray()
    End Function

    ''' <summary>
    ''' Gets the names of all the indexes in the requested database.
    ''' </summary>
    ''' <param name="sourceDataSource">The source data source.</param>
    ''' <param name="sourceInitialCatalog">The source initial catalog.</param>
    ''' <param name="sourceUserID">The source user ID.</param>
    ''' <param name="sourcePassword">The source password.</param>
    ''' <param name="UseWindowsCredentials">if set to <c>true</c> [use windows credentials].</param>
    ''' <returns></returns>
    Public Shared Function GetIndexNames(sourceDataSource As String,
                                         sourceInitialCatalog As String,
                                         sourceUserID As String,
                                         sourcePassword As String,
                                         UseWindowsCredentials As Boolean) As String()
        ' A HashSet keeps one entry per index name. The IndexColumns collection returns one row
        ' per indexed column, and indexes on different tables that share a name also collapse into
        ' a single list entry. The array taken from the set is not sorted.
        Dim arrTables As HashSet(Of String)
        Dim result As String()

        '' Get a connection following the user's requests
        Using connection As SqlConnection = GetConnection(sourceDataSource, sourceInitialCatalog, sourceUserID, sourcePassword, UseWindowsCredentials)

            '' Open the connection
            connection.Open()

            connection.GetSchema(SqlClientMetaDataCollectionNames.IndexColumns)

            '' create a set to store the index names
            arrTables = New HashSet(Of String)

            '' Get schema data for the Database table indexes
            Dim dt As DataTable = connection.GetSchema(SqlClientMetaDataCollectionNames.Indexes)

            '' Check through rows for Primary Keys and Actual Indexes
            For Each dr As DataRow In dt.Rows

                ' Rows flagged as primary keys are left out, so the Indexes list only offers
                ' indexes that are not primary keys.
                Dim value As String = dr("INDEX_NAME").ToString()

                '' Exclude Primary Keys
                If dr("PRIMARY_KEY").ToString() <> "YES" Then
                    arrTables.Add(value)
                End If
            Next

            '' Obtain the IndexColumns table elements.
            Dim dataTable As DataTable = connection.GetSchema(SqlClientMetaDataCollectionNames.IndexColumns)

            For Each dr As DataRow In dataTable.Rows
                Dim value As String = dr("INDEX_NAME").ToString()

                ' The same primary key exclusion applies here, and rows whose INDEX_TYPE is 241
                ' are also skipped. Names already added from the Indexes collection are ignored by
                ' the set.
                If dr("PRIMARY_KEY").ToString() <> "YES" AndAlso dr("INDEX_TYPE") <> 241 Then
                    arrTables.Add(value)
                End If
            Next

            '' Return the elements of the set
            result = arrTables.ToArray()

        End Using
        Return result
    End Function

    ''' <summary>
    ''' Gets the foreign key names from SQL server.
    ''' </summary>
    ''' <param name="sourceDataSource">The data source.</param>
    ''' <param name="sourceInitialCatalog">The initial catalog.</param>
    ''' <param name="sourceUserID">Name of the user.</param>
    ''' <param name="sourcePassword">The user password.</param>
    ''' <param name="UseWindowsCredentials">if set to <c>true</c> [use windows credentials].</param>
    ''' <returns>An array of strings containing the relationships in the database.</returns>
    Public Shared Function GetForeignKeyNames(sourceDataSource As String, sourceInitialCatalog As String, sourceUserID As String, sourcePassword As String, UseWindowsCredentials As Boolean) As String()

        '' Object to hold the names.
        Dim dwHash As HashSet(Of String)
        ' Constraint names go into a set, so a name that appears on more than one row of the
        ' ForeignKeys collection is listed only once.
        Dim result As String()

        '' Get a connection following the user's requests
        Using connection As SqlConnection = GetConnection(sourceDataSource, sourceInitialCatalog, sourceUserID, sourcePassword, UseWindowsCredentials)

            '' Open the connection
            connection.Open()

            '' Obtain the ForeignKeys table elements
            Dim dwRelations As DataTable = connection.GetSchema(SqlClientMetaDataCollectionNames.ForeignKeys)

            '' Instantiate the dwhash object.
            dwHash = New HashSet(Of String)

            '' Iterate through the rows obtained
            For Each dRow As DataRow In dwRelations.Rows

                '' Add the constraint name to our dwHash list.
                dwHash.Add(dRow("constraint_name").ToString())
            Next

            result = dwHash.ToArray()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Runs every time another database is picked, including when LoadDatabaseNames selects the
    ''' first one. It empties the three checked lists and refills them with three separate lookups,
    ''' each opening its own connection from the current server, database and login fields. Windows
    ''' authentication is chosen when the combo text equals the WindowsAuth resource string. Checks
    ''' are lost on every change, so selections must be made after the database is chosen.
    ''' </summary>
    Private Sub frmDatabaseViewer_Load(sender As Object, e As EventArgs) Handles DatabaseCombo.SelectedIndexChanged

        '' Clear Tables, Indexes and Relationships
        Me.TablesList.Items.Clear()
        Me.IndexesList.Items.Clear()
        Me.ForeignKeysList.Items.Clear()

        Dim arrTables As String() = GetTableNames(Me.ServerCombo.Text,
                                                  Me.DatabaseCombo.Text,
                                                  Me.UserBox.Text,
                                                  Me.PasswordBox.Text, Me.AuthModeCombo.Text = AppHelpers.Resources.GetString("WindowsAuth"))

        Dim arrIndexedColumns As String() = GetIndexNames(Me.ServerCombo.Text,
                                                          Me.DatabaseCombo.Text,
                                                          Me.UserBox.Text,
                                                          Me.PasswordBox.Text, Me.AuthModeCombo.Text = AppHelpers.Resources.GetString("WindowsAuth"))

        Dim arrFiles As String() = GetForeignKeyNames(Me.ServerCombo.Text,
                                                      Me.DatabaseCombo.Text,
                                                      Me.UserBox.Text,
                                                      Me.PasswordBox.Text, Me.AuthModeCombo.Text = AppHelpers.Resources.GetString("WindowsAuth"))

        '' Put my objects in their respective fields
        Try
            ' Only these AddRange calls are inside the Try; errors raised by the three lookups
            ' above are not caught in this handler.
            Me.TablesList.Items.AddRange(arrTables)
            Me.IndexesList.Items.AddRange(arrIndexedColumns)
            Me.ForeignKeysList.Items.AddRange(arrFiles)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clears the batch flag shared through AppHelpers and cancels a server search that is still
    ''' running. The Finally block of GetSQLServersAsync then resets the search state.
    ''' </summary>
    Private Sub frmDisplayViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        AppHelpers.IsBatchRunning = False
        If _bHasCommenced AndAlso _cts IsNot Nothing Then
            _cts.Cancel()
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is the authentication entry that Reset_Database_Paths treats as Windows
    ''' authentication, clearing and disabling the login boxes. The last server saved by
    ''' LoadDatabaseNames is typed back in before the search starts. GetSQLServersAsync captures
    ''' that text and restores it once the found servers are listed.
    ''' </summary>
    Private Async Sub frmDisplayViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AuthModeCombo.SelectedIndex = 0
        Dim svr As String = My.Settings.SQLServer
        If Not (String.IsNullOrEmpty(svr)) Then
            Me.ServerCombo.Text = svr
        End If

        Await GetSQLServersAsync()
    End Sub

    ''' <summary>
    ''' Each of the six check and uncheck buttons sets every entry of one list through
    ''' pb_selectItems.
    ''' </summary>
    Private Sub pb_selectTable(sender As Object, e As EventArgs) Handles CheckTablesButton.Click
        pb_selectItems(Me.TablesList, CheckState.Checked)
    End Sub

    Private Sub pb_deselectTable(sender As Object, e As EventArgs) Handles UncheckTablesButton.Click
        pb_selectItems(Me.TablesList, CheckState.Unchecked)
    End Sub

    Private Sub pb_selectColumns(sender As Object, e As EventArgs) Handles CheckIndexesButton.Click
        pb_selectItems(Me.IndexesList, CheckState.Checked)
        Dim value As Integer = Me.IndexesList.Items.Count
    End Sub

    Private Sub pb_deselectColumns(sender As Object, e As EventArgs) Handles UncheckIndexesButton.Click
        pb_selectItems(Me.IndexesList, CheckState.Unchecked)
    End Sub

    Private Sub pb_selectFiles(sender As Object, e As EventArgs) Handles CheckForeignKeysButton.Click
        pb_selectItems(Me.ForeignKeysList, CheckState.Checked)
    End Sub

    Private Sub pb_deselectFiles(sender As Object, e As EventArgs) Handles UncheckForeignKeysButton.Click
        pb_selectItems(Me.ForeignKeysList, CheckState.Unchecked)
    End Sub

    Private Sub pb_selectItems(listb As CheckedListBox, cbState As CheckState)
        ' Walks every position of the list and sets it to the given state, whatever its current
        ' check, so the result does not depend on earlier clicks.
        For i As Integer = 0 To listb.Items.Count - 1
            listb.SetItemCheckState(i, cbState)
        Next
    End Sub

    Private Sub Reset_Database_Paths(sender As Object, e As EventArgs) Handles AuthModeCombo.SelectedIndexChanged
        ' Index 0 means Windows authentication: the login boxes are emptied and disabled. Any
        ' other mode keeps their text and enables them. LoadDatabaseNames also decides by index 0,
        ' while the list lookups and the export compare the combo text with the WindowsAuth
        ' resource string.
        Dim WinAuth As Boolean = Me.AuthModeCombo.SelectedIndex = 0
        Me.UserBox.Text = If(WinAuth, String.Empty, Me.UserBox.Text)
        Me.PasswordBox.Text = If(WinAuth, String.Empty, Me.PasswordBox.Text)
        Me.UserBox.Enabled = Not WinAuth
        Me.PasswordBox.Enabled = Not WinAuth
    End Sub

    ''' <summary>
    ''' Returns the part of a schema-qualified name after the first dot.
    ''' </summary>
    ''' <param name="text">The text.</param>
    ''' <returns>The name without its schema.</returns>
    Private Function FindDatabasePath(text As String) As String
        Dim substring As String
        Dim dotCommandIndex As Integer = text.IndexOf("."c)
        ' Only the first dot counts: dbo.Orders gives Orders and a.b.c gives b.c. Text with no
        ' dot, or whose only dot is the last character as in dbo., comes back unchanged. A leading
        ' dot, as in .Orders, gives Orders.
        If dotCommandIndex >= 0 AndAlso dotCommandIndex < text.Length - 1 Then
            substring = text.Substring(dotCommandIndex + 1)
        Else
            substring = text
        End If
        Return substring
    End Function

    ''' <summary>
    ''' Runs the whole export on the UI thread and calls Application.DoEvents and Refresh to keep
    ''' the status visible. The source connection is opened and closed around each reader or scalar
    ''' query. This is needed because sqlCom42 and sqlCon42 are reused throughout, and
    ''' SqlConnection.Open throws when the connection is already open.
    ''' </summary>
    Private Sub btn_viewStart_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        Dim arrInsert() As String = Nothing

        ' Every input is locked for the export. The early returns below re-enable only the
        ' save-to-file check and the export button, while a finished export closes the form.
        AppHelpers.SetEnabled(False, New Control() {Me.SaveToFileCheck, Me.ExportButton, Me.DatabaseCombo, Me.TablesList, Me.IndexesList, Me.ForeignKeysList, Me.IncludeColumnsCheck, Me.CheckTablesButton, Me.CheckIndexesButton, Me.CheckForeignKeysButton, Me.UncheckTablesButton, Me.UncheckIndexesButton, Me.UncheckForeignKeysButton, Me.ServerCombo, Me.AuthModeCombo, Me.UserBox, Me.PasswordBox, Me.RefreshDatabasesButton, Me.SearchServersButton})

        ' Checks after each ExecuteAndCount stop the current loop once this becomes True, so it starts
        ' False for every export.
        AppHelpers.BreakRequested = False

        ' Stays empty when statements run directly. In script mode, every WriteAllText below
        ' appends to this path.
        Dim scriptFilePath As String = String.Empty

        If scriptOnly Then
            Try
                ' Displays a SaveFileDialog so the user can choose the script file
                Dim saveFileDialog1 As SaveFileDialog = Me.SaveScriptDialog
                saveFileDialog1.FileName = String.Empty

                ' The dialog opens in the folder of the last script file. If no script file has
                ' been saved yet, it opens in a subfolder of the user's Personal documents folder.
                Dim valDird As String = My.Settings.ScriptFilename
                If String.IsNullOrEmpty(valDird) Then
                    valDird = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SDFViewer")
                Else
                    valDird = Path.GetDirectoryName(valDird)
                End If

                saveFileDialog1.InitialDirectory = valDird

                saveFileDialog1.Title = AppHelpers.Resources.GetString("SaveTextFile")
                saveFileDialog1.Filter = "SQL Script (*.sql)|*.sql|All Files (*.*)|*.*"
                saveFileDialog1.DefaultExt = "sql"

                saveFileDialog1.AddExtension = True

                ' If the user picked a file, empty it for writing.
                If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    scriptFilePath = saveFileDialog1.FileName
                    My.Settings.ScriptFilename = saveFileDialog1.FileName

                    ' The chosen file is emptied once here because every later write appends to
                    ' it. Without this step, a second export to the same file would leave the old
                    ' script in front of the new one.
                    File.WriteAllText(scriptFilePath, String.Empty)
                    Refresh()
                Else
                    ' Cancelling the dialog, or any error in this block, ends the export before
                    ' anything is read from the server.
                    AppHelpers.SetEnabled(True, New Control() {Me.SaveToFileCheck, Me.ExportButton})
                    Return
                End If

                saveFileDialog1 = Nothing
            Catch Ex As Exception
                MessageBox.Show(Ex.Message)
                AppHelpers.SetEnabled(True, New Control() {Me.SaveToFileCheck, Me.ExportButton})
                Return
            End Try
        End If

        Dim strSQLNew As New StringBuilder
        Dim strSQLScript As New StringBuilder

        ' One command object serves every source query in turn; only its CommandText changes
        ' between uses.
        Dim sqlCom42 As New SqlCommand

        AppHelpers.IsBatchRunning = True

        With Me.ProgressBar
            .Visible = True
            .Style = ProgressBarStyle.Continuous
            .MarqueeAnimationSpeed = 0
        End With

        ' The authentication mode is again taken from the combo text compared with the WindowsAuth
        ' resource string.
        Using sqlCon42 As SqlConnection = GetConnection(Me.ServerCombo.Text,
                                                        Me.DatabaseCombo.Text, Me.UserBox.Text, Me.PasswordBox.Text, Me.AuthModeCombo.Text = AppHelpers.Resources.GetString("WindowsAuth"))

            sqlCom42.CommandType = CommandType.Text
            sqlCom42.Connection = sqlCon42

            Dim j As Integer
            ' j is declared outside the loop because the index pass further down reuses it to walk
            ' every table in the list.
            For Each j In Me.TablesList.CheckedIndices
                ' Per-table state. intSpecialCase is the zero-based position of the identity
                ' column, and bDataTypeCol42 is the position of an ntext or sql_variant column to
                ' leave out of the INSERTs; both are -1 when absent, and only the last such column
                ' found is kept. strIdentityColumn and nIncrID feed the reseed statements after
                ' the data, with 1 as the increment when none is given.
                Dim intSpecialCase As Integer = -1
                Dim bDataTypeCol42 As Integer = -1
                Dim strIdentityColumn As String = String.Empty
                Dim nIncrID As Integer = 1

                ' The field list comes from the dbo.sj_FieldList1 procedure in the source
                ' database. It is called with the table name without its schema and with single
                ' quotes doubled. Its result is read by position: 0 is the name, 1 the type, 2 the
                ' nullability as YES or NO, 3 the default, 4 the length, 5 and 6 the numeric
                ' precision and scale, 7 a one-based position, 8 an identity flag, and 9 and 10
                ' the identity seed and increment.
                sqlCom42.CommandText = "dbo.sj_FieldList1 '" & FindDatabasePath(Me.TablesList.Items.Item(j).ToString()).Replace("'", "''") & "'"

                Me.StatusLabel.Text = AppHelpers.Resources.GetString("Scripting") & Me.TablesList.Items.Item(j).ToString()
                Me.StatusStrip.Refresh()
                ' DoEvents lets the status text repaint, since otherwise the loop holds the UI
                ' thread until the export ends.
                Application.DoEvents()
                Dim strTable42 As String = FindDatabasePath(Me.TablesList.Items.Item(j).ToString())
                ' Name clashes are checked only when writing into the local database. The dialog
                ' leaves its choice in AppHelpers.ExistingTableAction as "Rename", "Cancel", "Skip" or
                ' empty.
                If (Not scriptOnly) AndAlso AppHelpers.TableNames IsNot Nothing Then
                    ' Every match shows the clash dialog. Rename replaces the target name with
                    ' whatever the input box returns. Cancel closes the form and leaves at once,
                    ' which disposes the source connection on the way out of the Using block.
                    For lItem42 As Integer = 0 To AppHelpers.TableNames.GetUpperBound(0)
                        If strTable42 = AppHelpers.TableNames(lItem42) Then
                            Dim objNameClash As New MessageDialogForm()
                            objNameClash.Message = strTable42
                            objNameClash.ShowDialog()
                            Refresh()
                            If AppHelpers.ExistingTableAction = "Rename" Then
                                strTable42 = InputBox(AppHelpers.Resources.GetString("EnterNewName"))
                            End If
                            If AppHelpers.ExistingTableAction = "Cancel" Then
                                Me.Close()
                                Return
                            End If
                        End If
                    Next
                End If

                ' Skip leaves the table out entirely, with no CREATE TABLE and no rows. The choice
                ' is cleared once this table is finished.
                If AppHelpers.ExistingTableAction <> "Skip" Then
                    ' Each column definition is appended with a trailing comma and space, and the
                    ' Length trim after the reader removes the one after the last column.
                    strSQLNew.Append("CREATE TABLE [" & strTable42 & "]" & vbCrLf & "(" & vbCrLf)
                    ' Opened here for the field-list reader and closed right after it, so the
                    ' later queries can open the connection again.
                    sqlCon42.Open()
                    Using sqlDReader42 As SqlDataReader = sqlCom42.ExecuteReader()
                        While sqlDReader42.Read()
                            Dim strTemp3 As String = sqlDReader42(1).ToString()
                            Select Case strTemp3
                                ' A column of this kind stays in CREATE TABLE, but its position is
                                ' recorded so that the INSERT column list and values skip it.
                                ' decimal is renamed to numeric so the numeric cases below write
                                ' precision and scale.
                                Case "ntext", "sql_variant"
                                    bDataTypeCol42 = CInt(sqlDReader42(7) - 1)
                                Case "decimal"
                                    strTemp3 = "numeric"
                            End Select

                            ' Nullability and the default clause are computed once per column and
                            ' reused by every format below. The default text is copied exactly as
                            ' the procedure reports it.
                            Dim strNull As String = If(sqlDReader42(2).ToString() = "YES", " NULL", " NOT NULL")
                            Dim strDefault As String = If(IsDBNull(sqlDReader42(3)), String.Empty, " DEFAULT " & sqlDReader42(3).ToString())
                            ' A positive length marks sized types, and character types become
                            ' their Unicode forms: varchar of length 50 is written as [Name]
                            ' [nvarchar](50) NULL. numeric takes precision and scale instead, as
                            ' in [Price] [numeric](18,2) NOT NULL, and Continue While skips the
                            ' rest of the work for that column.
                            If Not IsDBNull(sqlDReader42(4)) AndAlso sqlDReader42(4) > 0 Then
                                Select Case strTemp3
                                    Case "text"
                                        strTemp3 = "ntext"
                                    Case "char"
                                        strTemp3 = "nchar"
                                    Case "varchar", "sysname"
                                        strTemp3 = "nvarchar"
                                    Case "numeric"
                                        strSQLNew.AppendFormat("[{0}] [{1}]({4},{5}){2}{3}, ", sqlDReader42(0), strTemp3, strNull, strDefault, sqlDReader42(5), sqlDReader42(6))
                                        Continue While
                                End Select

                                ' text, now renamed ntext, and image are written without a length
                                ' even when one was reported.
                                If strTemp3 = "ntext" OrElse strTemp3 = "image" Then
                                    strSQLNew.AppendFormat("[{0}] [{1}]{2}{3}, ", sqlDReader42(0), strTemp3, strNull, strDefault)
                                Else
                                    strSQLNew.AppendFormat("[{0}] [{1}]({2}){3}{4}, ", sqlDReader42(0), strTemp3, sqlDReader42(4), strNull, strDefault)
                                End If
                            ElseIf Not IsDBNull(sqlDReader42(4)) AndAlso sqlDReader42(4) = -1 Then
                                strTemp3 = If(strTemp3 = "varbinary", "image", "ntext")
                                strSQLNew.AppendFormat("[{0}] [{1}]{2}{3}, ", sqlDReader42(0), strTemp3, strNull, strDefault)
                            Else
                                Select Case strTemp3
                                    Case "char"
                                        strTemp3 = "nchar"
                                    Case "varchar"
                                        strTemp3 = "nvarchar"
                                    Case "text"
                                        strTemp3 = "ntext"
                                    Case "smallmoney"
                                        strTemp3 = "money"
                                    Case "xml"
                                        strTemp3 = "ntext"
                                    Case "smalldatetime", "datetime2"
                                        strTemp3 = "datetime"
                                    Case "timestamp"
                                        strTemp3 = "rowversion"
                                    Case "hierarchyid"
                                        strTemp3 = "ntext"
                                    Case "numeric"
                                        strSQLNew.AppendFormat("[{0}] [{1}]({4},{5}){2}{3}, ", sqlDReader42(0), strTemp3, strNull, strDefault, sqlDReader42(5), sqlDReader42(6))
                                        Continue While
                                End Select

                                ' For an identity column, tinyint and smallint are widened to int,
                                ' and a missing seed or increment becomes 1, so seed 1000 with
                                ' increment 5 is written as IDENTITY(1000,5). The column's
                                ' zero-based position, its name and its increment are kept for the
                                ' INSERT and reseed steps.
                                If sqlDReader42(8) = 1 Then
                                    strTemp3 = If(strTemp3 = "tinyint" OrElse strTemp3 = "smallint", "int", strTemp3)
                                    strSQLNew.AppendFormat("[{0}] [{1}]{2}{3} IDENTITY({4},{5}), ", sqlDReader42(0), strTemp3, strNull, strDefault, If(IsDBNull(sqlDReader42(9)), 1, sqlDReader42(9)), If(IsDBNull(sqlDReader42(10)), 1, sqlDReader42(10)))
                                    intSpecialCase = CInt(sqlDReader42(7) - 1)
                                    strIdentityColumn = sqlDReader42(0).ToString()
                                    nIncrID = CInt(If(IsDBNull(sqlDReader42(10)), 1, sqlDReader42(10)))
                                Else
                                    strSQLNew.AppendFormat("[{0}] [{1}]{2}{3}, ", sqlDReader42(0), strTemp3, strNull, strDefault)
                                End If
                            End If
                        End While
                    End Using
                    ' Closed right after the reader so that the next Open on the shared connection
                    ' does not throw.
                    sqlCon42.Close()
                    ' Drops the comma and space after the last column, so "[Name] [nvarchar](50)
                    ' NULL, " ends as "NULL" before the closing parenthesis is added.
                    strSQLNew.Length -= 2
                    strSQLNew.Append(vbCrLf & ")")
                    ' The statement is run or written only when no clash choice is pending or the
                    ' table was renamed.
                    If AppHelpers.ExistingTableAction = String.Empty OrElse AppHelpers.ExistingTableAction = "Rename" Then
                        If scriptOnly Then
                            strScriptFile.AppendLine(strSQLNew.ToString())
                        Else
                            My.Forms.MainForm.ExecuteAndCount(strSQLNew.ToString())
                            ' The break flag is checked after each ExecuteAndCount. Exit For
                            ' leaves the loop over tables, so no further tables are created or
                            ' filled, although the key and index passes below still run.
                            If AppHelpers.BreakRequested Then
                                Exit For
                            End If
                        End If
                        strSQLNew.Clear()
                    End If
                    ' Script mode writes the CREATE TABLE to disk now, before any rows, so the
                    ' file keeps the order of the statements.
                    If scriptOnly Then
                        My.Computer.FileSystem.WriteAllText(scriptFilePath, strScriptFile.ToString(), True)
                        strScriptFile.Clear()
                    End If
                    If Me.IncludeColumnsCheck.Checked Then
                        ' The INSERT prefix is built once per table and then copied for every row.
                        Dim strInsertInto As StringBuilder = New StringBuilder(String.Format("INSERT INTO [{0}] (", strTable42))
                        Dim nCount42 As Integer = 0
                        ' When DatabaseType is None, the identity column is left out of the column
                        ' list and values. Its value is then set through ALTER COLUMN instead of
                        ' SET IDENTITY_INSERT.
                        Dim bSupportsIdentityInsert As Boolean = AppHelpers.DatabaseType <> "None"
                        Dim alISig2 As New List(Of String)
                        ' dbo.sj_IndexList supplies the column names in the order used for the
                        ' column list. The row values are read by position k from SELECT *, so the
                        ' two orders have to agree for values to land in the right columns.
                        sqlCom42.CommandText = String.Format("dbo.sj_IndexList '{0}'", FindDatabasePath(Me.TablesList.Items.Item(j).ToString()).Replace("'", "''"))
                        sqlCon42.Open()
                        Using sqlDReader7 As SqlDataReader = sqlCom42.ExecuteReader()
                            While sqlDReader7.Read()
                                alISig2.Add(sqlDReader7("ORDINAL_POSITION").ToString())
                                ' nCount42 counts every column, including skipped ones, so it
                                ' equals the number of positions the row loop walks.
                                If nCount42 <> bDataTypeCol42 Then
                                    If bSupportsIdentityInsert OrElse nCount42 <> intSpecialCase Then
                                        strInsertInto.Append("[" & sqlDReader7("COLUMN_NAME").ToString() & "], ")
                                    End If
                                End If
                                nCount42 += 1
                            End While
                        End Using

                        sqlCon42.Close()
                        If strInsertInto.Length > 0 Then
                            ' Trims the trailing comma and space and opens the value list, so
                            ' INSERT INTO [T] ([A], [B], becomes INSERT INTO [T] ([A], [B]) VALUES
                            ' (.
                            strInsertInto.Remove(strInsertInto.Length - 2, 2).Append(") VALUES (")
                        End If
                        ' The row count sets the progress maximum. The connection opened here
                        ' stays open for the SELECT * reader below.
                        sqlCom42.CommandText = "SELECT COUNT(*) FROM " & AppHelpers.QuoteNameParts(Me.TablesList.Items.Item(j).ToString())
                        sqlCon42.Open()
                        With Me.ProgressBar
                            .Value = 0
                            .Maximum = CInt(sqlCom42.ExecuteScalar())
                            .Visible = True
                        End With
                        ' The progress bar is redrawn about twenty times per table: 1000 rows give
                        ' a step of 50. Below 20 rows the integer division gives 0 and Math.Max
                        ' turns it into 1, so every row updates the bar.
                        Dim nIncrIndex As Integer = Math.Max(1, Me.ProgressBar.Maximum \ 20)
                        sqlCom42.CommandText = "SELECT * FROM " & AppHelpers.QuoteNameParts(Me.TablesList.Items.Item(j).ToString())

                        Dim nRow As Integer = 0
                        ' Turned on once before the rows, so explicit identity values can be
                        ' inserted, and turned off again after the last row.
                        If intSpecialCase > -1 Then
                            If bSupportsIdentityInsert Then
                                If scriptOnly Then
                                    strScriptFile.AppendLine(String.Format("SET IDENTITY_INSERT [{0}] ON", strTable42))
                                Else
                                    My.Forms.MainForm.ExecuteAndCount(String.Format("SET IDENTITY_INSERT [{0}] ON", strTable42))
                                End If
                            End If
                        End If
                        Using sqlDReader5 As SqlDataReader = sqlCom42.ExecuteReader()
                            While sqlDReader5.Read()
                                ' Each row's statement is the shared prefix followed by every kept
                                ' value, formatted by AppHelpers.FormatSqlValue and separated by
                                ' commas. The last comma is then replaced by a line break and the
                                ' closing parenthesis, for example VALUES (1,'x' followed by a new
                                ' line and ).
                                ReDim Preserve arrInsert(nRow)
                                arrInsert(nRow) = strInsertInto.ToString()
                                For k As Integer = 0 To nCount42 - 1
                                    If k <> bDataTypeCol42 Then
                                        If bSupportsIdentityInsert OrElse k <> intSpecialCase Then
                                            arrInsert(nRow) &= AppHelpers.FormatSqlValue(sqlDReader5(k)) & ","
                                        End If
                                    End If
                                Next
                                arrInsert(nRow) = arrInsert(nRow).Substring(0, arrInsert(nRow).Length - 1) & vbCrLf & ")"
                                If scriptOnly Then
                                    ' In script mode, the quoted Boolean texts 'True' and 'False'
                                    ' are written as 1 and 0, and a semicolon at the end of a line
                                    ' gets a space before the line break.
                                    If arrInsert(nRow).Contains("'True'") Then
                                        arrInsert(nRow) = arrInsert(nRow).Replace("'True'", "1")
                                    End If
                                    If arrInsert(nRow).Contains("'False'") Then
                                        arrInsert(nRow) = arrInsert(nRow).Replace("'False'", "0")
                                    End If
                                    If arrInsert(nRow).Contains(";" & Environment.NewLine) Then
                                        arrInsert(nRow) = arrInsert(nRow).Replace(";" & Environment.NewLine, "; " & Environment.NewLine)
                                    End If
                                    ' Without identity insert support, the identity is reseeded at
                                    ' this row's source identity value before the row is inserted,
                                    ' because the identity column is left out of the INSERT.
                                    If Not bSupportsIdentityInsert AndAlso intSpecialCase > -1 Then
                                        strScriptFile.AppendLine(String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] IDENTITY ({2}, 1)", strTable42, strIdentityColumn, sqlDReader5(intSpecialCase)))
                                        strScriptFile.AppendLine()
                                    End If
                                    strScriptFile.Append(arrInsert(nRow))
                                    strScriptFile.AppendLine()
                                Else
                                    If Not bSupportsIdentityInsert AndAlso intSpecialCase > -1 Then
                                        My.Forms.MainForm.ExecuteAndCount(String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] IDENTITY ({2}, 1)", strTable42, strIdentityColumn, sqlDReader5(intSpecialCase)))
                                    End If
                                    My.Forms.MainForm.ExecuteAndCount(arrInsert(nRow))
                                    ' Exit For here leaves the loop over tables, not only this
                                    ' reader, and the Using block still disposes the reader.
                                    If AppHelpers.BreakRequested Then
                                        sqlCon42.Close()
                                        Exit For
                                    End If
                                End If
                                nRow += 1
                                ' With a step of 50, the bar moves at rows 50, 100, 150 and so on.
                                If nRow Mod nIncrIndex = 0 Then
                                    Me.ProgressBar.Value = nRow
                                    Me.StatusStrip.Refresh()
                                End If
                                ' Appending after every row keeps the buffer down to one row's
                                ' statements, even for large tables.
                                If scriptOnly Then
                                    My.Computer.FileSystem.WriteAllText(scriptFilePath, strScriptFile.ToString(), True)
                                    strScriptFile.Length = 0
                                End If
                            End While
                        End Using
                        sqlCon42.Close()
                        ' After the rows, the identity column is reseeded past the highest copied
                        ' value so that later inserts continue the sequence.
                        If intSpecialCase > -1 Then
                            If bSupportsIdentityInsert Then
                                If scriptOnly Then
                                    ' In script mode, the maximum is read from the source table,
                                    ' which holds the same values that were scripted.
                                    sqlCom42.CommandText = String.Format("SELECT MAX([{0}]) FROM ", strIdentityColumn) & AppHelpers.QuoteNameParts(Me.TablesList.Items.Item(j).ToString())
                                    sqlCon42.Open()
                                    Dim maxValue As Object = sqlCom42.ExecuteScalar()
                                    Dim nNextSeed As Integer = CInt(If(IsDBNull(maxValue), 0, maxValue))
                                    ' The next identity value follows the highest copied value.
                                    ' With a maximum of 120 and an increment of 1, the column
                                    ' becomes IDENTITY(121, 1); an empty table (no maximum)
                                    ' starts at the increment.
                                    nNextSeed += nIncrID
                                    sqlCon42.Close()
                                    strScriptFile.AppendLine(String.Format("SET IDENTITY_INSERT [{0}] OFF", strTable42))
                                    strScriptFile.AppendLine(String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] IDENTITY ({2}, {3})", strTable42, strIdentityColumn, nNextSeed, nIncrID))
                                    My.Computer.FileSystem.WriteAllText(scriptFilePath, strScriptFile.ToString(), True)
                                    strScriptFile.Length = 0
                                Else
                                    ' In direct mode, the maximum is read through
                                    ' AppHelpers.Command from the table just filled in the local
                                    ' database. If that query fails, the message is shown and
                                    ' nTargetSeed stays 0, so the identity restarts at the
                                    ' increment.
                                    My.Forms.MainForm.ExecuteAndCount(String.Format("SET IDENTITY_INSERT [{0}] OFF", strTable42))
                                    Dim nTargetSeed As Integer
                                    Try
                                        AppHelpers.Command.CommandText = String.Format("SELECT MAX([{0}]) FROM [{1}]", strIdentityColumn, strTable42)
                                        Dim maxValue As Object = AppHelpers.Command.ExecuteScalar()
                                        nTargetSeed = CInt(If(IsDBNull(maxValue), 0, maxValue))
                                    Catch ex As Exception
                                        ' No open local database (or no such table there): reported as ExecuteAndCount does.
                                        MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
                                    End Try
                                    nTargetSeed += nIncrID
                                    My.Forms.MainForm.ExecuteAndCount(String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] IDENTITY ({2}, {3})", strTable42, strIdentityColumn, nTargetSeed, nIncrID))
                                End If
                            End If
                        End If
                    End If

                End If
                ' Cleared for every table, so a Skip or Rename choice does not carry over to the
                ' next one.
                AppHelpers.ExistingTableAction = String.Empty
                ' Writes out whatever this table left in the buffer, including the identity
                ' statements written after the rows.
                If scriptOnly Then
                    My.Computer.FileSystem.WriteAllText(scriptFilePath, strScriptFile.ToString(), True)
                    strScriptFile.Length = 0
                End If

            Next

            ' The per-table pass is over, and the progress bar is hidden for the key and index
            ' passes.
            Me.ProgressBar.Visible = False

            ' For each checked foreign key whose column type differs from the referenced column's
            ' type, a tinyint or smallint column on either side is changed to int. Version 9 and
            ' later read the sys catalog views, while older servers read sysforeignkeys and
            ' syscolumns. Both queries give the same column aliases, so one reader loop serves
            ' either version.
            If CDbl(AppHelpers.SqlServerMajorVersion) > 8 Then
                sqlCom42.CommandText = "SELECT fk.name AS constraint_name, OBJECT_NAME(fkc.parent_object_id) AS fk_table, pc.name AS fk_column, OBJECT_NAME(fkc.referenced_object_id) AS pk_table, rc.name AS pk_column, CASE WHEN pc.is_nullable = 1 THEN 'YES' ELSE 'NO' END AS fk_nullable, CASE WHEN rc.is_nullable = 1 THEN 'YES' ELSE 'NO' END AS pk_nullable, 'int' AS fk_new_type, 'int' AS pk_new_type, TYPE_NAME(pc.user_type_id) AS fk_type, TYPE_NAME(rc.user_type_id) AS pk_type, TYPE_NAME(rc.user_type_id) AS pk_type_name FROM sys.foreign_keys fk INNER JOIN sys.foreign_key_columns fkc ON fkc.constraint_object_id = fk.object_id INNER JOIN sys.columns pc ON pc.object_id = fkc.parent_object_id AND pc.column_id = fkc.parent_column_id INNER JOIN sys.columns rc ON rc.object_id = fkc.referenced_object_id AND rc.column_id = fkc.referenced_column_id"
            Else
                sqlCom42.CommandText = "SELECT OBJECT_NAME(fk.constid) AS constraint_name, OBJECT_NAME(fk.fkeyid) AS fk_table, pc.name AS fk_column, OBJECT_NAME(fk.rkeyid) AS pk_table, rc.name AS pk_column, CASE WHEN pc.isnullable = 1 THEN 'YES' ELSE 'NO' END AS fk_nullable, CASE WHEN rc.isnullable = 1 THEN 'YES' ELSE 'NO' END AS pk_nullable, 'int' AS fk_new_type, 'int' AS pk_new_type, TYPE_NAME(pc.xtype) AS fk_type, TYPE_NAME(rc.xtype) AS pk_type, TYPE_NAME(rc.xtype) AS pk_type_name FROM sysforeignkeys fk INNER JOIN syscolumns pc ON pc.id = fk.fkeyid AND pc.colid = fk.fkey INNER JOIN syscolumns rc ON rc.id = fk.rkeyid AND rc.colid = fk.rkey"
            End If

            sqlCon42.Open()
            Using sqlDReader43 As SqlDataReader = sqlCom42.ExecuteReader()
                While sqlDReader43.Read()
                    Dim strAlter As String
                    Dim strConstraint As String = CStr(sqlDReader43("constraint_name"))
                    Dim strFK_Table As String = CStr(sqlDReader43("fk_table"))
                    Dim strFK_Column As String = CStr(sqlDReader43("fk_column"))
                    Dim strLU_Table As String = CStr(sqlDReader43("pk_table"))
                    Dim strLU_Column As String = CStr(sqlDReader43("pk_column"))
                    Dim strFK_Nullable As String = CStr(sqlDReader43("fk_nullable"))
                    Dim strLU_Nullable As String = CStr(sqlDReader43("pk_nullable"))
                    ' The query returns the literal 'int' for both new types, so the third ALTER
                    ' on each side repeats int without the nullability clause.
                    Dim strFK_Type As String = CStr(sqlDReader43("fk_new_type") & String.Empty)
                    Dim strLU_Type As String = CStr(sqlDReader43("pk_new_type") & String.Empty)
                    ' Pairs with equal types need no change, so only mismatched rows reach the
                    ' search through the checked keys.
                    If sqlDReader43("fk_type") <> sqlDReader43("pk_type") Then
                        For Each checkedIndex As Object In Me.ForeignKeysList.CheckedIndices
                            If strConstraint = Me.ForeignKeysList.Items.Item(CInt(checkedIndex)).ToString() Then
                                If sqlDReader43("fk_type") = "tinyint" Or sqlDReader43("fk_type") = "smallint" Then
                                    ' The foreign key side is changed in three steps: its default
                                    ' is dropped, then the column is altered to int, keeping its
                                    ' NULL or NOT NULL setting.
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] DROP DEFAULT", strFK_Table, strFK_Column)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            ' Exit For leaves only the loop over checked keys, and
                                            ' reading continues with the next foreign key row.
                                            Exit For
                                        End If
                                    End If
                                    If strFK_Nullable = "YES" Then
                                        strFK_Nullable = " NULL"
                                    Else
                                        strFK_Nullable = " NOT NULL"
                                    End If
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] int{2}", strFK_Table, strFK_Column, strFK_Nullable)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            Exit For
                                        End If
                                    End If
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] {2}", strFK_Table, strFK_Column, strFK_Type)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            Exit For
                                        End If
                                    End If
                                End If
                                ' The referenced side goes through the same three steps when its
                                ' type is tinyint or smallint.
                                If sqlDReader43("pk_type_name") = "tinyint" Or sqlDReader43("pk_type_name") = "smallint" Then
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] DROP DEFAULT", strLU_Table, strLU_Column)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            Exit For
                                        End If
                                    End If
                                    If strLU_Nullable = "YES" Then
                                        strLU_Nullable = " NULL"
                                    Else
                                        strLU_Nullable = " NOT NULL"
                                    End If
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] int{2}", strLU_Table, strLU_Column, strLU_Nullable)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            Exit For
                                        End If
                                    End If
                                    strAlter = String.Format("ALTER TABLE [{0}] ALTER COLUMN [{1}] {2}", strLU_Table, strLU_Column, strLU_Type)
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strAlter)
                                    Else
                                        My.Forms.MainForm.ExecuteAndCount(strAlter)
                                        If AppHelpers.BreakRequested Then
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End While
            End Using
            sqlCon42.Close()

            ' Index pass over every table in the list, checked or not; only index names checked in
            ' IndexesList are recreated. sp_helpindex returns the index name, its description and
            ' its key columns, and the table name is passed in quoted schema.table form.
            For j = 0 To Me.TablesList.Items.Count - 1
                sqlCom42.CommandText = "EXEC sp_helpindex '" & AppHelpers.QuoteNameParts(Me.TablesList.Items.Item(j).ToString()) & "'"
                sqlCon42.Open()
                Using sqlDReader4 As SqlDataReader = sqlCom42.ExecuteReader()
                    While sqlDReader4.Read()
                        Dim strIndexName As String = CStr(sqlDReader4(0))
                        Dim strIndexDescription As String = CStr(sqlDReader4(1))
                        Dim strIndexKeys As String = CStr(sqlDReader4(2))
                        For Each checkedIndex As Object In Me.IndexesList.CheckedIndices
                            If strIndexName = Me.IndexesList.Items.Item(CInt(checkedIndex)).ToString() Then
                                ' A description containing "primary key" or "unique key" becomes
                                ' an ALTER TABLE constraint on the table name without its schema.
                                ' Every other index is collected as a CREATE INDEX.
                                If strIndexDescription.IndexOf("primary key") >= 0 Then
                                    Dim strPrimarySQL As String = "ALTER TABLE " & AppHelpers.QuoteIdentifier(FindDatabasePath(Me.TablesList.Items.Item(j).ToString())) & " ADD CONSTRAINT [" & strIndexName & "] PRIMARY KEY (" & strIndexKeys & vbCrLf & ")"
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strPrimarySQL)
                                        ' Continue For moves on to the next checked name. In
                                        ' direct mode the same happens unless the break flag is
                                        ' set; then the reader and connection are closed and Exit
                                        ' While ends this table's indexes, after which the loop
                                        ' goes on with the next table.
                                        Continue For
                                    End If
                                    My.Forms.MainForm.ExecuteAndCount(strPrimarySQL)
                                    If Not AppHelpers.BreakRequested Then
                                        Continue For
                                    End If
                                    sqlDReader4.Close()
                                    sqlCon42.Close()
                                    Exit While
                                End If
                                If strIndexDescription.IndexOf("unique key") >= 0 Then
                                    Dim strUniqueSQL As String = "ALTER TABLE " & AppHelpers.QuoteIdentifier(FindDatabasePath(Me.TablesList.Items.Item(j).ToString())) & " ADD CONSTRAINT [" & strIndexName & "] UNIQUE (" & strIndexKeys & vbCrLf & ")"
                                    If scriptOnly Then
                                        strScriptFile.AppendLine(strUniqueSQL)
                                        Continue For
                                    End If
                                    My.Forms.MainForm.ExecuteAndCount(strUniqueSQL)
                                    If Not AppHelpers.BreakRequested Then
                                        Continue For
                                    End If
                                    sqlDReader4.Close()
                                    sqlCon42.Close()
                                    Exit While
                                End If
                                ' sp_helpindex marks descending key columns with (-), so "Name,
                                ' Date(-)" becomes "Name, Date DESC".
                                strIndexKeys = strIndexKeys.Replace("(-)", " DESC")
                                ' Plain indexes are not run here. Each statement ends with a
                                ' semicolon and waits in strSQLScript until after the foreign
                                ' keys.
                                strSQLScript.Append("CREATE INDEX [" & strIndexName & "] ON [" & FindDatabasePath(Me.TablesList.Items.Item(j).ToString()) & "]" & vbCrLf & "(" & vbCrLf & strIndexKeys & vbCrLf & ");")
                            End If
                        Next
                    End While
                End Using
                sqlCon42.Close()
            Next

            ' Foreign key pass. Rows come sorted by constraint and, within each constraint, by
            ' column number from last to first. The update and delete rules are the referential
            ' action descriptions, or on older servers CASCADE or NO_ACTION built from
            ' OBJECTPROPERTY.
            If Val(AppHelpers.SqlServerMajorVersion) > 8 Then
                sqlCom42.CommandText = "SELECT fk.name, OBJECT_NAME(fkc.parent_object_id), pc.name, OBJECT_NAME(fkc.referenced_object_id), rc.name, fk.update_referential_action_desc, fk.delete_referential_action_desc, fkc.constraint_column_id FROM sys.foreign_keys fk INNER JOIN sys.foreign_key_columns fkc ON fkc.constraint_object_id = fk.object_id INNER JOIN sys.columns pc ON pc.object_id = fkc.parent_object_id AND pc.column_id = fkc.parent_column_id INNER JOIN sys.columns rc ON rc.object_id = fkc.referenced_object_id AND rc.column_id = fkc.referenced_column_id ORDER BY fk.name, fkc.constraint_column_id DESC"
            Else
                sqlCom42.CommandText = "SELECT OBJECT_NAME(fk.constid), OBJECT_NAME(fk.fkeyid), pc.name, OBJECT_NAME(fk.rkeyid), rc.name, CASE WHEN OBJECTPROPERTY(fk.constid, 'CnstIsUpdateCascade') = 1 THEN 'CASCADE' ELSE 'NO_ACTION' END, CASE WHEN OBJECTPROPERTY(fk.constid, 'CnstIsDeleteCascade') = 1 THEN 'CASCADE' ELSE 'NO_ACTION' END, fk.keyno FROM sysforeignkeys fk INNER JOIN syscolumns pc ON pc.id = fk.fkeyid AND pc.colid = fk.fkey INNER JOIN syscolumns rc ON rc.id = fk.rkeyid AND rc.colid = fk.rkey ORDER BY OBJECT_NAME(fk.constid), fk.keyno DESC"
            End If
            Try
                sqlCon42.Open()
            Catch ex As Exception
            End Try

            ' Hold the extra columns of a multi-column key until its first column arrives; both
            ' are reset after each statement is built.
            Dim sfields42 As String = String.Empty
            Dim strLUFields As String = String.Empty

            Using sqldReader141 As SqlDataReader = sqlCom42.ExecuteReader()
                While sqldReader141.Read()
                    Dim strConstraint As String = CStr(sqldReader141(0))
                    Me.StatusLabel.Text = AppHelpers.Resources.GetString("Scripting") & strConstraint
                    Me.StatusStrip.Refresh()
                    Dim strFK_Table As String = CStr(sqldReader141(1))
                    Dim strFK_Column As String = CStr(sqldReader141(2))
                    Dim strLU_Table As String = CStr(sqldReader141(3))
                    Dim strLU_Column As String = CStr(sqldReader141(4))
                    Dim strUpdateRule As String = CStr(sqldReader141(5))
                    Dim strDeleteRule As String = CStr(sqldReader141(6))
                    Dim nFields42 As Integer = CInt(sqldReader141(7))
                    ' Underscores become spaces, so NO_ACTION is written as NO ACTION and SET_NULL
                    ' as SET NULL.
                    strUpdateRule = strUpdateRule.Replace("_"c, " "c)
                    strDeleteRule = strDeleteRule.Replace("_"c, " "c)
                    For Each checkedIndex As Object In Me.ForeignKeysList.CheckedIndices
                        If strConstraint = Me.ForeignKeysList.Items.Item(CInt(checkedIndex)).ToString() Then
                            ' Because of the descending order, a two-column key (A, B) referencing
                            ' (X, Y) first yields the row for B and Y, which only prepends the
                            ' quoted B and Y. The row for A then builds FOREIGN KEY (A, B)
                            ' REFERENCES ... (X, Y). A third column is prepended the same way, so
                            ' the columns stay in key order.
                            If nFields42 > 1 Then
                                sfields42 = ", " & AppHelpers.QuoteIdentifier(strFK_Column) & sfields42
                                strLUFields = ", " & AppHelpers.QuoteIdentifier(strLU_Column) & strLUFields
                            Else
                                Dim strForeignKeySQL As String = "ALTER TABLE " & AppHelpers.QuoteIdentifier(strFK_Table) & " ADD CONSTRAINT " & AppHelpers.QuoteIdentifier(strConstraint) & " FOREIGN KEY (" & AppHelpers.QuoteIdentifier(strFK_Column) & sfields42 & ") REFERENCES " & AppHelpers.QuoteIdentifier(strLU_Table) & " (" & AppHelpers.QuoteIdentifier(strLU_Column) & strLUFields & ") ON DELETE " & strDeleteRule & " ON UPDATE " & strUpdateRule & ";"
                                If scriptOnly Then
                                    strScriptFile.AppendLine(strForeignKeySQL)
                                Else
                                    My.Forms.MainForm.ExecuteAndCount(strForeignKeySQL)
                                    If AppHelpers.BreakRequested Then
                                        Exit For
                                    End If
                                End If
                                sfields42 = String.Empty
                                strLUFields = String.Empty
                            End If
                        End If
                    Next
                End While
            End Using

            ' The plain CREATE INDEX statements are emitted last, after tables, data and foreign
            ' keys. The collected text is split on semicolons and blank pieces are dropped. The
            ' script gets each semicolon back, while direct execution sends each statement without
            ' it.
            If scriptOnly Then
                For Each sPos As String In strSQLScript.ToString().Split(New Char() {";"c}).ToList()
                    If Not String.IsNullOrWhiteSpace(sPos) Then
                        strScriptFile.AppendLine(sPos & ";")
                    End If
                Next
            Else
                For Each sPos As String In strSQLScript.ToString().Split(New Char() {";"c}).ToList()
                    If Not String.IsNullOrWhiteSpace(sPos) Then
                        My.Forms.MainForm.ExecuteAndCount(sPos)
                    End If
                Next
            End If

            ' Final write of the foreign key and index statements to the script file.
            If scriptOnly Then
                My.Computer.FileSystem.WriteAllText(scriptFilePath, strScriptFile.ToString(), True)
                strScriptFile.Length = 0
            End If

            ' Closes the shared local connection held in AppHelpers; any error from that is
            ' ignored.
            Try
                AppHelpers.Connection.Close()
            Catch ex As Exception
            End Try

            sqlCon42.Close()
        End Using

        ' After the summary message, the main form rebuilds its tree and this form closes. Close
        ' raises FormClosing, which also clears IsBatchRunning.
        MessageBox.Show(AppHelpers.Resources.GetString("SelectedTablesScripted"), AppHelpers.Resources.GetString("SelectedTablesScripted"), MessageBoxButtons.OK)
        My.Forms.MainForm.RebuildTree()
        Me.Close()
        AppHelpers.IsBatchRunning = False
        Me.SaveToFileCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' The same button starts and cancels a search. While a search runs, a click cancels its token
    ''' and restores the caption, and the running GetSQLServersAsync ends the next time the token is
    ''' checked.
    ''' </summary>
    Private Async Sub btn_findSQL_Click(sender As Object, e As EventArgs) Handles SearchServersButton.Click
        Me.Cursor = Cursors.WaitCursor

        '' A search is running: cancel it
        If _bHasCommenced Then
            _cts.Cancel()
            Me.SearchServersButton.Text = AppHelpers.Resources.GetString("SearchServers").Trim()
            Me.Cursor = Cursors.Default
            Return
        End If

        Me.SearchServersButton.Text = AppHelpers.Resources.GetString("CancelSearch")
        Me.StatusLabel.Text = AppHelpers.Resources.GetString("SearchingServers")
        Application.DoEvents()

        Await GetSQLServersAsync()
    End Sub

    Private Async Function GetSQLServersAsync() As Task
        ' Marks the search as running and creates the token source shared with the search button
        ' and FormClosing. The current server text is captured first so that SelectServer can
        ' restore it after the list is filled.
        _bHasCommenced = True
        _cts = New CancellationTokenSource()
        Dim serverName As String = Me.ServerCombo.Text
        Me.StatusLabel.Text = AppHelpers.Resources.GetString("SearchingServers")
        Me.ProgressBar.Visible = True
        Me.ProgressBar.Style = ProgressBarStyle.Marquee
        Me.ProgressBar.MarqueeAnimationSpeed = 30

        ' A cancelled search ends quietly, and other errors are shown. The Finally block always
        ' clears the running flag, restores the button caption and disposes the token source.
        Try
            Await LoadDataSourcesAsync(_cts.Token)
            SelectServer(serverName)
        Catch ex As OperationCanceledException
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("SQL_Error3"), MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
            ' The status and progress bar are reset only if the status still shows the searching
            ' text, so a status written elsewhere during the search stays in place.
            If Me.StatusLabel.Text = AppHelpers.Resources.GetString("SearchingServers") Then
                Me.StatusLabel.Text = String.Empty
                Me.ProgressBar.Visible = False
                Me.ProgressBar.Style = ProgressBarStyle.Continuous
                Me.ProgressBar.MarqueeAnimationSpeed = 0
            End If
            _bHasCommenced = False
            Me.SearchServersButton.Text = AppHelpers.Resources.GetString("SearchServers").Trim()
            _cts.Dispose()
        End Try
    End Function

    Private Async Function LoadDataSourcesAsync(cancellationToken As CancellationToken) As Task
        Try
            Dim sourceEnumerator As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
            ' GetDataSources runs on a pool thread so the form stays responsive. The token given
            ' to Task.Run only stops the task from starting; otherwise a cancellation is noticed
            ' at ThrowIfCancellationRequested in the loop below, after the enumeration has
            ' returned.
            Dim dataSources As DataTable = Await Task.Run(Function() sourceEnumerator.GetDataSources(), cancellationToken)
            Dim serverNames As New List(Of String)
            For Each row As DataRow In dataSources.Rows
                cancellationToken.ThrowIfCancellationRequested()
                Dim serverName As String = row("ServerName").ToString()
                Dim instanceName As String = row("InstanceName").ToString()
                Dim fullName As String
                ' A default instance is listed by server name alone, and a named instance as
                ' server\instance, for example HOST\INST1.
                If String.IsNullOrEmpty(instanceName) Then
                    fullName = serverName
                Else
                    fullName = String.Format("{0}\{1}", serverName, instanceName)
                End If
                serverNames.Add(fullName)
            Next

            ' After the Await, the code normally continues on the UI thread. The Invoke branch
            ' replaces the list and clears the text. The direct branch adds the names to the
            ' existing items and selects the first one.
            If Me.ServerCombo.InvokeRequired Then
                Me.ServerCombo.Invoke(New Action(Sub()
                                                     Me.ServerCombo.Items.Clear()
                                                     Me.ServerCombo.Text = String.Empty
                                                     Me.ServerCombo.Items.AddRange(serverNames.ToArray())
                                                 End Sub))
            Else
                Me.ServerCombo.Items.AddRange(serverNames.ToArray())
                If Me.ServerCombo.Items.Count > 0 Then
                    Me.ServerCombo.SelectedIndex = 0
                End If
            End If

            ' The search button is turned back on only while the refresh button is enabled.
            If Me.RefreshDatabasesButton.Enabled Then
                Me.SearchServersButton.Enabled = True
            End If
        Catch ex As OperationCanceledException
            Throw
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Restores the server the user had typed. It is selected when it appears in the found list;
    ''' otherwise it is put back as free text. With nothing typed, the first found server is
    ''' selected, if there is one.
    ''' </summary>
    Private Sub SelectServer(serverName As String)
        If Not String.IsNullOrEmpty(serverName) Then
            If Me.ServerCombo.Items.Contains(serverName) Then
                Me.ServerCombo.SelectedItem = serverName
                Return
            End If
            Me.ServerCombo.Text = serverName
            Return
        End If
        If Me.ServerCombo.Items.Count > 0 Then
            Me.ServerCombo.SelectedIndex = 0
        End If
    End Sub

    Private Sub RefreshDatabasesButton_Click(sender As Object, e As EventArgs) Handles RefreshDatabasesButton.Click
        Try
            ' The refresh button stays disabled while databases load. The Finally block re-enables
            ' it and restores the cursor even if loading throws.
            Me.RefreshDatabasesButton.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            LoadDatabaseNames()
        Finally
            Me.Cursor = Cursors.Default
            Me.RefreshDatabasesButton.Enabled = True
        End Try
    End Sub

    Private Sub LoadDatabaseNames()
        Try
            '' Clear the Existing Databases detected
            Me.DatabaseCombo.Items.Clear()
            ' Clearing the database text and the three lists first means a failed load leaves
            ' nothing from the previous server on screen.
            Me.DatabaseCombo.Text = String.Empty

            '' Clear all the SQL objects from the form
            Me.TablesList.Items.Clear()
            Me.IndexesList.Items.Clear()
            Me.ForeignKeysList.Items.Clear()

            '' Save properties
            My.Settings.SQLServer = Me.ServerCombo.Text
            ' The server name is saved before connecting. It is cleared again only when an
            ' exception reaches the Catch below, since GetDatabaseNames shows its own errors and
            ' returns Nothing.
            My.Settings.Save()

            ' Check if User takes windows authentication.
            Dim SQLServerArrt As String() = If(Me.AuthModeCombo.SelectedIndex = 0, GetDatabaseNames(Me.ServerCombo.Text, String.Empty, String.Empty, True), GetDatabaseNames(Me.ServerCombo.Text, Me.UserBox.Text, Me.PasswordBox.Text, False))

            ' Nothing means GetDatabaseNames has already reported an error. Selecting index 0
            ' raises SelectedIndexChanged, which fills the table, index and foreign key lists for
            ' the first database.
            If SQLServerArrt IsNot Nothing Then
                Me.DatabaseCombo.Items.AddRange(SQLServerArrt)
                If Me.DatabaseCombo.Items.Count > 0 Then
                    Me.DatabaseCombo.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("SQL_Error3"), MessageBoxButtons.OK)
            My.Settings.SQLServer = String.Empty
            My.Settings.Save()
        End Try
    End Sub

    Private Sub SaveToFileCheck_CheckedChanged(sender As Object, e As EventArgs) Handles SaveToFileCheck.CheckedChanged
        ' scriptOnly mirrors the check box, and the check box is locked during an export, so the
        ' choice cannot change mid-run.
        Me.scriptOnly = Me.SaveToFileCheck.Checked
    End Sub

    Private Sub OnStatusBarResizeHack_Layout() Handles StatusLabel.TextChanged, Me.ResizeEnd

        '' Get the total width of the status strip
        Dim totalWidth As Integer = Me.StatusStrip.Width

        '' Get the width of the status label text
        Dim myWidth As Integer = TextRenderer.MeasureText(Me.StatusLabel.Text, Me.StatusLabel.Font).Width + 20

        ' Gives the progress bar the strip width left over after the status text plus 20 pixels. A
        ' 600-pixel strip with 180-pixel text leaves 400, and a negative remainder becomes 0.
        Me.ProgressBar.Width = Math.Max(0, totalWidth - myWidth)
    End Sub

    Private Sub AutoWidth(ByVal sender As Object, ByVal e As EventArgs) Handles ServerCombo.TextChanged
        Dim textSize As Size = TextRenderer.MeasureText(Me.ServerCombo.Text, Me.ServerCombo.Font)
        Dim padding As Integer = 20
        Dim originalWidth As Integer = Me.Width
        Dim currentWidth As Integer = Me.ServerCombo.Size.Width
        ' Widens the whole form when the server text no longer fits the combo. Text 250 pixels
        ' wide in a 200-pixel combo adds 250 - 200 + 20 = 70 pixels, and the form is never
        ' narrowed here.
        If textSize.Width + padding > currentWidth Then
            Dim newWidth As Integer = originalWidth + (textSize.Width - currentWidth) + padding
            Me.Width = newWidth
        End If

    End Sub

#End Region

End Class
