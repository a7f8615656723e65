' Handles MainForm's menu, keyboard, drag-and-drop and closing events around the query editor, the
' folder tree and the two row grids. Most handlers read the tree's selected node or a grid's
' current row and build statement text from CallerValidator.Decrypt pieces and quoted names. That
' text is then run through ExecuteAndCount or LoadQueryResults, or handed to SqlCopyForm through
' AppHelpers.StatementToCopy. Modal dialogs pass their results back through shared AppHelpers
' fields (OrderEditorSql, PendingQuery), which the handlers clear after use and then refresh the
' tree and column grids. All database work shares AppHelpers.Connection and AppHelpers.Command, so
' command text and connection state carry over from one handler to the next.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub EditRowAndRunPending(sender As Object, e As EventArgs) Handles RenameMenuItem.Click
        ' The grid's current row drives everything below. The two cells copied into the editor are
        ' disabled, so the dialog can only add to that row, not retarget it.
        Dim row As Integer = GetPendingGrid().CurrentRow.Index

        ' With Option Strict Off the cell value is converted late-bound for Not. The editor opens
        ' only when that value converts to False.
        If Not GetPendingGrid().Rows(row).Cells(CallerValidator.Decrypt(319833266)).Value Then
            Dim editor As OrderEditorForm = New OrderEditorForm()

            editor.SourceComboBox.Text = CStr(GetPendingGrid().Rows(row).Cells(CallerValidator.Decrypt(319845704)).Value)
            editor.SourceComboBox.Enabled = False

            editor.NameBox.Text = CStr(GetPendingGrid().Rows(row).Cells(CallerValidator.Decrypt(319843815)).Value)
            editor.NameBox.Enabled = False

            editor.ShowDialog()
            ' OrderEditorSql is filled by OrderEditorForm while it is shown. If it is blank or
            ' whitespace, the dialog produced nothing and no refresh happens.
            If AppHelpers.OrderEditorSql.Trim.Length > 0 Then
                ' The script is split at a separator that must be followed by a line break. Pieces
                ' that come out empty, such as after a trailing separator, are skipped by the
                ' length check below.
                Dim itms As String() = Split(AppHelpers.OrderEditorSql, CallerValidator.Decrypt(319857878) + Environment.NewLine)
                For pics As Integer = 0 To itms.GetUpperBound(0)
                    If itms(pics).Length > 0 Then ExecuteAndCount(itms(pics))
                    ' The shared connection is closed after each piece, including skipped empty
                    ' ones.
                    AppHelpers.Connection.Close()
                Next
                ' The shared field is cleared so that a later edit does not run the same script
                ' again.
                AppHelpers.OrderEditorSql = String.Empty
                RebuildTree()
                LoadColumnGrids()
            End If
        End If
    End Sub

    Private Sub EditRowAndRunQueued(sender As Object, e As EventArgs) Handles MenuItem24.Click
        ' Same flow as EditRowAndRunPending, but driven from the detail grid with a single
        ' prefilled, disabled lookup value and no condition on the row.
        Dim row As Integer = GetDetailGrid().CurrentRow.Index

        Dim pairingForm As New ItemPairingForm()

        pairingForm.LookupTextBox.Text = CStr(GetDetailGrid().Rows(row).Cells(CallerValidator.Decrypt(319833220)).Value)
        pairingForm.LookupTextBox.Enabled = False

        pairingForm.ShowDialog()
        If AppHelpers.PendingQuery.Trim.Length > 0 Then
            ' Same handling as in EditRowAndRunPending, driven by AppHelpers.PendingQuery
            ' instead.
            Dim itms As String() = Split(AppHelpers.PendingQuery, CallerValidator.Decrypt(319857878) + Environment.NewLine)
            For pics As Integer = 0 To itms.GetUpperBound(0)
                If itms(pics).Length > 0 Then ExecuteAndCount(itms(pics))
                AppHelpers.Connection.Close()
            Next
            AppHelpers.PendingQuery = String.Empty
            RebuildTree()
            LoadColumnGrids()
        End If

    End Sub

    Private Sub ShowOptionsForm(sender As Object, e As EventArgs) Handles MenuEntry27.Click
        ' The dialog is disposed explicitly after it closes, because a form shown with ShowDialog
        ' is not disposed on close.
        Dim diagram As New DiagramForm
        diagram.ShowDialog()
        diagram.Dispose()
    End Sub

    ''' <summary>
    ''' Doubles every occurrence of the quote string returned by CallerValidator.Decrypt. For
    ''' example, a name with one such character comes back with two, so it can sit inside a quoted
    ''' literal.
    ''' </summary>
    Private Function EscapeQuoted(ByVal name As String) As String
        Dim q As String = CallerValidator.Decrypt(319861375)
        Return name.Replace(q, q + q)
    End Function
    Private Sub ShowToolForm(sender As Object, e As EventArgs) Handles MenuEntry28.Click
        Dim wizard As New QueryWizardForm
        wizard.ShowDialog()
        wizard.Dispose()
    End Sub

    Private Sub DeleteSelectedTable(sender As Object, e As EventArgs) Handles RecentFile3Item.Click
        ' Acts only on a node two levels below the root whose parent caption equals the resource
        ' string. Any other selection makes the menu item do nothing.
        If (GetFolderTree().SelectedNode.Level = 2) AndAlso (GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.Decrypt(319827335))) Then

            CurrentFileName = GetFolderTree().SelectedNode.Text
            If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.Decrypt(319827970)) + CurrentFileName, AppHelpers.Resources.GetString(CallerValidator.Decrypt(319828025)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Pending edits are offered for saving first. Whatever the answer, the modified
                ' flag and the apply and update buttons are reset, so unsaved changes are dropped
                ' on No.
                If IsModified = True Then
                    If MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.Decrypt(319861520)), AppHelpers.Resources.GetString(CallerValidator.Decrypt(319861739)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        SaveData()
                    End If
                    IsModified = False
                    GetApplyButton().Enabled = False
                    GetUpdateButton().Enabled = False
                End If

                ' The first statement uses the identifier-quoted name, while the lookup below uses
                ' the literal-escaped form of the same name.
                ExecuteAndCount(CallerValidator.Decrypt(319833450) + AppHelpers.QuoteIdentifier(CurrentFileName))
                Dim PrimaryKey As String = String.Empty
                Dim ColumnCount As Integer = 0
                AppHelpers.Command.Connection = AppHelpers.Connection
                AppHelpers.Command.CommandType = CommandType.Text
                ' The name is escaped with EscapeQuoted and closed with the same quote string, so
                ' the name becomes one quoted literal in the lookup text.
                AppHelpers.Command.CommandText = CallerValidator.Decrypt(319833470) + EscapeQuoted(CurrentFileName) + CallerValidator.Decrypt(319861375)
                If AppHelpers.Connection.State <> ConnectionState.Open Then
                    AppHelpers.Connection.Open()
                End If
                Using rdr = AppHelpers.Command.ExecuteReader()
                    ' Only the first row is read. If there is none, PrimaryKey stays empty and
                    ' ColumnCount stays 0, and the follow-up statement is skipped.
                    If rdr.Read() Then
                        PrimaryKey = rdr(CallerValidator.Decrypt(319852874)).ToString()
                        ColumnCount = Convert.ToInt32(rdr(CallerValidator.Decrypt(319852898)))
                    End If
                End Using
                AppHelpers.Connection.Close()
                If Not String.IsNullOrEmpty(PrimaryKey) Then
                    ' The follow-up statement combines the quoted name, the quoted key read above
                    ' and the count as text.
                    ExecuteAndCount(CallerValidator.Decrypt(319859739) + AppHelpers.QuoteIdentifier(CurrentFileName) + CallerValidator.Decrypt(319860212) + AppHelpers.QuoteIdentifier(PrimaryKey) + CallerValidator.Decrypt(319833589) + CStr(ColumnCount) + CallerValidator.Decrypt(319858239))
                End If
                ResetView()
                GetTimeLabel().Text = AppHelpers.Resources.GetString(CallerValidator.Decrypt(319827419))
                ' The status text is the resource string followed by a fixed suffix from
                ' CallerValidator.Decrypt.
                GetStatusLabel2().Text = AppHelpers.Resources.GetString(CallerValidator.Decrypt(319828604)) + CallerValidator.Decrypt(319853598)
            End If
        End If
    End Sub
    Private Sub PasteIntoEditor(sender As Object, e As EventArgs) Handles MenuItem20.Click
        ' With no selection the whole editor text is processed.
        If QueryTextBox.SelectedText.Length = 0 Then
            QueryTextBox.SelectAll()
        End If
        If QueryTextBox.SelectedText.Length > 0 Then
            ' CopySelectionQuoted overwrites the clipboard with the rewritten selection, and Paste
            ' then replaces the selection with it.
            CopySelectionQuoted()
            QueryTextBox.Paste()
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>выполняет поиск всех ключевых слов в выделенном тексте QueryTextBox и заменяет их записью, аналогичной записи в массиве
    ''' <c>_autocompleteWords</c>.</summary>

    Private Sub CopySelectionQuoted()
        Dim strText As String = QueryTextBox.SelectedText

        ' Заменяем слова из _autocompleteWords
        For Each word As String In _autocompleteWords
            ' Each autocomplete word is matched case-insensitively through a pattern built around
            ' the escaped word, and replaced with the word's own spelling from the array.
            strText = Regex.Replace(strText, String.Format(CallerValidator.Decrypt(319833561), Regex.Escape(word)), word, RegexOptions.IgnoreCase)
        Next

        ' Собираем названия таблиц
        Dim TableList As String() = RemoveExcluded(LoadNameList(), _autocompleteWords)

        Dim ColumnList As New List(Of String)
        For Each itm As String In TableList
            ColumnList.AddRange(RemoveExcluded(GetColumnValues(itm), _autocompleteWords))
        Next
        ' Table names and their column names form one list, each already stripped of anything
        ' equal to an autocomplete word.
        Dim Wordlist As IEnumerable(Of String) = TableList.Concat(ColumnList)
        ' Ордерим по длине
        Dim sortedWordList As List(Of String) = Wordlist.OrderByDescending(Function(s) s.Length).ToList()

        ' Заменяем слова названиями таблиц
        For Each table As String In sortedWordList
            ' Matches are quoted by AppHelpers.QuoteIdentifier using the matched text, so the case
            ' typed in the editor is kept.
            strText = Regex.Replace(strText, String.Format(CallerValidator.Decrypt(319833559), Regex.Escape(table)),
                                    Function([match]) AppHelpers.QuoteIdentifier([match].Value), RegexOptions.IgnoreCase)
        Next
        Clipboard.SetText(strText)
    End Sub

    ''' <summary>
    ''' Returns arg1 without any entry equal to an entry of arg2, compared ordinal and
    ''' case-insensitive. For example, {"Orders","select"} against {"SELECT"} gives {"Orders"}.
    ''' Duplicates that are not excluded stay, and order is kept.
    ''' </summary>
    Private Function RemoveExcluded(ByVal arg1 As String(), ByVal arg2 As String()) As String()
        ' Сравнение столбцов таблиц со словами
        ' A failed name lookup gives Nothing after its own message; it then adds no names.
        Dim notEqual As List(Of String) = If(arg1, New String() {}).ToList()
        ' A null arg1 was replaced by an empty array above, so a null input returns an empty
        ' array.
        notEqual.RemoveAll(Function(str) arg2.Contains(str, StringComparer.OrdinalIgnoreCase))
        Return notEqual.ToArray()
    End Function

    Private Sub HandleCtrlShortcuts(sender As Object, e As KeyEventArgs) Handles QueryTextBox.KeyDown
        ' The key name is compared as text against two Ctrl shortcuts. Setting Handled stops the
        ' text box from also acting on the key.
        If e.Control Then
            If (e.KeyCode.ToString = CallerValidator.Decrypt(319833534)) Then
                e.Handled = True
                MenuItem30.PerformClick()
            End If
        End If

        If e.Control Then
            If (e.KeyCode.ToString = CallerValidator.Decrypt(319833526)) Then
                e.Handled = True
                GetRunIndexButton().PerformClick()
            End If
        End If
    End Sub

    Private Sub ExitForm(sender As Object, e As EventArgs) Handles RecentFile5Item.Click
        Close()
    End Sub

    Private Sub ShowSelectStatement(sender As Object, e As EventArgs) Handles PrintItem.Click
        Dim selectAll As New StringBuilder
        Dim i As Integer
        ' All four statement builders take the selected node's caption as the table name and its
        ' column list from GetColumnValues.
        Dim selTable As String = GetFolderTree().SelectedNode.Text
        Dim columns() As String = GetColumnValues(selTable)
        selectAll.Append(CallerValidator.Decrypt(319856317))
        For i = 0 To columns.GetUpperBound(0)
            selectAll.Append(AppHelpers.QuoteIdentifier(columns(i)) + CallerValidator.Decrypt(319857703))
        Next i
        ' Drops the last two characters, which come from what the loop appended after the final
        ' column, before the closing text is added.
        selectAll.Length -= 2
        selectAll.Append(CallerValidator.Decrypt(319856267) + AppHelpers.QuoteIdentifier(selTable) + CallerValidator.Decrypt(319833486))
        ' The generated text is stored in AppHelpers.StatementToCopy before SqlCopyForm opens.
        AppHelpers.StatementToCopy = selectAll.ToString()
        Dim RQ As New SqlCopyForm()
        RQ.ShowDialog()
    End Sub

    Private Sub ShowInsertStatement(sender As Object, e As EventArgs) Handles CloseItem.Click
        Dim selectAll As New StringBuilder
        Dim i As Integer
        Dim selTable As String = GetFolderTree().SelectedNode.Text
        Dim columns() As String = GetColumnValues(selTable)
        selectAll.Append(CallerValidator.Decrypt(319825482) + AppHelpers.QuoteIdentifier(selTable) + CallerValidator.Decrypt(319834729))
        For i = 0 To columns.GetUpperBound(0)
            ' Each column is paired with its 1-based position. With three columns the positions
            ' run 1, 2, 3.
            selectAll.Append(AppHelpers.QuoteIdentifier(columns(i)) + CallerValidator.Decrypt(319834725) + CType(i + 1, String) + CallerValidator.Decrypt(319857703))
        Next i
        selectAll.Length -= 2
        selectAll.Append(CallerValidator.Decrypt(319833486))
        AppHelpers.StatementToCopy = selectAll.ToString()
        Dim RQ As New SqlCopyForm()
        RQ.ShowDialog()
    End Sub

    Private Sub ShowUpdateStatement(sender As Object, e As EventArgs) Handles SaveItem.Click
        Dim selectAll As New StringBuilder
        Dim i As Integer
        Dim selTable As String = GetFolderTree().SelectedNode.Text
        Dim columns() As String = GetColumnValues(selTable)
        selectAll.Append(CallerValidator.Decrypt(319855673) + AppHelpers.QuoteIdentifier(selTable) + CallerValidator.Decrypt(319859861))
        For i = 0 To columns.GetUpperBound(0)
            selectAll.Append(AppHelpers.QuoteIdentifier(columns(i)) + CallerValidator.Decrypt(319857703))
        Next i
        selectAll.Length -= 2
        selectAll.Append(CallerValidator.Decrypt(319855628))
        ' A second pass emits one numbered entry per column, in the same 1-based order as the
        ' names listed above.
        For i = 0 To columns.GetUpperBound(0)
            selectAll.Append(CallerValidator.Decrypt(319834741) + CType(i + 1, String) + CallerValidator.Decrypt(319857703))
        Next i
        selectAll.Length -= 2
        selectAll.Append(CallerValidator.Decrypt(319859284))
        AppHelpers.StatementToCopy = selectAll.ToString()
        Dim RQ As New SqlCopyForm()
        RQ.ShowDialog()
    End Sub
    Private Sub ShowCountStatement(sender As Object, e As EventArgs) Handles SaveAsItem.Click
        ' Only the quoted selected-node caption is placed between two fixed pieces. No column
        ' lookup is needed here.
        AppHelpers.StatementToCopy = CallerValidator.Decrypt(319853771) + AppHelpers.QuoteIdentifier(GetFolderTree().SelectedNode.Text) + CallerValidator.Decrypt(319833486)
        Dim RQ As New SqlCopyForm()
        RQ.ShowDialog()
    End Sub

    Private Sub OnDragOverFiles(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim s As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' Only a single dropped file qualifies. Copy is allowed when GetDatabaseVersion for it
            ' returns one of the three accepted values, and None otherwise.
            If s.Length = 1 Then
                For Each item As String In s
                    Select Case AppHelpers.GetDatabaseVersion(item)
                        Case CallerValidator.Decrypt(319862708), CallerValidator.Decrypt(319862671), CallerValidator.Decrypt(319861262)
                            e.Effect = DragDropEffects.Copy
                        Case Else
                            e.Effect = DragDropEffects.None
                    End Select
                Next
            End If
        Else
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
    End Sub

    Private Sub OnDropFiles(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim s As String
        Dim ss As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Mirrors the single-file rule in OnDragOverFiles. Pending changes are handled before the
        ' file opens, and the file is then recorded as recent.
        If ss.Length = 1 Then
            For Each s In ss
                SaveChangesIfModified()
                ShowOpenDialog(s)
                AddRecentFile(s)
            Next
        End If
    End Sub

    Private Sub ExpandAllNodes(sender As Object, e As EventArgs) Handles UndoItem.Click
        ' BeginUpdate and EndUpdate suspend tree repainting while the nodes expand. Only the first
        ' child of the first root node is expanded, not the whole tree.
        GetFolderTree().BeginUpdate()
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        GetFolderTree().Nodes(0).FirstNode.ExpandAll()
        Windows.Forms.Cursor.Current = Cursors.Default
        GetFolderTree().EndUpdate()
    End Sub

    Private Sub CollapseAllNodes(sender As Object, e As EventArgs) Handles RedoItem.Click
        GetFolderTree().Nodes(0).FirstNode.Collapse()
    End Sub

    Private Sub CopyQualifiedName(sender As Object, e As EventArgs) Handles HelpItem.Click
        ' The text starts with a fixed prefix. A level-2 node in the resource-named group adds its
        ' own caption. Other level-2 nodes add Tag and caption joined by a separator, and level-3
        ' nodes add the parent's caption. Any other level leaves only the prefix.
        Dim toClipboard As String = CallerValidator.Decrypt(319834690)
        Select Case GetFolderTree().SelectedNode.Level
            Case 2
                If GetFolderTree().SelectedNode.Parent.Text = AppHelpers.Resources.GetString(CallerValidator.Decrypt(319827335)) Then
                    toClipboard += (CallerValidator.Decrypt(319861375) + EscapeQuoted(GetFolderTree().SelectedNode.Text) + CallerValidator.Decrypt(319861375))
                Else
                    toClipboard &= (CallerValidator.Decrypt(319861375) & EscapeQuoted(Convert.ToString(GetFolderTree().SelectedNode.Tag)) & CallerValidator.Decrypt(319873040) & EscapeQuoted(GetFolderTree().SelectedNode.Text) & CallerValidator.Decrypt(319861375))
                End If
            Case 3
                toClipboard += (CallerValidator.Decrypt(319861375) + EscapeQuoted(GetFolderTree().SelectedNode.Parent.Text) + CallerValidator.Decrypt(319861375))
        End Select
        SaveChangesIfModified()

        ' The built text is run as a query and shown in the records grid, not placed on the
        ' clipboard.
        LoadQueryResults(toClipboard)
    End Sub

    Private Sub CopyBracketedName(sender As Object, e As EventArgs) Handles OptionsItem.Click
        Dim TableName As String = GetFolderTree().SelectedNode.Text
        ' The node's Tag supplies the owner part, which is inserted as it stands, while the
        ' caption is escaped.
        Dim ColumnOwner As String = CType(GetFolderTree().SelectedNode.Tag, String)
        Dim toClipboard As String = CallerValidator.Decrypt(319834667) + ColumnOwner + CallerValidator.Decrypt(319873040) + EscapeQuoted(TableName) + CallerValidator.Decrypt(319861375)
        SaveChangesIfModified()
        LoadQueryResults(toClipboard)
    End Sub

    Private Sub CopyQuotedName(sender As Object, e As EventArgs) Handles ExitItem.Click
        Dim TableName As String = GetFolderTree().SelectedNode.Text
        Dim ColumnOwner As String = CType(GetFolderTree().SelectedNode.Tag, String)
        Dim toClipboard As String = CallerValidator.Decrypt(319834638) + ColumnOwner + CallerValidator.Decrypt(319873040) + EscapeQuoted(TableName) + CallerValidator.Decrypt(319861375)
        SaveChangesIfModified()

        LoadQueryResults(toClipboard)
    End Sub

    Public Sub LoadQueryResults(ByVal Args As String)
        ' For license state 1 with fewer than 5 days remaining, AboutForm shows the status message
        ' modally before the query runs.
        If AppHelpers.LicenseState = 1 Then
            If AppHelpers.DaysRemaining < 5 Then
                Dim about As New AboutForm()
                about.MessageLabel.Text = AppHelpers.StatusMessage
                about.ShowDialog()
            End If
        End If

        Cursor = Cursors.WaitCursor
        Try
            GetTimeLabel().Text = String.Empty
            GetStatusLabel2().Text = String.Empty
            ' The grid is hidden, its layout suspended and its source unbound during the fill, and
            ' a fresh DataSet replaces the previous results.
            GetRecordsGrid().Visible = False
            GetRecordsGrid().SuspendLayout()
            GetRecordsGrid().DataSource = Nothing
            _resultDataSet = New DataSet
            AppHelpers.Command.CommandText = Args
            If AppHelpers.Connection.State = ConnectionState.Closed Then
                AppHelpers.Connection.Open()
            End If
            AppHelpers.QueryAdapter.SelectCommand = AppHelpers.Command
            ' Sets a property on AppHelpers.QueryCommandBuilder by name at run time, before Fill runs.
            CallByName(AppHelpers.QueryCommandBuilder, CallerValidator.Decrypt(319842419), CallType.Set, AppHelpers.QueryAdapter)
            AppHelpers.QueryAdapter.Fill(_resultDataSet)

            ' Only the first result table is bound. A query that returns no table throws here and
            ' ends up in the Catch.
            GetRecordsGrid().DataSource = _resultDataSet.Tables(0)
            GetRecordsGrid().AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            GetRecordsGrid().ResumeLayout()
            GetRecordsGrid().Visible = True
            GetRecordsGrid().Refresh()
            GetViewTabs().SelectedIndex = 0
        Catch ex As Exception
            ' On any failure the grid's layout and visibility are restored before the message, so
            ' it does not stay hidden.
            GetRecordsGrid().ResumeLayout()
            GetRecordsGrid().Visible = True
            MessageBox.Show(ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            ' The wait cursor is reset in Finally, whether the query succeeded or failed.
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub ClearSavedParameters(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' When the ClearParam setting is on, saved parameters are wiped and persisted each time
        ' the form closes.
        If SettingsAccess.Settings.ClearParam = True Then
            SettingsAccess.Settings.ParamXML = String.Empty
            SettingsAccess.Settings.Save()
        End If

    End Sub
End Class
