' Handles the main form's database maintenance: opening, checking and repairing SQL Server Compact
' files, changing a file's password by compacting it, saving a copy in the 3.5 or 4.0 format, and
' running single SQL statements. All of it shares state held on AppHelpers, such as the connection
' and command objects, DatabasePath, DatabasePassword and DatabaseType. Engine and connection
' objects are created by reflection from one of three loaded assemblies, chosen by the version
' string, and are then used late-bound through Object variables. After a change, the handlers
' refresh the tree, the tables and the status strip so the form matches the file.
Imports System.IO

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

    ''' <summary>
    ''' Loads every row of the Layers table into a new ConstraintData DataSet through the shared
    ''' command and adapter. AddWithKey brings in primary key information, which the command builder
    ''' bound to the adapter needs to generate update statements later. Any failure is shown in a
    ''' message box, and ConstraintData may then be left as the new empty DataSet.
    ''' </summary>
    Public Sub LoadDataSet()
        Try

            With AppHelpers.IndexKeyCommand
                .Connection = AppHelpers.Connection   ' Set the command object's connection '
                .CommandType = CommandType.Text ' Set the command type '
                .CommandText = "SELECT * FROM Layers"  ' Set the command text '
            End With

            ' Set up the data adapter object
            With AppHelpers.IndexKeyAdapter
                .MissingSchemaAction = MissingSchemaAction.AddWithKey
                .SelectCommand = AppHelpers.IndexKeyCommand  ' Set the select command. '
            End With
            ' Fill the dataset with the data returned from the dataadapter's query command.
            ConstraintData = New DataSet
            AppHelpers.IndexKeyCommandBuilder.DataAdapter = AppHelpers.IndexKeyAdapter
            AppHelpers.IndexKeyAdapter.Fill(ConstraintData)
        Catch myExcept As Exception
            MessageBox.Show(myExcept.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on CellValueChanged. Header cells report row index -1, so only
    ''' changes in data rows enable the edit actions.
    ''' </summary>
    Private Sub HandleCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles RecordsGrid.CellValueChanged
        If e.RowIndex >= 0 Then
            EnableEditActions()
        End If
    End Sub

    ''' <summary>
    ''' Opens the list editor modally. If the editor leaves SQL in AppHelpers.PendingSql, the SQL is
    ''' run, then the tree and tables are rebuilt and the node for AppHelpers.NewTableName is
    ''' selected. Errors during this refresh are discarded without a message.
    ''' </summary>
    Private Sub HandleConnectionSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortMenuItem.Click, MenuEntry11.Click
        Dim objFrmLayerSettings As New ListEditorForm
        objFrmLayerSettings.ShowDialog()
        If AppHelpers.PendingSql.Length > 0 Then
            ExecuteAndCount(AppHelpers.PendingSql)
            Try
                RebuildTree()
                CurrentFileName = AppHelpers.NewTableName
                LoadTables()
                SelectTreeNode(CurrentFileName)
            Catch ex As Exception

            End Try
        End If

    End Sub

#Region "Table changes"
    ''' <summary>
    ''' Runs one non-query statement on the shared AppHelpers.Command and returns the rows affected,
    ''' or 0 if it throws. For example, an UPDATE that changes 3 rows returns 3. The connection is
    ''' opened on demand and left open.
    ''' </summary>
    Public Function ExecuteAndCount(ByVal s As String) As Integer
        Dim affectedRows As Integer = 0
        ' Reset on every call, so a caller in a batch sees only the answer given for the latest
        ' statement.
        AppHelpers.BreakRequested = False


        Try
            If AppHelpers.Connection.State = ConnectionState.Closed Then
                AppHelpers.Connection.Open()
            End If
            AppHelpers.Command.CommandText = s
            affectedRows = AppHelpers.Command.ExecuteNonQuery
        Catch e As Exception
            If AppHelpers.IsBatchRunning Then
                ' The continue prompt appears only when AppHelpers.IsBatchRunning is set. Answering No
                ' sets SkipValidation, which every call resets to False first.
                If (MessageBox.Show(String.Format("Problems update values: {0}{1}{2}{3}", e.Message, Environment.NewLine, Environment.NewLine, AppHelpers.Resources.GetString("Do you want to continue?")), _
                 AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
                    AppHelpers.BreakRequested = True
                End If
            Else
                MessageBox.Show(e.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
            End If
            ' The failing SQL text is passed to the status overlay in both the batch case and the
            ' single-statement case.
            ShowStatusOverlay(s)
        End Try
        Return affectedRows
    End Function


#End Region

    ''' <summary>
    ''' Shows the device file browser modally and does nothing with its result.
    ''' </summary>
    Private Sub HandleAboutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile2Item.Click
        Dim afrmSql As New DeviceFileBrowser
        afrmSql.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uses the My.Forms default instance, so the same ExportForm2 object is reused across calls.
    ''' </summary>
    Private Sub HandleViewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry09.Click, MenuEntry36.Click
        My.Forms.ExportForm2.ShowDialog()
    End Sub

#Region "Database import"
    ''' <summary>
    ''' Opens a user-chosen .sdf file, detects its engine version, connects to it (asking for a
    ''' password if the first open fails), then verifies and repairs it.
    ''' </summary>
    Private Sub HandleOpenFileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry05.Click
        Dim dlgOpen As OpenFileDialog = OpenFileDialog1
        dlgOpen.Title = AppHelpers.Resources.GetString("Open SDF/SDS file(s)")
        dlgOpen.Filter = AppHelpers.Resources.GetString("SDF files (*.sdf)|*.sdf|All files (*.*)|*.*")
        dlgOpen.InitialDirectory = AppHelpers.DatabasePath
        dlgOpen.DefaultExt = "sdf"
        dlgOpen.AddExtension = True
        dlgOpen.FileName = AppHelpers.DatabasePath

        If dlgOpen.ShowDialog() <> DialogResult.Cancel Then
            ' Cleared first, so an invalid or unknown file leaves no connection from an earlier
            ' file in place.
            _activeDatabase = Nothing
            Dim sConnection As String
            Dim cnConnSDF As Object = Nothing
            Dim sVersion As String = AppHelpers.GetDatabaseVersion(dlgOpen.FileName)
            Select Case sVersion
                Case "SQLCe40"
                    cnConnSDF = AppHelpers.PrimaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                    _activeDatabase = AppHelpers.PrimaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeConnection")

                Case "SQLCe35"
                    cnConnSDF = AppHelpers.SecondaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                    _activeDatabase = AppHelpers.SecondaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeConnection")

                Case "SQLCe20"
                    cnConnSDF = AppHelpers.TertiaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                    _activeDatabase = AppHelpers.TertiaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeConnection")
                Case "Invalid"
                    MessageBox.Show(String.Format(AppHelpers.Resources.GetString("FilePath does not include a valid database file" & _
                             "1. Click the Open button to open a file in the Open File" & _
                             "dialog box.{0}{1}{0} 2.Select file and then click the Open button.{0} 3. Do" & _
                             "not include a backslash or slash within the brackets if the file is in the current directory."), _
                             Environment.NewLine, dlgOpen.FileName), _
                              AppHelpers.Resources.GetString("Error Message Title"), _
                             MessageBoxButtons.OK)
                    Return
                Case Else
                    ' GetDatabaseVersion is called a second time here to build the message text.
                    MessageBox.Show(AppHelpers.Resources.GetString("Databaset = ") + AppHelpers.GetDatabaseVersion(dlgOpen.FileName), String.Empty, MessageBoxButtons.OK)
                    Return
            End Select
            Windows.Forms.Application.DoEvents()
            Dim dataBase As String = String.Empty

            ' Called outside the Try, on the freshly created connection object.
            _activeDatabase.Close()
            Try


                ' The first attempt uses a short path with no password. Its only job is to find
                ' out whether the file opens; a failure is taken to mean that a password is
                ' needed.
                _activeDatabase.ConnectionString = "Data Source=" + AppHelpers.GetShortPath(dlgOpen.FileName.ToString(), 256) + ";"
                If _activeDatabase.State = ConnectionState.Closed Then
                    _activeDatabase.open()
                End If
            Catch
                ' The database might have a password
                dataBase = InputBox(AppHelpers.Resources.GetString("Database password is requested"), Path.GetFileName(dlgOpen.FileName), String.Empty)
            End Try
            ' The second attempt uses the full path, read-write mode, the password (empty if none
            ' was asked for) and a maximum size of 4091.
            sConnection = "Data Source=" + dlgOpen.FileName + ";Mode=ReadWrite;Password=" + dataBase + ";Max Database Size=4091"

            Try
                _activeDatabase.ConnectionString = sConnection
                If _activeDatabase.State = ConnectionState.Closed Then
                    _activeDatabase.open()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
                Return
            End Try

            ' The engine gets the same connection string, so Verify and Repair work on the same
            ' file with the same password.
            cnConnSDF.LocalConnectionString = sConnection

            Try
                ' For 3.5 and 4.0 files, repair option 2 is tried first and option 1 is the
                ' fallback; 2.0 files use 1 and then 0. Each fallback runs only if Verify still
                ' fails.
                If Not cnConnSDF.Verify() Then
                    Select Case sVersion
                        Case "SQLCe35", "SQLCe40"
                            cnConnSDF.Repair(Nothing, 2)
                            If Not cnConnSDF.Verify() Then
                                cnConnSDF.Repair(Nothing, 1)
                            End If
                        Case "SQLCe20"
                            cnConnSDF.Repair(Nothing, 1)
                            If Not cnConnSDF.Verify() Then
                                cnConnSDF.Repair(Nothing, 0)
                            End If
                    End Select
                End If
                ' The .tmp name comes from AppHelpers.DatabasePath, not from the chosen file. For
                ' example, C:\data\store.sdf gives C:\data\store.tmp.
                Dim dbfile As String = Path.Combine(System.IO.Path.GetDirectoryName(AppHelpers.DatabasePath), System.IO.Path.GetFileNameWithoutExtension(AppHelpers.DatabasePath) + _
                                 ".tmp")
                System.IO.File.Delete(dbfile)
            Catch

            Finally
                ' Any error from Verify, Repair or Delete is swallowed by the empty Catch. The
                ' engine is still disposed, and the finished message is shown anyway.
                cnConnSDF.dispose()

            End Try

            UpdateFileSizeLabel()

            MessageBox.Show(AppHelpers.Resources.GetString("Import has finished"), String.Empty, MessageBoxButtons.OK)
        End If

        dlgOpen = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Compacts the current database with the text the user types, which becomes the new password.
    ''' An empty entry compacts it with no password.
    ''' </summary>
    Private Sub HandleRenameClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry06.Click

        Dim sFilePath As String = InputBox(AppHelpers.Resources.GetString("Create New database name") + Environment.NewLine + Environment.NewLine + _
                   AppHelpers.Resources.GetString("(Folder and db name)"), AppHelpers.Resources.GetString("Save New DB File"))

        Dim sConnection As String = "Data Source=" + AppHelpers.DatabasePath + ";Password=" + AppHelpers.DatabasePassword + _
                                ";Max Database Size=" + AppHelpers.LocaleIdentifier + ";"
        ' The user's entry is placed in the Password field, and the Data Source is left empty.
        Dim sConnection2 As String = "Data Source=;Password=" + sFilePath + ";Max Database Size=" + AppHelpers.LocaleIdentifier + ";"

        Dim cnConnSDF As Object

        Me.Cursor = Cursors.WaitCursor
        Try
            ' Select the correct database type
            Select Case AppHelpers.DatabaseType
                Case "SQLCe40"
                    cnConnSDF = AppHelpers.PrimaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                Case "SQLCe35"
                    cnConnSDF = AppHelpers.SecondaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                Case "SQLCe20"
                    cnConnSDF = AppHelpers.TertiaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
                ' An unknown DatabaseType restores the cursor and exits without changing anything.
                Case Else
                    Me.Cursor = Cursors.Default
                    Return
            End Select

            cnConnSDF.LocalConnectionString = sConnection
            cnConnSDF.Compact(sConnection2)
            ' AppHelpers.DatabasePassword holds the current password. It must be updated before the
            ' connection string below is rebuilt.
            AppHelpers.DatabasePassword = sFilePath
            AppHelpers.Connection.ConnectionString = "Data Source=" + AppHelpers.DatabasePath + ";Password=" + AppHelpers.DatabasePassword + _
                                ";Max Database Size=" + AppHelpers.LocaleIdentifier + ";"
            ' The status strip item chosen by CallerValidator.brl shows tree icon 9 when there is
            ' no password and icon 10 when there is one.
            If sFilePath = String.Empty Then
                StatusStrip1.Items(CallerValidator.brl(319821292)).Image = GetTreeIcons().Images(9)
            Else
                StatusStrip1.Items(CallerValidator.brl(319821292)).Image = GetTreeIcons().Images(10)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

#Region "Save menu commands"
    ''' <summary>
    ''' The plain Save menu entry always writes the 3.5 format.
    ''' </summary>
    Private Sub HandleSaveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry07.Click
        SaveDocument("SQLCe35")
    End Sub

    ''' <summary>
    ''' Save As always writes the 4.0 format.
    ''' </summary>
    Private Sub HandleSaveAsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry08.Click
        SaveDocument("SQLCe40")
    End Sub

    ''' <summary>
    ''' Saves the current database, copying it to a new path if one is chosen, then upgrades it to
    ''' the engine matching Type ("SQLCe35" or "SQLCe40"), verifies it and reconnects. Any other
    ''' Type returns before the dialog is shown.
    ''' </summary>
    Private Sub SaveDocument(ByVal Type As String)
        Dim SaveFileDialog1 As SaveFileDialog = GetExportDialog()
        Dim cnConnSDF As Object

        Select Case Type
            Case "SQLCe35"
                SaveFileDialog1.Title = String.Format(AppHelpers.Resources.GetString("SaveJustFileText"), "SQL Server Compact 3.5")
            Case "SQLCe40"
                SaveFileDialog1.Title = String.Format(AppHelpers.Resources.GetString("SaveJustFileText"), "SQL Server Compact 4.0")
            Case Else
                Exit Sub
        End Select

        SaveFileDialog1.InitialDirectory = AppHelpers.DatabasePath
        SaveFileDialog1.DefaultExt = "sdf"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = AppHelpers.DatabasePath
        SaveFileDialog1.Filter = AppHelpers.Resources.GetString("SDF files (*.sdf)|*.sdf|All files (*.*)|*.*")


        If Not (SaveFileDialog1.ShowDialog() = DialogResult.Cancel) Then
            ' Save file as
            If Not (AppHelpers.DatabasePath = SaveFileDialog1.FileName) Then
                ' The copy overwrites an existing target. Choosing the current path skips the
                ' copy, so the upgrade runs on the open file itself.
                File.Copy(AppHelpers.DatabasePath, SaveFileDialog1.FileName, True)
            End If

            ' Updated before the upgrade, so every later step, and the state left after a failure,
            ' refers to the new path.
            AppHelpers.DatabasePath = SaveFileDialog1.FileName

            If Type = "SQLCe35" Then
                ' The 3.5 engine comes from the secondary assembly and the 4.0 engine from the
                ' primary one, matching the version mapping used when opening files.
                cnConnSDF = AppHelpers.SecondaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
            Else
                cnConnSDF = AppHelpers.PrimaryAssembly.CreateInstance("System.Data.SqlServerCe.SqlCeEngine")
            End If

            cnConnSDF.LocalConnectionString = String.Format("Data Source ={0};Password={1};Max Database Size={2}", AppHelpers.DatabasePath, AppHelpers.DatabasePassword, AppHelpers.LocaleIdentifier)

            Me.Cursor = Cursors.WaitCursor


            Try
                cnConnSDF.Upgrade()

                ' Recovery of corrupted rows (repair option 1) is tried first. Deleting them (0) is
                ' used only if the file still fails Verify.
                If Not cnConnSDF.Verify() Then
                    cnConnSDF.Repair(Nothing, 1)
                End If

                If Not cnConnSDF.Verify() Then
                    cnConnSDF.Repair(Nothing, 0)
                End If

                ' Removes the .tmp file that sits beside the saved database.
                System.IO.File.Delete(Path.Combine(System.IO.Path.GetDirectoryName(AppHelpers.DatabasePath), System.IO.Path.GetFileNameWithoutExtension(AppHelpers.DatabasePath) + ".tmp"))
                AppHelpers.DatabaseType = Type
                ' DatabaseType is set before reconnecting, so later handlers such as the password
                ' change pick the engine that matches the upgraded file.
                AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("Error message text"), MessageBoxButtons.OK)
                Exit Sub
            Finally
                ' Runs even on the Exit Sub above, so the engine is disposed and the cursor is
                ' restored on failure as well.
                cnConnSDF.Dispose()
                Me.Cursor = Cursors.Default
            End Try

            ' These steps run only after a successful upgrade; a failure is reported above.
            Windows.Forms.Application.DoEvents()
            ' The status strip item chosen by CallerValidator.brl shows the new path. The path is
            ' also saved to settings, so it persists after the application closes.
            StatusStrip1.Items(CallerValidator.brl(319821103)).Text = AppHelpers.DatabasePath
            UpdateFileSizeLabel()
            My.Settings.filename = AppHelpers.DatabasePath
            My.Settings.Save()
            RebuildTree()
            ResetView()

            SaveFileDialog1 = Nothing
        End If
    End Sub


#End Region

End Class
