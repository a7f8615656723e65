' Implements the tree and grid menu commands for the objects under one category of the folder
' tree, plus functions that turn metadata rows into text lines. Each command reads the selected
' node or CurrentFileName, may open a dialog, and runs the statement the dialog leaves in a shared
' AppHelpers field (PendingSql, OrderEditorSql or PendingQuery) through ExecuteAndCount. After
' running, it calls a method on AppHelpers.Connection by name and refreshes the tree, view or
' grids. The shared fields must be cleared after use so a later dialog does not rerun old text.
' The builder functions fill the shared _dataSet through FillDataSet and return string arrays, or
' Nothing after showing any error.
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Data.SqlClient
Imports OpenNETCF.Desktop.Communication
Imports System.Runtime.InteropServices

Partial Public NotInheritable Class MainForm
    Inherits Form

    'Deleting an object
    Private Sub DeleteSelectedItem(ByVal sender As Object, ByVal e As EventArgs) Handles FilterMenuItem.Click
        ' Acts only when a second-level node is selected whose parent's text equals a given
        ' resource string. Any other selection does nothing.
        If GetFolderTree().SelectedNode.Level = 2 Then
            If GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319827335)) Then
                CurrentFileName = GetFolderTree().SelectedNode.Text
                If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.GetText(319828022)) & CurrentFileName, AppHelpers.Resources.GetString(CallerValidator.GetText(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Pending edits are offered for saving before the object is dropped. Whether
                    ' or not the user saves, the modified flag and the Apply and Cancel buttons
                    ' are reset, so the form no longer treats edits to the removed object as
                    ' pending.
                    If IsModified Then
                        If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.GetText(319861520)), AppHelpers.Resources.GetString(CallerValidator.GetText(319861739)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Call SaveData()
                        End If
                        IsModified = False
                        GetApplyButton().Enabled = False
                        GetCancelButton().Enabled = False
                    End If
                    ' The drop statement is a fixed text from CallerValidator followed by the
                    ' quoted current name. DeleteRow builds the same statement.
                    ExecuteAndCount(CallerValidator.GetText(319852643) & AppHelpers.QuoteIdentifier(CurrentFileName))
                    ' A method on AppHelpers.Connection is invoked by name once the statements
                    ' have run. The other handlers here make the same call after ExecuteAndCount.
                    CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
                    ' The tree is rebuilt before the view is reset, so the removed node is gone
                    ' before the view refreshes.
                    RebuildTree()
                    ResetView()
                    ' Both status labels are overwritten with fixed texts after every confirmed
                    ' drop.
                    GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319827419))
                    GetStatusLabel2().Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319828604)) + CallerValidator.GetText(319853598)
                End If
            End If
        End If
    End Sub

    'Opening the object
    Private Sub ShowSelectedItemInfo(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomInMenuItem.Click
        ' Uses the same node test as the drop command. It only opens a PromptDialog titled with a
        ' resource text plus the name, and nothing is run afterwards.
        If GetFolderTree().SelectedNode.Level = 2 Then
            If GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319827335)) Then
                CurrentFileName = GetFolderTree().SelectedNode.Text
                Dim form = New PromptDialog()
                form.Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319828138)) & CurrentFileName
                form.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unsaved changes are handled before CurrentFileName moves to the selected node. The edit
    ''' dialog is then opened with that name and its first option checked.
    ''' </summary>
    Private Sub EditSelectedItem(ByVal sender As Object, ByVal e As EventArgs) Handles ViewMenuItem.Click
        If GetFolderTree().SelectedNode.Level = 2 Then
            If GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319827335)) Then
                SaveChangesIfModified()
                CurrentFileName = GetFolderTree().SelectedNode.Text
                Dim f As New ReportOptionsForm
                f.GetNameTextBox().Text = CurrentFileName
                f.GetOptionCheckA().Checked = True
                f.ShowDialog()
                ' The dialog returns its statement through AppHelpers.PendingSql. An empty value
                ' means nothing is to be run.
                If (AppHelpers.PendingSql.Length > 0) Then
                    ' If the returned text contains one marker but not a second, the marker is
                    ' removed and the text runs. A follow-up statement is then built from fixed
                    ' texts, the quoted name and AppHelpers.ServerName, and run as well. Otherwise
                    ' the returned text runs unchanged.
                    If AppHelpers.PendingSql.Contains(CallerValidator.GetText(319860140)) AndAlso Not AppHelpers.PendingSql.Contains(CallerValidator.GetText(319868794)) Then
                        AppHelpers.PendingSql = AppHelpers.PendingSql.Replace(CallerValidator.GetText(319860140), String.Empty)
                        ExecuteAndCount(AppHelpers.PendingSql)
                        AppHelpers.PendingSql = CallerValidator.GetText(319859739) + AppHelpers.QuoteIdentifier(CurrentFileName) + CallerValidator.GetText(319860212) + AppHelpers.ServerName
                        ExecuteAndCount(AppHelpers.PendingSql)
                    Else
                        ExecuteAndCount(AppHelpers.PendingSql)
                    End If
                    CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
                    ' Both shared fields are emptied so the next dialog starts without a leftover
                    ' statement or server name.
                    AppHelpers.PendingSql = String.Empty
                    AppHelpers.ServerName = String.Empty
                    Dim ind As Integer
                    ' Records which child to reopen: the parent's index for a third-level node,
                    ' otherwise the node's own index.
                    If GetFolderTree().SelectedNode.Level = 3 Then
                        ind = GetFolderTree().SelectedNode.Parent.Index
                    Else
                        ind = GetFolderTree().SelectedNode.Index
                    End If

                    RebuildTree()
                    ' The saved index is applied to the rebuilt tree, so this relies on the
                    ' children under Nodes(0).Nodes(0) keeping their order. For example, if the
                    ' third object was selected, ind is 2 and Nodes(0).Nodes(0).Nodes(2) is
                    ' expanded.
                    GetFolderTree().Nodes(0).Nodes(0).Nodes(ind).Expand()
                    ResetView()
                    LoadTables()

                End If
            End If
        End If
    End Sub

    'Display the objects settings
    Private Sub EditNode(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsMenuItem.Click
        ' The editor is created before any selection test, so it opens for every selection. A
        ' matching second-level node prefills the combo box with its name. A third-level node uses
        ' its parent's text as the name and passes its Tag string to SetPendingSelection. Any
        ' other selection leaves CurrentFileName unchanged.
        Dim SocketPropertiestForm As New OrderEditorForm

        If GetFolderTree().SelectedNode.Level = 2 Then
            If GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.GetText(319827335)) Then
                CurrentFileName = GetFolderTree().SelectedNode.Text
                SocketPropertiestForm.SourceComboBox.Text = CurrentFileName
            End If
        End If

        If GetFolderTree().SelectedNode.Level = 3 Then
            CurrentFileName = GetFolderTree().SelectedNode.Parent.Text
            SocketPropertiestForm.SourceComboBox.Text = CurrentFileName
            SocketPropertiestForm.SetPendingSelection(CType(GetFolderTree().SelectedNode.Tag, String))
        End If

        SocketPropertiestForm.ShowDialog()

        ' The editor returns its statement through AppHelpers.OrderEditorSql. An empty value means the
        ' dialog was cancelled.
        If (AppHelpers.OrderEditorSql.Length > 0) Then
            ExecuteAndCount(AppHelpers.OrderEditorSql)
            CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
            ' The result is cleared before refreshing, then the tree is rebuilt and the column
            ' grids reloaded.
            AppHelpers.OrderEditorSql = String.Empty
            RebuildTree()
            LoadColumnGrids()
        End If
    End Sub

    ''' <summary>
    ''' Opens the same editor as EditNode without reading the tree; the combo box is filled from
    ''' whatever CurrentFileName already holds. A non-empty result is run, and only the column grids
    ''' are refreshed, not the tree.
    ''' </summary>
    Private Sub AddItem(ByVal sender As Object, ByVal e As EventArgs) Handles TreeMenuItem.Click
        SaveChangesIfModified()
        Dim SocketPropertiestForm As New OrderEditorForm

        SocketPropertiestForm.SourceComboBox.Text = CurrentFileName
        SocketPropertiestForm.ShowDialog()

        If (AppHelpers.OrderEditorSql.Length > 0) Then
            ExecuteAndCount(AppHelpers.OrderEditorSql)
            CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
            AppHelpers.PendingSql = String.Empty
            LoadColumnGrids()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same dialog and prefill as EditSelectedItem, but takes the name from
    ''' CurrentFileName. The result always runs unchanged, with no marker handling, and is followed
    ''' by a tree rebuild and view reset.
    ''' </summary>
    Private Sub AddEntry(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem11.Click
        SaveChangesIfModified()

        Dim aInsertLayoutForm As New ReportOptionsForm

        aInsertLayoutForm.GetNameTextBox().Text = CurrentFileName
        aInsertLayoutForm.GetOptionCheckA().Checked = True

        aInsertLayoutForm.ShowDialog()

        If (AppHelpers.PendingSql.Length > 0) Then
            ExecuteAndCount(AppHelpers.PendingSql)
            CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
            AppHelpers.PendingSql = String.Empty
            RebuildTree()
            ResetView()
        End If
    End Sub

    Private Sub DeleteRow(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem12.Click
        SaveChangesIfModified()

        ' A log grid with exactly one row leads to dropping the whole object, after the same
        ' confirmation and statement as DeleteSelectedItem. Otherwise a single column is removed
        ' instead.
        If GetLogGrid().Rows.Count = 1 Then
            If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.GetText(319828022)) & CurrentFileName, AppHelpers.Resources.GetString(CallerValidator.GetText(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ExecuteAndCount(CallerValidator.GetText(319852643) & AppHelpers.QuoteIdentifier(CurrentFileName))
                CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
                RebuildTree()
                ResetView()
            Else
                Return
            End If
        Else
            ' The column is found from the current cell of the records grid. For example, if the
            ' current cell sits in column index 3, that column's header text is quoted and passed
            ' to UpdateField with the quoted object name.
            Dim col As Integer = Me.GetRecordsGrid().CurrentCell.ColumnIndex
            Dim Column As String = Me.GetRecordsGrid().Columns(col).HeaderText

            If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.GetText(319827999)) + Column, AppHelpers.Resources.GetString(CallerValidator.GetText(319828013)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Call UpdateField(AppHelpers.QuoteIdentifier(CurrentFileName), AppHelpers.QuoteIdentifier(Column))
                ' Tables are reloaded before the column grids, matching the order used in
                ' EditSelectedItem.
                LoadTables()
                LoadColumnGrids()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles two menu items. The pairing dialog is prefilled with CurrentFileName, and its
    ''' statement comes back through AppHelpers.PendingQuery.
    ''' </summary>
    Private Sub RunBatchDialog(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem1.Click, MenuItem22.Click
        Dim find As New ItemPairingForm()

        find.LeftCategoryComboBox.Text = CurrentFileName

        find.ShowDialog()
        ' Any exception while running or refreshing is caught with no message. If it occurs before
        ' the clearing step, PendingQuery keeps its text.
        Try
            If (AppHelpers.PendingQuery.Length > 0) Then
                ExecuteAndCount(AppHelpers.PendingQuery)
                CallByName(AppHelpers.Connection, CallerValidator.GetText(319861280), CallType.Method)
                AppHelpers.PendingQuery = String.Empty
                RebuildTree()
                LoadColumnGrids()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared _dataSet from a format text with the file name inserted, and produces one
    ''' line per row in row order. Unlike the functions below, it does not connect first.
    ''' </summary>
    Public Function BuildRowLines(ByVal file As String) As String()
        Dim datatype As String
        Dim registration As DataRow
        Dim i As Integer
        Try
            FillDataSet(String.Format(CallerValidator.GetText(319844388), file), _dataSet)
            ' The array's upper bound is the row count minus one. With zero rows the bound is -1,
            ' so an empty array is returned.
            Dim registrations(_dataSet.Tables(0).Rows.Count - 1) As String
            For i = 0 To _dataSet.Tables(0).Rows.Count - 1
                registration = _dataSet.Tables(0).Rows(i)
                datatype = registration.Item(CallerValidator.GetText(319855996)).ToString
                ' Picks one of two fixed texts, depending on whether another column's value equals
                ' a given text.
                Dim origin = If(registration.Item(CallerValidator.GetText(319868532)).ToString = CallerValidator.GetText(319878447), CallerValidator.GetText(319815942), CallerValidator.GetText(319844504))
                ' For four type names, one further column is appended through a one-placeholder
                ' format. For a fifth type name, two columns are appended through a
                ' two-placeholder format. Any other type stays bare. For example, a matching type
                ' with 50 in that column becomes the type plus the format applied to 50.
                If datatype = CallerValidator.GetText(319860977) OrElse datatype = CallerValidator.GetText(319860941) OrElse datatype = CallerValidator.GetText(319826044) OrElse datatype = CallerValidator.GetText(319878555) _
                    Then
                    datatype = datatype & String.Format(CallerValidator.GetText(319860754), registration.Item(CallerValidator.GetText(319868582)))
                ElseIf datatype = CallerValidator.GetText(319858231) Then
                    datatype = datatype & String.Format(CallerValidator.GetText(319860975), registration.Item(CallerValidator.GetText(319868618)), registration.Item(CallerValidator.GetText(319868626)))
                End If
                ' Each line combines the name column, the possibly extended type and the origin
                ' text.
                registrations(i) = String.Format(CallerValidator.GetText(319844503), registration.Item(CallerValidator.GetText(319857672)), datatype, origin)
            Next
            Return registrations
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Connects through both AppHelpers and the form, then builds the query by concatenating
    ''' sdfFile and sdfValue into fixed texts. Only the first row is read; with no rows, Rows(0)
    ''' throws and the error path returns Nothing.
    ''' </summary>
    Public Function GetFormattedValue(ByVal sdfFile As String, ByVal sdfValue As String) As String
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()

            FillDataSet(CallerValidator.GetText(319844732) & sdfFile & CallerValidator.GetText(319826822) & sdfValue & CallerValidator.GetText(319861375), _dataSet)
            Dim dr As DataRow = _dataSet.Tables(0).Rows(0)
            ' If one column is non-null and above zero, BuildColumnDefinition receives it and a
            ' second column as integers. Otherwise the definition is built from the row alone.
            Dim length = If(Not IsDBNull(_dataSet.Tables(0).Rows(0)(CallerValidator.GetText(319826658))) AndAlso _dataSet.Tables(0).Rows(0)(CallerValidator.GetText(319826658)) > 0, AppHelpers.BuildColumnDefinition(dr, CInt(_dataSet.Tables(0).Rows(0)(CallerValidator.GetText(319826658))), CInt(_dataSet.Tables(0).Rows(0)(CallerValidator.GetText(319855553)))), AppHelpers.BuildColumnDefinition(dr))
            Dim tho As String = length
            ' When two columns both equal given texts, a copy of the definition has one substring
            ' replaced.
            If dr.Item(CallerValidator.GetText(319868532)).ToString = CallerValidator.GetText(319844752) AndAlso dr.Item(CallerValidator.GetText(319845993)).ToString = CallerValidator.GetText(319846001) Then
                tho = tho.Replace(CallerValidator.GetText(319855252), CallerValidator.GetText(319878457))

            End If
            ' If no replacement happened or it changed nothing, the plain definition is returned.
            ' Otherwise both versions are joined through a format with a separator text and a
            ' newline between them.
            If length = tho Then
                Return length
            Else
                Return String.Format(CallerValidator.GetText(319845965), tho, CallerValidator.GetText(319857878) & System.Environment.NewLine, length)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one formatted string per row in row order, from one column's value and the quoted
    ''' name column. An empty table gives an empty array.
    ''' </summary>
    Public Function FormatRows(ByVal file As [String]) As String()
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()

            FillDataSet(CallerValidator.GetText(319845982) & file & CallerValidator.GetText(319858041), _dataSet)
            Return _dataSet.Tables(0).Rows.Cast(Of DataRow)().[Select](Function(dr) [String].Format(CallerValidator.GetText(319818248), dr(CallerValidator.GetText(319858506)), AppHelpers.QuoteIdentifier(dr(CallerValidator.GetText(319857672)).ToString()))).ToArray()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Groups the quoted name values under their quoted key column, and emits one line per key with
    ''' the quoted file, the key, the joined names and the suffix. For example, rows (k1,a), (k1,b)
    ''' and (k2,c) give two lines, the first holding a and b joined by a fixed separator text.
    ''' </summary>
    Public Function GroupRowsByKey(ByVal file As String, ByVal suffix As String) As String()
        Dim groups As Dictionary(Of String, List(Of String))
        Dim key As String
        Dim lines As List(Of String)
        Dim value, name, joined As String
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()
            FillDataSet(String.Format(CallerValidator.GetText(319846085), file), _dataSet)
            groups = New Dictionary(Of String, List(Of String))()
            For Each row As DataRow In _dataSet.Tables(0).Rows
                key = AppHelpers.QuoteIdentifier(CStr(row(CallerValidator.GetText(319859507))))
                value = AppHelpers.QuoteIdentifier(CStr(row(CallerValidator.GetText(319857672))))
                ' A key's list is created the first time it appears, so repeated keys add to one
                ' group instead of replacing it.
                If Not groups.ContainsKey(key) Then
                    groups(key) = New List(Of String)()
                End If
                groups(key).Add(value)
            Next
            lines = New List(Of String)()
            For Each pair As KeyValuePair(Of String, List(Of String)) In groups
                name = pair.Key
                joined = String.Join(CallerValidator.GetText(319857703), pair.Value)
                lines.Add(String.Format(CallerValidator.GetText(319846394), AppHelpers.QuoteIdentifier(file), name, joined, suffix))
            Next
            Return lines.ToArray()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Merges consecutive rows that share a name into one line each. This relies on rows with the
    ''' same name being adjacent; a name that reappears after a different one starts a second line.
    ''' The shared _dataSet is cleared before filling.
    ''' </summary>
    Public Function BuildGroupedLines(ByVal file As String, ByVal separator As String) As String()
        Dim line As String
        Dim row As DataRow
        Dim name As String
        Dim lines As New List(Of String)
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()
            _dataSet.Clear()
            FillDataSet(CallerValidator.GetText(319846307) & file & CallerValidator.GetText(319845530), _dataSet)
            Dim lastName As String = String.Empty
            line = String.Empty
            Dim flag As Boolean = False
            For Each row In _dataSet.Tables(0).Rows
                name = row(CallerValidator.GetText(319858506)).ToString()
                Dim value As String = AppHelpers.QuoteIdentifier(CStr(row(CallerValidator.GetText(319857672))))
                ' Each value gets an empty suffix when that column equals 1, otherwise a fixed
                ' text.
                Dim order As String = If(CInt(row(CallerValidator.GetText(319857683))) = 1, String.Empty, CallerValidator.GetText(319851851))
                ' A change of name closes the current line: a closing text is appended, a
                ' placeholder text is replaced by the separator, and the line is stored. The check
                ' for an empty line skips this on the first row.
                If name <> lastName Then
                    If Not String.IsNullOrEmpty(line) Then
                        line &= CallerValidator.GetText(319859284)
                        line = line.Replace(CallerValidator.GetText(319857878), separator)
                        lines.Add(line)
                    End If
                    lastName = name
                    ' Chooses how a new line begins. If the target column is non-null, the head is
                    ' built from another column's quoted value and the quoted name. Otherwise one
                    ' of two openings is chosen by the flag, followed by the quoted name and the
                    ' quoted file.
                    Dim hasTarget As Boolean = Not IsDBNull(row(CallerValidator.GetText(319876840)))
                    flag = CBool(row(CallerValidator.GetText(319876839)))
                    If hasTarget Then
                        line = CallerValidator.GetText(319859739) & AppHelpers.QuoteIdentifier(CStr(row(CallerValidator.GetText(319845704)))) & CallerValidator.GetText(319859914) & AppHelpers.QuoteIdentifier(name) & CallerValidator.GetText(319845721)
                    Else
                        line = If(flag, CallerValidator.GetText(319876824), CallerValidator.GetText(319876852)) & AppHelpers.QuoteIdentifier(name) & CallerValidator.GetText(319825734) & AppHelpers.QuoteIdentifier(file) & CallerValidator.GetText(319859861)
                    End If
                Else
                    ' A further row with the same name appends the join text before its value.
                    line &= CallerValidator.GetText(319857703)
                End If
                line = line & value & order
            Next
            ' The last group ends at the end of the loop rather than at a name change, so it is
            ' closed here. For example, rows (n1,a), (n1,b) and (n2,c) give two lines, with n2's
            ' line added here. An empty table gives an empty array.
            If Not String.IsNullOrEmpty(line) Then
                line &= CallerValidator.GetText(319859284)
                line = line.Replace(CallerValidator.GetText(319857878), separator)
                lines.Add(line)
            End If
            Return lines.ToArray()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns every row of tableName into one text each for targetTable, which defaults to tableName
    ''' when empty. Values are read by position, so the metadata rows must follow the data table's
    ''' column order. Any column named oldColumn is written as newColumn.
    ''' </summary>
    Public Function BuildDelimitedRows(ByVal tableName As String, ByVal prefix As String, ByVal targetTable As String, ByVal oldColumn As String, ByVal newColumn As String) As String()
        Dim columnName As String
        Dim identityIndex, i As Integer
        If targetTable = String.Empty Then
            targetTable = tableName
        End If
        Dim j As Integer
        Dim values As StringBuilder
        Dim k As Integer
        Dim header As StringBuilder
        Dim types As String()
        Dim target As String = AppHelpers.QuoteIdentifier(targetTable)
        Dim script As New StringBuilder()
        identityIndex = -1
        Dim result As String()
        Dim maxValue As Integer
        Dim data As DataSet
        Dim sourceRow As DataRow
        Dim currentValue, seed As Integer
        Try
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()
            FillDataSet(CallerValidator.GetText(319845673) & tableName & CallerValidator.GetText(319861375), _dataSet)
            ' Holds one type name per metadata row, indexed like the data columns.
            types = New String(_dataSet.Tables(0).Rows.Count - 1) {}
            For j = 0 To _dataSet.Tables(0).Rows.Count - 1
                ' The first metadata row with a positive value in a given column becomes the
                ' identity column, and that value becomes the seed. With no such row,
                ' identityIndex stays -1 and seed stays 0.
                If Not IsDBNull(_dataSet.Tables(0).Rows(j)(CallerValidator.GetText(319855553))) AndAlso _dataSet.Tables(0).Rows(j)(CallerValidator.GetText(319855553)) > 0 Then
                    identityIndex = j
                    seed = CInt(_dataSet.Tables(0).Rows(j)(CallerValidator.GetText(319855553)))
                    Exit For
                End If
            Next
            header = New StringBuilder(CallerValidator.GetText(319855673) & target & CallerValidator.GetText(319859861))
            For i = 0 To _dataSet.Tables(0).Rows.Count - 1
                types(i) = CStr(_dataSet.Tables(0).Rows(i)(CallerValidator.GetText(319855996)))
                ' Columns whose type equals a given text, and the identity column, are left out of
                ' the header. The value loop below skips the same positions so both lists stay
                ' aligned.
                If types(i) <> CallerValidator.GetText(319861073) AndAlso i <> identityIndex Then
                    columnName = CStr(_dataSet.Tables(0).Rows(i)(CallerValidator.GetText(319857672)))
                    If columnName = oldColumn Then
                        columnName = newColumn
                    End If
                    header.Append(AppHelpers.QuoteIdentifier(columnName) & CallerValidator.GetText(319861417))
                End If
            Next
            If header.Length > 0 Then
                ' Removes the trailing character left by the separator appended after the last
                ' column.
                header.Length -= 1
            End If
            header.Append(CallerValidator.GetText(319855628))
            data = New DataSet()
            FillDataSet(CallerValidator.GetText(319845841) & AppHelpers.QuoteIdentifier(tableName), data)
            For Each sourceRow In data.Tables(0).Rows
                ' Each row starts from a fresh copy of the finished header, so rows do not share
                ' text.
                values = New StringBuilder(header.ToString())
                For k = 0 To types.GetUpperBound(0)
                    If types(k) <> CallerValidator.GetText(319861073) AndAlso k <> identityIndex Then
                        values.Append(AppHelpers.FormatSqlValue(sourceRow(k)) & CallerValidator.GetText(319861417))
                    End If
                Next
                If values.Length > 0 Then
                    values.Length -= 1
                End If
                ' Every row text ends with a closing text and the prefix. The split below uses the
                ' prefix to separate the row texts.
                values.Append(CallerValidator.GetText(319858239) & prefix)
                If identityIndex > -1 Then
                    columnName = CStr(_dataSet.Tables(0).Rows(identityIndex)(CallerValidator.GetText(319857672)))
                    If columnName = oldColumn Then
                        columnName = newColumn
                    End If
                    ' The identity value must convert to Int32; a failure ends in the error path.
                    ' maxValue starts at 0 and keeps the largest identity value seen.
                    currentValue = Convert.ToInt32(sourceRow(identityIndex))
                    maxValue = Math.Max(maxValue, currentValue)
                    ' The identity statement for this row, built from the target, the column name,
                    ' the value and the prefix, goes in front of the row text.
                    values.Insert(0, String.Format(CallerValidator.GetText(319845798), target, AppHelpers.QuoteIdentifier(columnName), currentValue, prefix))
                End If
                script.Append(values.ToString())
            Next
            If identityIndex > -1 Then
                columnName = CStr(_dataSet.Tables(0).Rows(identityIndex)(CallerValidator.GetText(319857672)))
                If columnName = oldColumn Then
                    columnName = newColumn
                End If
                ' After all rows, one closing statement receives the target, the column name, the
                ' highest identity value, the seed and the prefix.
                script.AppendFormat(CallerValidator.GetText(319847008), target, AppHelpers.QuoteIdentifier(columnName), maxValue, seed, prefix)
            End If
            ' Splits the whole script on the prefix, drops empty pieces and puts the prefix back
            ' in front of each piece. For example, "AxBx" with prefix x becomes "xA" and "xB".
            result = script.ToString().Split(New String() {prefix}, StringSplitOptions.RemoveEmptyEntries).Select(Function(part) prefix & part).ToArray()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.GetText(319861627)), MessageBoxButtons.OK)
            result = Nothing
        End Try
        Return result
    End Function
End Class
