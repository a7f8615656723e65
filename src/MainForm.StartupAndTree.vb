' Startup, file opening and tree building for the main window. On load it restores settings and
' window placement, makes sure the editor font is fixed-width, and requires three assembly files
' to exist before loading them; cancelling any file prompt closes the form. Opening a file clears
' the three grids, connects, and calls RebuildTree, which fills the folder tree from LoadNameList,
' LoadFormattedItems and GetEntryLabels. Table nodes get a placeholder child so that
' OnTreeBeforeExpand can add their columns on first expansion, and both methods add to the joined
' name list in _currentFileName. The Has* checks all run a count query through CountIsOne on the
' shared command and connection.
Option Explicit On

Imports System.Threading
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.Text

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills _resultDataSet through the shared adapter and shows the first table's row count. If
    ''' the fill throws one of four recognised messages, it retries by re-marking every row as
    ''' added, rebuilding the select command and filling again, unless the second status label holds
    ''' one of two values. Any other message is shown as it is.
    ''' </summary>
    Public Sub SaveData()
        Try
            AppHelpers.QueryAdapter.Fill(_resultDataSet)
            ' Rows.Count is appended to the resource text, so 42 rows gives that text followed by
            ' "42"; Tables(0) must exist after the fill.
            GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827419)) & _resultDataSet.Tables(0).Rows.Count

        Catch ex As Exception
            If ex.Message = CallerValidator.DecodeString(319840941) OrElse ex.Message = CallerValidator.DecodeString(319841082) OrElse ex.Message = CallerValidator.DecodeString(319841157) OrElse ex.Message = CallerValidator.DecodeString(319840274) Then

                ' In these two label states the retry is not attempted; the user gets a message
                ' and the method returns.
                If GetStatusLabel2().Text = CallerValidator.DecodeString(319840637) OrElse GetStatusLabel2().Text = CallerValidator.DecodeString(319840579) Then

                    System.Windows.Forms.MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828759)), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
                    Exit Sub
                End If

                ' DataSet is a reference type, so tempSet and _resultDataSet are the same object
                ' and the row changes below act on the live data.
                Dim tempSet As DataSet = _resultDataSet


                Try
                    ' AcceptChanges runs first because SetAdded only accepts rows in the Unchanged
                    ' state. The loop runs backwards because accepting a deleted row removes it;
                    ' with rows 0 to 2 and row 1 deleted, removing index 1 after visiting index 2
                    ' leaves index 0 still valid.
                    For i As Integer = tempSet.Tables(0).Rows.Count - 1 To 0 Step -1
                        tempSet.Tables(0).Rows(i).AcceptChanges()
                    Next
                    For j As Integer = 0 To tempSet.Tables(0).Rows.Count - 1
                        tempSet.Tables(0).Rows(j).SetAdded()
                    Next
                    ' The select command is rebuilt around the quoted CurrentFileName, so a name
                    ' with special characters stays one identifier.
                    AppHelpers.Command.SelectCommand = CallerValidator.DecodeString(319853771) & AppHelpers.QuoteIdentifier(CurrentFileName)

                    ' The command is bound and typed only when the connection starts closed, and
                    ' it is closed again right after FillSchema either way.
                    If AppHelpers.Connection.State = ConnectionState.Closed Then
                        AppHelpers.Command.Connection = AppHelpers.Connection
                        AppHelpers.Command.CommandType = CommandType.Text
                        If AppHelpers.Connection.State <> ConnectionState.Open Then AppHelpers.Connection.Open()
                    End If
                    Dim schemaResult As Integer = CInt(AppHelpers.Command.FillSchema())
                    AppHelpers.Connection.Close()

                    Try
                        _resultDataSet = tempSet
                        ' A failure of this second fill shows its own message, but execution still
                        ' continues to LoadTables below.
                        AppHelpers.QueryAdapter.Fill(_resultDataSet)

                    Catch
                        System.Windows.Forms.MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828233)), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), System.Windows.Forms.MessageBoxButtons.OK)
                    End Try
                    tempSet = Nothing

                    ' LoadTables runs whether or not the inner fill succeeded, because the inner
                    ' Catch does not leave this block.
                    LoadTables()

                Catch
                    ' Reached when the row reset, the command setup, the schema fill or LoadTables
                    ' throws.
                    System.Windows.Forms.MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828759)), AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), System.Windows.Forms.MessageBoxButtons.OK)

                End Try

            Else

                ' Messages outside the recognised four are shown to the user verbatim.
                System.Windows.Forms.MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(CallerValidator.DecodeString(319861627)), System.Windows.Forms.MessageBoxButtons.OK)

            End If

        End Try

    End Sub



    ''' <summary>
    ''' F5 saves pending changes if there are any, then reloads the tables and column grids. F9
    ''' clicks the cancel button, but only while it is enabled, so a disabled cancel is never
    ''' triggered from the keyboard.
    ''' </summary>
    Private Sub HandleKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F5 Then
            SaveChangesIfModified()

            LoadTables()
            LoadColumnGrids()

        End If

        If e.KeyCode = Keys.F9 Then
            If GetCancelButton().Enabled Then
                GetCancelButton().PerformClick()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sets a non-public instance property, looked up by name through reflection, to value on the
    ''' grid. A null grid does nothing, ?. skips the call when the property is not found, and any
    ''' exception from SetValue is caught, so the method does not throw.
    ''' </summary>
    Public Shared Sub SetGridFlag(ByVal grid As System.Windows.Forms.DataGridView, ByVal value As Boolean)
        Try

            If grid IsNot Nothing Then
                Dim gridType As Type = grid.GetType()
                gridType.GetProperty(CallerValidator.DecodeString(319840560), BindingFlags.Instance Or BindingFlags.NonPublic)?.SetValue(grid, value, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub



    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' The settings upgrade runs once; the flag is cleared and saved so later starts skip it.
        If SettingsAccess.Settings.RequireUpgrade Then
            SettingsAccess.Settings.Upgrade()
            SettingsAccess.Settings.RequireUpgrade = False
            SettingsAccess.Settings.Save()
        End If

        ' The grid flag is set before LoadSettings and before the grids are filled.
        SetGridFlag(GetRecordsGrid(), True)

        LoadSettings()
        ProgressBar1.Visible = False


        ' The state is reset to Normal first so that DesktopBounds takes effect before the saved
        ' WindowState is applied.
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds

        ' Saved bounds are used only when they are not empty and at least one corner lies on a
        ' screen's working area. For example, a rectangle at x=3000, 800 wide, on a single
        ' 1920-pixel screen has all corners outside it, so the default location is used and only
        ' the saved size is kept.
        If Not SettingsAccess.Settings.WindowPosition = Rectangle.Empty AndAlso IsOnAnyScreen(SettingsAccess.Settings.WindowPosition) Then

            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.DesktopBounds = SettingsAccess.Settings.WindowPosition
            Me.WindowState = SettingsAccess.Settings.WindowState
        Else

            Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
            If Not SettingsAccess.Settings.WindowPosition = Rectangle.Empty Then Me.Size = SettingsAccess.Settings.WindowPosition.Size
        End If

        ' The minimum panel sizes are set before the saved splitter distances are applied.
        GetDetailSplitter().Panel1MinSize = 150
        GetDetailSplitter().Panel2MinSize = 200
        GetMainSplitter().Panel1MinSize = 150
        GetMainSplitter().Panel2MinSize = 340
        GetMainSplitter().SplitterDistance = SettingsAccess.Settings.SplitterH
        GetDetailSplitter().SplitterDistance = SettingsAccess.Settings.SplitterV

        ' The settings are copied into shared AppHelpers fields, which other code reads instead of
        ' the settings object.
        AppHelpers.LocaleIdentifier = SettingsAccess.Settings.LCID
        AppHelpers.HighlightEnabled = SettingsAccess.Settings.Highlight
        AppHelpers.AutosizeGrid = SettingsAccess.Settings.Autosize
        AppHelpers.AutoBackupOption = SettingsAccess.Settings.AutoBackUp

        AppHelpers.DateTimeDisplayFormat = SettingsAccess.Settings.DateTimeFormat
        AppHelpers.LimitGridLines = SettingsAccess.Settings.LimitLines
        AppHelpers.FormatOnCutCopy = SettingsAccess.Settings.FormatCutCopy

        Dim currentFont As Font = SettingsAccess.Settings.Font

        ' A Graphics from the window handle is used to test the font. A font that is not
        ' fixed-width is replaced by the generic monospace font at 12 points and saved, so the
        ' test passes on the next start.
        Using grfx = Graphics.FromHwnd(Me.Handle)
            If Not AppHelpers.IsFixedWidthFont(grfx, currentFont) Then

                currentFont = New Font(System.Drawing.FontFamily.GenericMonospace, 12.0F)
                SettingsAccess.Settings.Font = currentFont
                SettingsAccess.Settings.Save()
            End If

        End Using

        QueryTextBox.Font = currentFont
        GetNotesBox().Font = currentFont
        ' Keeps the first two characters of the UI culture name, for example "en" from "en-US".
        AppHelpers.SavedName = Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2)

        Try
            ' A non-blank first command-line argument becomes the saved file name, which is copied
            ' into AppHelpers.DatabasePath further down. Errors here are caught and startup
            ' continues.
            If My.Application.CommandLineArgs.Count > 0 Then
                Dim commandArg As String = My.Application.CommandLineArgs(0)
                If Trim(commandArg) <> String.Empty Then
                    SettingsAccess.Settings.filename = commandArg
                    SettingsAccess.Settings.Save()
                End If
            End If
        Catch
        End Try

        Dim asm40Path, asm35Path, asm31Path As String
        asm40Path = SettingsAccess.Settings.asm40Loc
        asm35Path = SettingsAccess.Settings.asm35Loc
        asm31Path = SettingsAccess.Settings.asm31Loc

        ' An empty setting falls back to a file under the startup folder.
        If asm40Path = String.Empty Then asm40Path = System.Windows.Forms.Application.StartupPath & CallerValidator.DecodeString(319840517)

        ' The user is prompted until the file exists, and each choice is saved at once. Cancel
        ' closes the form and leaves Load, so nothing below runs.
        While Not IO.File.Exists(asm40Path)
            OpenFileDialog1.Reset()
            OpenFileDialog1.InitialDirectory = asm40Path
            OpenFileDialog1.Title = String.Format(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827415)), CallerValidator.DecodeString(319829965))
            OpenFileDialog1.Filter = CallerValidator.DecodeString(319840763)
            If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                asm40Path = OpenFileDialog1.FileName
                SettingsAccess.Settings.asm40Loc = asm40Path
                SettingsAccess.Settings.Save()

            Else
                Me.Close()
                Exit Sub
            End If

        End While

        If asm35Path = String.Empty Then asm35Path = System.Windows.Forms.Application.StartupPath & CallerValidator.DecodeString(319840697)

        ' Same prompt loop for the second assembly path, run only after the first one is resolved.
        While Not IO.File.Exists(asm35Path)
            OpenFileDialog1.Reset()
            OpenFileDialog1.InitialDirectory = asm35Path
            OpenFileDialog1.Title = String.Format(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827415)), CallerValidator.DecodeString(319830003))
            OpenFileDialog1.Filter = CallerValidator.DecodeString(319840763)
            If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                asm35Path = OpenFileDialog1.FileName
                SettingsAccess.Settings.asm35Loc = asm35Path
                SettingsAccess.Settings.Save()

            Else
                Me.Close()
                Exit Sub
            End If

        End While

        If asm31Path = String.Empty Then asm31Path = System.Windows.Forms.Application.StartupPath & CallerValidator.DecodeString(319840671)

        ' Same prompt loop for the third assembly path.
        While Not IO.File.Exists(asm31Path)
            OpenFileDialog1.Reset()
            OpenFileDialog1.InitialDirectory = asm31Path
            OpenFileDialog1.Title = String.Format(AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827415)), CallerValidator.DecodeString(319829848))
            OpenFileDialog1.Filter = CallerValidator.DecodeString(319840763)
            If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                asm31Path = OpenFileDialog1.FileName
                SettingsAccess.Settings.asm31Loc = asm31Path
                SettingsAccess.Settings.Save()

            Else
                Me.Close()
                Exit Sub
            End If

        End While

        ' The assemblies are loaded only after all three paths have been confirmed to exist.
        AppHelpers.PrimaryAssembly = System.Reflection.Assembly.LoadFrom(asm40Path)
        AppHelpers.SecondaryAssembly = System.Reflection.Assembly.LoadFrom(asm35Path)
        AppHelpers.TertiaryAssembly = System.Reflection.Assembly.LoadFrom(asm31Path)

        AppHelpers.DatabasePath = SettingsAccess.Settings.filename
        AppHelpers.SavedPath = SettingsAccess.Settings.DefaultDatabaseLoc

        RemoveRecentMenuItems()

        ApplyGridAutoSize()

        QueryTextBox.Visible = True

        CheckForUpdates()

    End Sub


    ''' <summary>
    ''' Returns True when any of the four corners lies in any screen's working area.
    ''' Rectangle.Contains excludes the right and bottom edges, so a window filling a whole screen
    ''' still passes through its top-left corner.
    ''' </summary>
    Private Function IsOnAnyScreen(ByVal bounds As Rectangle) As Boolean

        Return Screen.AllScreens.Any(Function(sc) _
            sc.WorkingArea.Contains(New Point(bounds.Left, bounds.Top)) OrElse
            sc.WorkingArea.Contains(New Point(bounds.Right, bounds.Top)) OrElse
            sc.WorkingArea.Contains(New Point(bounds.Left, bounds.Bottom)) OrElse
            sc.WorkingArea.Contains(New Point(bounds.Right, bounds.Bottom)))
    End Function


    Private Sub OnActionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click

        ' The button's current text decides the mode. On a match, pending changes are saved and a
        ' new file is chosen. Otherwise IsModified is cleared without saving, and the tree and
        ' view are rebuilt.
        If GetActionButton().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827363)) Then

            SaveChangesIfModified()
            ChooseAndLoadFile()

        Else


            IsModified = False
            RebuildTree()

            ResetView()

            ' Tables are reloaded unless the status label shows one particular resource text.
            If GetStatusLabel2().Text <> AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828853)) Then
                LoadTables()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The browser dialog is expected to set AppHelpers.DatabasePath. The path is checked after the
    ''' dialog closes; if it is empty, the previous path is restored and the grids are left
    ''' untouched.
    ''' </summary>
    Private Sub ChooseAndLoadFile()
        Dim previousPath As String = AppHelpers.DatabasePath
        Dim browser As New FileBrowserForm
        browser.ShowDialog()
        If AppHelpers.DatabasePath = String.Empty Then
            AppHelpers.DatabasePath = previousPath
        Else
            ' DataSource is cleared before Rows.Clear because a DataGridView refuses to clear rows
            ' while it is bound. The same order is used for all three grids.
            GetRecordsGrid().DataSource = Nothing
            GetRecordsGrid().Rows.Clear()
            GetRecordsGrid().Columns.Clear()


            GetRecordsGrid().Refresh()
            GetLogGrid().DataSource = Nothing
            GetLogGrid().Rows.Clear()
            GetLogGrid().Columns.Clear()


            GetLogGrid().Refresh()
            GetDetailGrid().DataSource = Nothing
            GetDetailGrid().Rows.Clear()
            GetDetailGrid().Columns.Clear()


            GetDetailGrid().Refresh()
            ' The password is reset so a password kept from the previous file is not used for the
            ' new one.
            AppHelpers.DatabasePassword = String.Empty

            StatusStrip1.Items(CallerValidator.DecodeString(319821103)).Text = AppHelpers.DatabasePath

            ' The order is: status label, file size, AppHelpers connection, the form's own
            ' connection setup, and finally the tree.
            UpdateFileSizeLabel()
            AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)
            ConnectToDatabase()
            RebuildTree()
        End If

    End Sub

    ''' <summary>
    ''' The two button-text checks are separate Ifs, not an If/Else. In the second branch both
    ''' buttons are disabled before SaveData, and IsModified is cleared afterwards whatever SaveData
    ''' reports.
    ''' </summary>
    Private Sub OnRunClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click

        If GetApplyButton().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827391)) Then

            SaveChangesIfModified()
            ShowOpenDialog(String.Empty)
        End If

        If GetApplyButton().Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827339)) Then

            GetApplyButton().Enabled = False

            GetActionButton().Enabled = False
            SaveData()
            IsModified = False
        End If

    End Sub

    Public Sub RebuildTree()
        Dim rootNode As TreeNode
        Dim names As New StringBuilder()
        rootNode = New TreeNode() With {.Text = Path.GetFileName(AppHelpers.DatabasePath), .StateImageIndex = 0}
        Dim tablesNode As New TreeNode() With {.Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827335)), .StateImageIndex = 2, .ImageIndex = 2, .SelectedImageIndex = 2}
        ' _currentFileName is cleared before the tree is built, so an exception part-way through
        ' leaves it empty.
        _currentFileName = String.Empty
        Me.Cursor = Cursors.WaitCursor
        GetFolderTree().BeginUpdate()
        Try
            GetFolderTree().Nodes.Clear()
            GetFolderTree().Nodes.Add(rootNode)
            rootNode.Nodes.Add(tablesNode)

            For Each tableName As String In LoadNameList()
                names.Append(CallerValidator.DecodeString(319841909) & tableName & CallerValidator.DecodeString(319841870))
                Dim tableNode As New TreeNode(tableName, 1, 1) With {.Tag = tableName}
                tablesNode.Nodes.Add(tableNode)
                ' The placeholder child gives the node an expand glyph; OnTreeBeforeExpand
                ' recognises it by its text and replaces it with columns.
                tableNode.Nodes.Add(New TreeNode(CallerValidator.DecodeString(319841880)))
            Next
            rootNode.Expand()
            tablesNode.Expand()
            _currentFileName = If(names.Length > 0, names.ToString(0, names.Length - 1), String.Empty)

            Dim viewsNode As New TreeNode() With {.Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828963)), .StateImageIndex = 3, .ImageIndex = 3, .SelectedImageIndex = 3}
            rootNode.Nodes.Add(viewsNode)
            For Each item As String In LoadFormattedItems()
                ' Each item must split into at least three comma-separated parts: text, a kind
                ' flag that picks image 5 or 4, and the tag. Fewer parts throw, the Catch below
                ' ends the build, and the tree keeps whatever was added so far.
                Dim parts As String() = item.Split(","c)
                Dim itemNode As New TreeNode(parts(0), If(parts(1) = CallerValidator.DecodeString(319831273), 5, 4), If(parts(1) = CallerValidator.DecodeString(319831273), 5, 4)) With {.Tag = parts(2)}
                viewsNode.Nodes.Add(itemNode)
            Next

            Dim entriesNode As New TreeNode() With {.Text = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319828991)), .StateImageIndex = 8, .ImageIndex = 8, .SelectedImageIndex = 8}
            rootNode.Nodes.Add(entriesNode)
            For Each entry As String In GetEntryLabels()
                ' Entries need at least two comma fields: the node text and the tag.
                Dim fields As String() = entry.Split(","c)
                Dim entryNode As New TreeNode(fields(0), 8, 8) With {.Tag = fields(1)}
                entriesNode.Nodes.Add(entryNode)
            Next
        Catch ex As Exception
        Finally
            ' Finally always restores drawing and the cursor, even after an exception was caught.
            GetFolderTree().EndUpdate()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OnTreeBeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTree.BeforeExpand
        ' Level 2 under the tables group means a table node, since the root is level 0 and the
        ' groups are level 1.
        If e.Node.Level = 2 AndAlso e.Node.Parent.Text.ToString() = AppHelpers.Resources.GetString(CallerValidator.DecodeString(319827335)) Then
            Dim tableName As String = e.Node.Text.ToString()
            ' Column values and row lines are fetched on every expansion, but nodes are only added
            ' while the placeholder is still present. rowLines is indexed in parallel with
            ' columnValues, so it needs at least as many entries.
            Dim columnValues As String() = GetColumnValues(tableName)
            Dim rowLines As String() = BuildRowLines(tableName)
            If e.Node.Nodes(0).Text = CallerValidator.DecodeString(319841880) Then
                Dim columnNames As New StringBuilder()
                GetFolderTree().BeginUpdate()
                Me.Cursor = Cursors.WaitCursor
                Try
                    e.Node.Nodes.RemoveAt(0)
                    For i As Integer = 0 To columnValues.GetUpperBound(0)
                        columnNames.Append(CallerValidator.DecodeString(319841909) & columnValues(i) & CallerValidator.DecodeString(319841870))
                        ' The HasRecord result chooses image 7 or image 6 for the column node.
                        If HasRecord(tableName, columnValues(i)) Then
                            Dim keyNode As New TreeNode(rowLines(i), 7, 7) With {.Tag = columnValues(i)}
                            e.Node.Nodes.Add(keyNode)
                        Else
                            Dim columnNode As New TreeNode(rowLines(i), 6, 6) With {.Tag = columnValues(i)}
                            e.Node.Nodes.Add(columnNode)
                        End If
                    Next
                Finally
                    GetFolderTree().EndUpdate()
                    Me.Cursor = Cursors.Default
                End Try
                ' The table's column names are appended with a "|" separator; "x" followed by new
                ' text "y" gives "x|y". With no earlier text, no separator is added.
                Dim allNames As New StringBuilder(_currentFileName)
                If allNames.Length > 0 Then
                    allNames.Append("|"c)
                End If
                allNames.Append(columnNames.ToString())
                _currentFileName = allNames.ToString()
            End If
            ' The expanded table node becomes the selected node, whether or not its columns were
            ' just loaded.
            GetFolderTree().SelectedNode = e.Node
        End If
    End Sub

    ''' <summary>
    ''' Builds the query from quoted identifiers and counts its rows with CountIsOne.
    ''' </summary>
    Friend Function HasRecord(ByVal tableName As String, ByVal columnName As String) As Boolean
        Dim query As String = CallerValidator.DecodeString(319841875) & AppHelpers.QuoteIdentifier(tableName) & CallerValidator.DecodeString(319842160) & AppHelpers.QuoteIdentifier(columnName) & CallerValidator.DecodeString(319861375)
        Return CountIsOne(query)
    End Function

    ''' <summary>
    ''' Uses the same quoted-identifier pattern as HasRecord, with a single name.
    ''' </summary>
    Friend Function HasObject(ByVal objectName As String) As Boolean
        Dim query As String = CallerValidator.DecodeString(319842140) & AppHelpers.QuoteIdentifier(objectName) & CallerValidator.DecodeString(319841385)
        Return CountIsOne(query)
    End Function

    ''' <summary>
    ''' Schema-item check built the same way, with one quoted name.
    ''' </summary>
    Friend Function HasSchemaItem(ByVal itemName As String) As Boolean
        Dim query As String = CallerValidator.DecodeString(319841369) & AppHelpers.QuoteIdentifier(itemName) & CallerValidator.DecodeString(319841335)
        Return CountIsOne(query)
    End Function

    ''' <summary>
    ''' Constraint check built the same way, with one quoted name.
    ''' </summary>
    Friend Function HasConstraint(ByVal constraintName As String) As Boolean
        Dim query As String = CallerValidator.DecodeString(319841517) & AppHelpers.QuoteIdentifier(constraintName) & CallerValidator.DecodeString(319841464)
        Return CountIsOne(query)
    End Function

    ''' <summary>
    ''' Sets the command text and reads the result through CallByName. The member is resolved at
    ''' run time. Only a count of exactly 1 returns True, so 0 or 2 or more give False. The
    ''' connection is closed afterwards even if it was already open, or the query failed.
    ''' </summary>
    Private Function CountIsOne(ByVal query As String) As Boolean
        ' This changes the shared command's connection and type, which SaveData also relies on.
        AppHelpers.Command.Connection = AppHelpers.Connection
        AppHelpers.Command.CommandType = CommandType.Text
        CallByName(AppHelpers.Command, CallerValidator.DecodeString(319873259), CallType.Let, query)
        Dim count As Integer
        Try
            If AppHelpers.Connection.State <> ConnectionState.Open Then AppHelpers.Connection.Open()
            ' CInt throws on a non-numeric or DBNull result. The exception reaches the caller
            ' after Finally has closed the connection.
            count = CInt(CallByName(AppHelpers.Command, CallerValidator.DecodeString(319879228), CallType.Get))
        Finally
            AppHelpers.Connection.Close()
        End Try
        Return count = 1
    End Function

End Class
