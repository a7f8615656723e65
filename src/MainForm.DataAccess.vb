Imports System.IO

Partial Public NotInheritable Class MainForm
    Inherits Form

#Region "Variable declarations"

#End Region

#Region "SQL Functions"

    Friend Function ExistsByName(ByVal name As String) As Boolean

        Dim strSQL As String = CallerValidator.brl(319841438) & Replace(name, "'", "''") & CallerValidator.brl(319841623)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = strSQL

        Dim result As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            'Execute the command, and return results
            result = CInt(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return (result = 1)

    End Function

    Friend Function ExistsByKey(ByVal key As String) As Boolean

        Dim strSQL As String = CallerValidator.brl(319841438) & Replace(key, "'", "''") & CallerValidator.brl(319841566)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = strSQL

        Dim result As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            result = CInt(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return (result = 1)

    End Function

    Friend Function CountMatching(ByVal condition As String) As Integer

        Dim strSQL As String = CallerValidator.brl(319841779) & condition & CallerValidator.brl(319841670)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = strSQL

        Dim result As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            'Execute the command, and return results
            result = CInt(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return result

    End Function

    Friend Function GetScalarText(ByVal condition As String) As String

        Dim strSQL As String = CallerValidator.brl(319842939) & condition & CallerValidator.brl(319841670)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = strSQL

        Dim result As String
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            'Execute the command, and return results
            result = CStr(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return result

    End Function

    Friend Function HasValueInColumn(ByVal strTableName As String, ByVal ColumnName As String) As Boolean

        Dim strSQL As String = CallerValidator.brl(319842825) & strTableName & CallerValidator.brl(319842991) & ColumnName & CallerValidator.brl(319861375)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = strSQL

        Dim result As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            'Execute the command, and return results
            result = CInt(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try

        Return (result = 1)

    End Function

    Public Sub ResetView()

        GetRecordsGrid.DataSource = Nothing
        GetRecordsGrid.Rows.Clear()
        GetRecordsGrid.Columns.Clear()
        GetRecordsGrid.Refresh()
        GetLogGrid.DataSource = Nothing
        GetLogGrid.Rows.Clear()
        GetLogGrid.Columns.Clear()
        GetLogGrid.Refresh()

        GetQueryResultGrid.DataSource = Nothing
        GetQueryResultGrid.Rows.Clear()
        GetQueryResultGrid.Columns.Clear()
        GetQueryResultGrid.Refresh()
        GetDetailGrid.DataSource = Nothing
        GetDetailGrid.Rows.Clear()
        GetDetailGrid.Columns.Clear()
        GetDetailGrid.Refresh()
        GetSummaryDetailGrid.DataSource = Nothing
        GetSummaryDetailGrid.Rows.Clear()
        GetSummaryDetailGrid.Columns.Clear()
        GetSummaryDetailGrid.Refresh()

        GetApplyButton.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319827339))
        GetNameLabel.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319827347))

        GetApplyButton.Enabled = False
        GetNameLabel.Enabled = False

        GetPathLabel.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828939))

        GetTimeLabel.Visible = True
        GetStatusLabel2.Visible = True

        GetSourcePanel.Enabled = True

        MenuEntry06.Enabled = True
        MenuEntry07.Enabled = True
        MenuEntry08.Enabled = True
        MenuEntry09.Enabled = True
        MenuEntry11.Enabled = True
        MenuEntry18.Enabled = True
        MenuEntry19.Enabled = True
        MenuEntry20.Enabled = True
        MenuEntry26.Enabled = True
        MenuEntry29.Enabled = True
        MenuEntry28.Enabled = True
        MenuEntry32.Enabled = True
        GetRecentFile2Item.Enabled = True

    End Sub

    Friend Function LoadNameList() As String()

        'Initialise the return array
        AppHelpers.TableNames = Nothing

        Try
            FillDataSet(CallerValidator.brl(319842953), Me.RecordData)

            ReDim AppHelpers.TableNames(RecordData.Tables(0).Rows.Count - 1)
            For i As Integer = 0 To RecordData.Tables(0).Rows.Count - 1
                AppHelpers.TableNames(i) = CStr(RecordData.Tables(0).Rows(i)(CallerValidator.brl(319857756)))
            Next

            Return AppHelpers.TableNames

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)))
            Return Nothing
        End Try

    End Function

    Friend Function LoadFormattedItems() As String()

        Try
            FillDataSet(CallerValidator.brl(319843155), Me.IndexData)

            Dim result = From r As DataRow In Me.IndexData.Tables(0).Rows
                         Select String.Format(CallerValidator.brl(319818324),
                                              r(CallerValidator.brl(319858506)),
                                              r(CallerValidator.brl(319818278)),
                                              r(CallerValidator.brl(319857756)))

            Return result.ToArray

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
            Return Nothing
        End Try

    End Function

    Public Function HasRecord(ByVal sTemp As String) As Boolean

        Dim eTemp As String = CallerValidator.brl(319843325) & Replace(sTemp, "'", "''") & CallerValidator.brl(319861375)

        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        AppHelpers.Command.CommandText = eTemp

        Dim iCount As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                AppHelpers.Connection.Open()
            End If

            iCount = CInt(AppHelpers.Command.ExecuteScalar())
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return (iCount = 1)

    End Function

    Public Sub FillDataSetByQuery(ByVal query As String, ByVal data As DataSet)

        GetStatusLabel.Text = String.Empty

        Try
            AppHelpers.QueryCommand.Connection = AppHelpers.Connection
            AppHelpers.QueryCommand.CommandType = CommandType.Text
            AppHelpers.QueryCommand.CommandText = query
            AppHelpers.QueryAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            data.Clear()
            AppHelpers.QueryAdapter.SelectCommand = AppHelpers.QueryCommand
            AppHelpers.QueryCommandBuilder.DataAdapter = AppHelpers.QueryAdapter
            AppHelpers.QueryCommandBuilder.RefreshSchema()
            AppHelpers.QueryAdapter.FillSchema(data, SchemaType.Source)
            AppHelpers.QueryAdapter.Fill(data)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
        End Try

    End Sub

    Public Sub FillDataSetFromTable(ByVal tableName As String, ByVal data As DataSet)

        GetStatusLabel.Text = String.Empty

        Try
            AppHelpers.QueryCommand.Connection = AppHelpers.Connection
            AppHelpers.QueryCommand.CommandType = CommandType.TableDirect
            AppHelpers.QueryCommand.CommandText = tableName
            AppHelpers.QueryAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            data.Clear()
            AppHelpers.QueryAdapter.SelectCommand = AppHelpers.QueryCommand
            AppHelpers.QueryCommandBuilder.DataAdapter = AppHelpers.QueryAdapter
            AppHelpers.QueryCommandBuilder.RefreshSchema()
            AppHelpers.QueryAdapter.FillSchema(data, SchemaType.Source)
            AppHelpers.QueryAdapter.Fill(data)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
        End Try

    End Sub

    Public Sub FillDataSet(ByVal query As String, ByVal data As DataSet)

        GetStatusLabel.Text = String.Empty

        Try
            AppHelpers.QueryCommand.Connection = AppHelpers.Connection
            AppHelpers.QueryCommand.CommandType = CommandType.Text
            AppHelpers.QueryCommand.CommandText = query
            AppHelpers.QueryAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            AppHelpers.QueryAdapter.SelectCommand = AppHelpers.QueryCommand
            data.Clear()
            AppHelpers.QueryAdapter.FillSchema(data, SchemaType.Source)
            AppHelpers.QueryAdapter.Fill(data)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.brl(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
        End Try

    End Sub

#End Region

#Region "Open File Operations"

    Private Sub ShowOpenDialog(ByVal strFileName As String)

        Dim initialDir As String

        If strFileName.Length > 1 Then
            initialDir = Path.GetDirectoryName(strFileName)
            strFileName = Path.GetFileName(strFileName)

        ElseIf SettingsAccess.Settings.DefaultDatabaseLoc <> String.Empty Then
            ' Try the user defined default first (Options Menu)
            initialDir = SettingsAccess.Settings.DefaultDatabaseLoc

        Else
            initialDir = SettingsAccess.Settings.filename

            If initialDir = String.Empty Then
                ' Did not load with a preset database so start in My Documents
                initialDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), CallerValidator.brl(319863903))
            End If

        End If

        With OpenFileDialog1

            .Title = AppHelpers.Resources.GetString(CallerValidator.brl(319851217))
            .FileName = strFileName
            .InitialDirectory = initialDir

            .Filter = AppHelpers.Resources.GetString(CallerValidator.brl(319863041))
            .DefaultExt = CallerValidator.brl(319863069)

            If .ShowDialog() <> Windows.Forms.DialogResult.Cancel Then

                OpenDatabaseFile(OpenFileDialog1.FileName)

            End If

        End With

    End Sub

    Private Sub OpenDatabaseFile(ByVal pfilename As String)

        Try
            If AppHelpers.Connection IsNot Nothing Then
                AppHelpers.Connection.Close()
            End If
        Catch
        End Try

        AppHelpers.DatabasePath = pfilename
        AppHelpers.DatabasePassword = String.Empty

        If Not ConfirmClearReadOnly(AppHelpers.DatabasePath) Then

            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)

            If AppHelpers.DatabaseType <> CallerValidator.brl(319873758) AndAlso AppHelpers.DatabaseType <> CallerValidator.brl(319873762) AndAlso AppHelpers.DatabaseType <> CallerValidator.brl(319862682) Then

                ConnectToDatabase()
                RebuildTree()
                ResetView()
                LoadColumnGrids()

                ' The connection is working so remember the current database
                SettingsAccess.Settings.filename = AppHelpers.DatabasePath
                SettingsAccess.Settings.Save()

                StatusStrip1.Items(CallerValidator.brl(319821103)).Text = AppHelpers.DatabasePath

            Else

                ' Fall back to the last database that was opened
                AppHelpers.DatabasePath = SettingsAccess.Settings.filename

                AppHelpers.DatabaseType = AppHelpers.GetDatabaseVersion(AppHelpers.DatabasePath)

                If AppHelpers.DatabaseType <> CallerValidator.brl(319873758) AndAlso AppHelpers.DatabaseType <> CallerValidator.brl(319873762) AndAlso AppHelpers.DatabaseType <> CallerValidator.brl(319862682) AndAlso Not ConfirmClearReadOnly(AppHelpers.DatabasePath) Then

                    AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
                    ConnectToDatabase()
                    RebuildTree()
                    LoadColumnGrids()

                End If

            End If

            HandleBackupOption()

        End If

        GetTimeLabel.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319827419))
        GetStatusLabel2.Text = AppHelpers.Resources.GetString(CallerValidator.brl(319828604)) & CallerValidator.brl(319853598)
        GetTimeLabel.Refresh()
        GetStatusLabel2.Refresh()

        UpdateFileSizeLabel()
        AppHelpers.ResetTables()

    End Sub

    Private Sub HandleBackupOption()

        Select Case AppHelpers.AutoBackupOption

            Case AppHelpers.Resources.GetString(CallerValidator.brl(319828552))

                Dim backupPath As String = Path.ChangeExtension(AppHelpers.DatabasePath, CallerValidator.brl(319842357))

                If File.Exists(backupPath) Then
                    If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.brl(319828548)) & Environment.NewLine & backupPath, AppHelpers.Resources.GetString(CallerValidator.brl(319828560)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Select
                    End If
                    File.Delete(backupPath)
                End If

                File.Copy(AppHelpers.DatabasePath, backupPath)

            Case AppHelpers.Resources.GetString(CallerValidator.brl(319828524))

                Dim counter As Integer = 1
                Dim numberedPath As String

                Do
                    numberedPath = Path.ChangeExtension(AppHelpers.DatabasePath, String.Format(CallerValidator.brl(319842308), counter))
                    counter += 1
                Loop While File.Exists(numberedPath)

                File.Copy(AppHelpers.DatabasePath, numberedPath, True)

        End Select

    End Sub

#End Region

End Class
