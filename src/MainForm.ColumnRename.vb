Imports System.IO
Imports System.Text

Partial Public NotInheritable Class MainForm
    Inherits Form


#Region "Methods"


    Friend Sub SelectTreeNode(ByVal text As String)
        Me.GetFolderTree.SelectedNode = Me.FindNodeByText(text, Me.GetFolderTree.Nodes)
        Me.GetFolderTree.Select()
    End Sub


    Private Function FindNodeByText(ByVal text As String, ByVal nodes As TreeNodeCollection) As TreeNode
        For Each node As TreeNode In nodes
            If node.Text = text Then Return node
            If node.GetNodeCount(False) > 0 Then
                Dim found = Me.FindNodeByText(text, node.Nodes)
                If found IsNot Nothing Then Return found
            End If
        Next

        Return Nothing
    End Function


#End Region

#Region "Metodos Privados"

    Private Sub LoadSettings()
        If SettingsAccess.Settings.Updated = False Then
            SettingsAccess.Settings.Name = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848146), CallerValidator.DecodeString(319864608), String.Empty)
            SettingsAccess.Settings.KeyString = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848146), CallerValidator.DecodeString(319848096), String.Empty)
            SettingsAccess.Settings.filename = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848076), String.Empty)
            SettingsAccess.Settings.asm31Loc = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848091), String.Empty)
            SettingsAccess.Settings.asm35Loc = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848087), String.Empty)
            SettingsAccess.Settings.asm40Loc = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848291), String.Empty)
            SettingsAccess.Settings.Autosize = CBool(GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848319), CallerValidator.DecodeString(319831273)))
            SettingsAccess.Settings.AutoBackUp = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848258), CallerValidator.DecodeString(319848277))
            SettingsAccess.Settings.Highlight = CBool(GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319848229), CallerValidator.DecodeString(319831273)))
            SettingsAccess.Settings.LCID = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319827489), CallerValidator.DecodeString(319848200))
            SettingsAccess.Settings.SQLServer = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848125), CallerValidator.DecodeString(319877914), String.Empty)
            SettingsAccess.Settings.Recent1 = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848195), CallerValidator.DecodeString(319848209), String.Empty)
            SettingsAccess.Settings.Recent2 = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848195), CallerValidator.DecodeString(319848431), String.Empty)
            SettingsAccess.Settings.Recent3 = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848195), CallerValidator.DecodeString(319848445), String.Empty)
            SettingsAccess.Settings.Recent4 = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848195), CallerValidator.DecodeString(319848395), String.Empty)
            SettingsAccess.Settings.Recent5 = GetSetting(CallerValidator.DecodeString(319840847), CallerValidator.DecodeString(319848195), CallerValidator.DecodeString(319848409), String.Empty)
            SettingsAccess.Settings.Updated = True
            SettingsAccess.Settings.Save()
        End If
    End Sub

    Private Sub OnOpenFileClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry02.Click
        SaveChangesIfModified()
        Dim dialog As New ExportOptionsForm2
        dialog.ShowDialog()
        dialog.Dispose()

        If AppHelpers.DatabasePath <> String.Empty AndAlso File.Exists(AppHelpers.DatabasePath) Then
            Try
                AppHelpers.DatabasePassword = String.Empty
                Me.StatusStrip1.Items(CallerValidator.DecodeString(319821103)).Text = AppHelpers.DatabasePath
                UpdateFileSizeLabel()
                AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
                RebuildTree()
                ResetView()
                LoadColumnGrids()
                SettingsAccess.Settings.filename = AppHelpers.DatabasePath
                SettingsAccess.Settings.Save()
                Me.AddRecentFile(AppHelpers.DatabasePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    Private Sub OnFeedbackClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEntry40.Click
        Try

            Dim Version = If(String.IsNullOrEmpty(NativeMethods.GetServicePack()), CallerValidator.DecodeString(319857516), NativeMethods.GetServicePack())


            Dim Url = CallerValidator.DecodeString(319848407) &
                String.Format(CallerValidator.DecodeString(319848372), ProductVersion) &
                String.Format(CallerValidator.DecodeString(319848340), NativeMethods.GetOSName(), NativeMethods.GetOSVersion()) &
                String.Format(CallerValidator.DecodeString(319847542), Version) &
                String.Format(CallerValidator.DecodeString(319847506), NativeMethods.GetFrameworkVersion()) &
                String.Format(CallerValidator.DecodeString(319847481), NativeMethods.GetProcessorType()) &
                CallerValidator.DecodeString(319847431) &
                String.Format(CallerValidator.DecodeString(319825294), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828787)))

            Process.Start(String.Format(CallerValidator.DecodeString(319847631), Url))

        Catch
            MessageBox.Show(String.Format(CallerValidator.DecodeString(319847576), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828751))), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828763)), MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub OnExportNodeClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        Dim tableName = Me.GetFolderTree.SelectedNode.Parent.Text
        Dim columnName = CStr(Me.GetFolderTree.SelectedNode.Tag)

        RenameColumn(tableName, columnName)
    End Sub

    Private Sub RenameColumn(ByVal tableName As String, ByVal columnName As String)
        Dim newColumnName = InputBox(String.Format(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828322)), columnName), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827226)), columnName)

        If Not String.IsNullOrEmpty(newColumnName) Then
            Dim quotedOldName = AppHelpers.QuoteIdentifier(columnName)
            Dim quotedNewName = AppHelpers.QuoteIdentifier(newColumnName)
            Dim quotedTable = AppHelpers.QuoteIdentifier(tableName)

            '*** Contains the position of the selected index
            Dim nodeIndex = If(Me.GetFolderTree.SelectedNode.Level = 3, Me.GetFolderTree.SelectedNode.Parent.Index, If(Me.GetFolderTree.SelectedNode.Level = 2, Me.GetFolderTree.SelectedNode.Index, 0))

            '*** Contains the position of the index to change in columns collection
            Dim columnPosition = CountMatching(tableName)

            '*** Contains the cut name fields
            Dim columnNames = GetColumnValues(tableName)

            Dim data = New DataSet
            Dim columnRow As DataRow

            FillDataSet(CallerValidator.DecodeString(319847801) & tableName & CallerValidator.DecodeString(319826822) & columnName & CallerValidator.DecodeString(319861375), data)
            columnRow = data.Tables(0).Rows(0)

            Dim separator = CallerValidator.DecodeString(319857878) & Environment.NewLine

            Dim script As StringBuilder

            If columnPosition >= columnRow(CallerValidator.DecodeString(319858579)) Then
                '*** alterar tabla original, cambiar indice, crear tabla nueva, insertar informacion
                Dim tempTableName = tableName & CallerValidator.DecodeString(319832687)
                Dim suffix = 1
                While AppHelpers.TableExists(tempTableName)
                    tempTableName = String.Format(CallerValidator.DecodeString(319832699), tableName, suffix)
                    suffix += 1
                End While

                Dim quotedTempTable = AppHelpers.QuoteIdentifier(tempTableName)
                script = New StringBuilder(CallerValidator.DecodeString(319852661) & quotedTempTable & CallerValidator.DecodeString(319859861))

                '*** tabla temporal
                Dim rowValues = AppHelpers.BuildRowStrings(tableName, columnName, newColumnName)
                script.Append(String.Join(CallerValidator.DecodeString(319861417), rowValues))
                script.Append(CallerValidator.DecodeString(319858239) & separator)

                Dim insertScripts() As String
                If AppHelpers.DatabaseType = CallerValidator.DecodeString(319861262) Then
                    insertScripts = Me.BuildDelimitedRows(tableName, separator, tempTableName, columnName, newColumnName)
                Else
                    insertScripts = GenerateInsertScripts(tableName, separator, tempTableName, columnName, newColumnName)
                End If


                script.Append(String.Join(String.Empty, insertScripts))
                script.Append(String.Format(CallerValidator.DecodeString(319832653), quotedTable) & separator)
                script.Append(String.Format(CallerValidator.DecodeString(319832658), quotedTempTable, quotedTable) & separator)

            Else 'cambio al final de la tabla

                Dim flagValue As String = columnRow(CallerValidator.DecodeString(319855996)).ToString

                script = New StringBuilder(String.Format(CallerValidator.DecodeString(319832628), quotedTable, quotedNewName))
                Dim definition = AppHelpers.BuildColumnDefinition(columnRow)
                definition = definition.Replace(CallerValidator.DecodeString(319855252), CallerValidator.DecodeString(319878457))
                script.Append(definition)
                script.Append(separator)

                If flagValue = CallerValidator.DecodeString(319861073) Then
                    script.Insert(0, String.Format(CallerValidator.DecodeString(319832595), quotedTable, quotedOldName) & separator)
                Else
                    script.Append(String.Format(CallerValidator.DecodeString(319832777), quotedTable, quotedNewName, quotedOldName) & separator)
                    script.Append(String.Format(CallerValidator.DecodeString(319832595), quotedTable, quotedOldName) & separator)
                End If

                If columnRow(CallerValidator.DecodeString(319868532)).ToString = CallerValidator.DecodeString(319844752) Then
                    script.Append(CallerValidator.DecodeString(319859739) & quotedTable & CallerValidator.DecodeString(319860212) & quotedNewName & CallerValidator.DecodeString(319860185))
                    script.Append(AppHelpers.BuildColumnDefinition(columnRow) & separator)
                End If
            End If

            '*** I'm going to change the references in Constraints, ForeignKeys 
            Dim constraintScript = New StringBuilder
            Dim dropConstraintScript = New StringBuilder
            Dim constraintNames As New List(Of String)

            data.Clear()
            FillDataSet(CallerValidator.DecodeString(319832744) & tableName & CallerValidator.DecodeString(319833084), data)

            For Each nameRow As DataRow In data.Tables(0).Rows
                constraintNames.Add(nameRow(CallerValidator.DecodeString(319858506)).ToString)
            Next

            For Each constraintName In constraintNames ' all constraints and foreignkeys

                Dim quotedConstraint = AppHelpers.QuoteIdentifier(constraintName)

                data.Clear()
                'Get Constraints 
                FillDataSet(CallerValidator.DecodeString(319825492) & constraintName & CallerValidator.DecodeString(319825596) & tableName & CallerValidator.DecodeString(319825541), data)
                Dim constraintType = If(data.Tables(0).Rows(0)(CallerValidator.DecodeString(319876839)) = -1, CallerValidator.DecodeString(319876824), CallerValidator.DecodeString(319876852))

                constraintScript.Append(constraintType & CallerValidator.DecodeString(319857712) & constraintName & CallerValidator.DecodeString(319857743) & tableName & CallerValidator.DecodeString(319857709))

                For Each keyRow As DataRow In data.Tables(0).Rows
                    If keyRow(CallerValidator.DecodeString(319858579)) > 1 Then constraintScript.Append(CallerValidator.DecodeString(319857703))
                    Dim keyColumn = keyRow(CallerValidator.DecodeString(319857672)).ToString

                    If keyColumn = columnName Then keyColumn = newColumnName
                    constraintScript.Append(CallerValidator.DecodeString(319857712) & keyColumn & CallerValidator.DecodeString(319857690) & If(keyRow(CallerValidator.DecodeString(319857683)) = 1, CallerValidator.DecodeString(319830349), CallerValidator.DecodeString(319825745)))
                Next
                constraintScript.Append(CallerValidator.DecodeString(319858239) & separator)
                dropConstraintScript.Append(CallerValidator.DecodeString(319857868) & quotedTable & CallerValidator.DecodeString(319857886) & quotedConstraint & separator)
            Next

            '*** Procedures/triggers/views
            Dim createIndexScript = New StringBuilder
            Dim dropIndexScript = New StringBuilder

            '* views sobre la tabla

            data.Clear()
            FillDataSet(String.Format(CallerValidator.DecodeString(319833043), tableName), data)

            For Each indexRow As DataRow In data.Tables(0).Rows
                Dim indexName As String = indexRow(CallerValidator.DecodeString(319858506)).ToString

                Dim indexData = New DataSet
                FillDataSet(String.Format(CallerValidator.DecodeString(319825708), indexName, tableName), indexData)

                Dim indexOption = indexData.Tables(0).Rows(0)(CallerValidator.DecodeString(319851702)).ToString
                Dim indexColumns As New List(Of String)

                For Each indexColumnRow As DataRow In indexData.Tables(0).Rows
                    Dim indexColumn = indexColumnRow(CallerValidator.DecodeString(319857672)).ToString
                    If indexColumn = columnName Then indexColumn = newColumnName
                    indexColumns.Add(AppHelpers.QuoteIdentifier(indexColumn))
                Next

                createIndexScript.Append(String.Format(CallerValidator.DecodeString(319832316), quotedTable, AppHelpers.QuoteIdentifier(indexName), indexOption, String.Join(CallerValidator.DecodeString(319857703), indexColumns)) & separator)
                dropIndexScript.Append(String.Format(CallerValidator.DecodeString(319832239), quotedTable, AppHelpers.QuoteIdentifier(indexName)) & separator)
            Next

            '*** MultiTableReferences
            Dim foreignKeyScript = New StringBuilder
            Dim dropForeignKeyScript = New StringBuilder

            data.Clear()

            FillDataSet(CallerValidator.DecodeString(319859643) & tableName & CallerValidator.DecodeString(319858939) & tableName & CallerValidator.DecodeString(319858955), data)

            Dim tables(data.Tables(0).Rows.Count - 1) As String

            For index = 0 To data.Tables(0).Rows.Count - 1
                tables(index) = CStr(data.Tables(0).Rows(index)(CallerValidator.DecodeString(319859507)))
            Next

            For n As Integer = 0 To tables.GetUpperBound(0)
                data.Clear()
                FillDataSet(CallerValidator.DecodeString(319859180) & tables(n) & CallerValidator.DecodeString(319860438) & tables(n) & CallerValidator.DecodeString(319860612), data)

                Dim referencedColumns = New StringBuilder
                Dim sourceColumns = New StringBuilder

                For rowIndex = 0 To data.Tables(0).Rows.Count - 1 Step 2

                    Dim value As Object
                    If data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319858579)) > 1 Then
                        value = data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859794))
                        If data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859950)) = tableName AndAlso value = columnName Then value = newColumnName
                        referencedColumns.Insert(0, CallerValidator.DecodeString(319857703) & AppHelpers.QuoteIdentifier(CStr(value)))
                        value = data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319859748))
                        If data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319859850)) = tableName AndAlso value = columnName Then value = newColumnName
                        sourceColumns.Insert(0, CallerValidator.DecodeString(319857703) & AppHelpers.QuoteIdentifier(CStr(value)))
                    Else
                        Dim keyName = AppHelpers.QuoteIdentifier(CStr(data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859507))))
                        If keyName.StartsWith(CallerValidator.DecodeString(319859723)) AndAlso keyName.EndsWith(CallerValidator.DecodeString(319859715)) Then
                            keyName = CallerValidator.DecodeString(319857712) & keyName & CallerValidator.DecodeString(319858072)
                        End If
                        foreignKeyScript.Append(CallerValidator.DecodeString(319859739) & AppHelpers.QuoteIdentifier(CStr(data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859950)))) & CallerValidator.DecodeString(319859914) & keyName & CallerValidator.DecodeString(319859921))
                        value = data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859794))
                        If data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859950)) = tableName AndAlso value = columnName Then value = newColumnName
                        foreignKeyScript.Append(AppHelpers.QuoteIdentifier(CStr(value)) & referencedColumns.ToString & CallerValidator.DecodeString(319859878) & AppHelpers.QuoteIdentifier(CStr(data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319859850)))) & CallerValidator.DecodeString(319859861))
                        value = data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319859748))
                        If data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319859850)) = tableName AndAlso value = columnName Then value = newColumnName
                        foreignKeyScript.Append(AppHelpers.QuoteIdentifier(CStr(value)) & sourceColumns.ToString & CallerValidator.DecodeString(319858239))
                        If data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319860078)) <> String.Empty Then
                            foreignKeyScript.Append(CallerValidator.DecodeString(319860080) & data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319860078)))
                        Else
                            foreignKeyScript.Append(CallerValidator.DecodeString(319860034))
                        End If
                        If data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319860013)) <> String.Empty Then
                            foreignKeyScript.Append(CallerValidator.DecodeString(319860031) & data.Tables(0).Rows(rowIndex)(CallerValidator.DecodeString(319860013)))
                        Else
                            foreignKeyScript.Append(CallerValidator.DecodeString(319859969))
                        End If
                        foreignKeyScript.Append(separator)
                        referencedColumns.Clear()
                        sourceColumns.Clear()
                        dropForeignKeyScript.Append(CallerValidator.DecodeString(319859739) & AppHelpers.QuoteIdentifier(CStr(data.Tables(0).Rows(rowIndex + 1)(CallerValidator.DecodeString(319859950)))) & CallerValidator.DecodeString(319860204) & keyName & separator)
                    End If

                Next
            Next

            For Each statement In dropForeignKeyScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            For Each statement In dropIndexScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            For Each statement In dropConstraintScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            For Each statement In script.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            '*** I change the name of the column in cut names in Indexes, ForeignKeys, UniqueConstraints
            ' and all the constraints and DRI in other tables that have an reference with the table

            columnNames(System.Array.IndexOf(columnNames, columnName)) = newColumnName

            AppHelpers.SyncTableSchema(columnNames, tableName) '*** cut names

            For Each statement In createIndexScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            For Each statement In foreignKeyScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            For Each statement In constraintScript.ToString.Split({separator}, StringSplitOptions.RemoveEmptyEntries)
                ExecuteAndCount(statement.Trim)
            Next

            CallByName(AppHelpers.Connection, CallerValidator.DecodeString(319861280), CallType.Method)
            RebuildTree()
            Me.GetFolderTree.Nodes(0).Nodes(0).Nodes(nodeIndex).Expand()
            ResetView()
            LoadTables()
            LoadColumnGrids()

        End If
    End Sub

    Private Sub OnLoadNodeClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogMenuItem.Click
        Dim nodeText = Me.GetFolderTree.SelectedNode.Text
        Dim nodeTag = CStr(Me.GetFolderTree.SelectedNode.Tag)
        RenameColumnWithKeys(nodeTag, nodeText)
    End Sub


#End Region

End Class
