''' <summary>
''' A dialog that changes one column of the table named in TargetComboBox. On OK it first reads the
''' table's indexes, primary key, grouped columns and constraints through MainForm.FillDataSet and
''' builds statements from the returned rows. It then runs, through ExecuteAndCount and in this
''' order: the builders named for drops, the statement built from NameTextBox, KindComboBox, the
''' script box, the size boxes and IncludeDataCheckBox, and the builders named for creates. Load
''' records the starting path and size that OK compares against, and KindComboBox's handler enables
''' the inputs that the chosen kind uses. AppHelpers.PendingSql is shared state: it is cleared on
''' Load and on Cancel and is set during OK.
''' </summary>
Public NotInheritable Class ReportOptionsForm

    ''' <summary>
    ''' Holds PathTextBox's text as it was when Load ran; OK issues a path statement only when the
    ''' box no longer matches it.
    ''' </summary>
    Private originalPath As String
    ''' <summary>
    ''' The width and height are captured in Load only in the mode named by the resource text;
    ''' otherwise they stay 0 and are never compared.
    ''' </summary>
    Private originalWidth As Integer = 0
    Private originalHeight As Integer = 0

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        ' Clearing the shared pending statement leaves nothing behind from this dialog for any
        ' later reader of AppHelpers.PendingSql.
        AppHelpers.PendingSql = String.Empty

        Me.Close()

    End Sub

    Private Sub KindComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KindComboBox.SelectedIndexChanged
        ' OK uses ScriptTextBox.Enabled, not the kind text, to decide whether to append the script
        ' number, so the enabling done here shapes that statement.
        ScriptTextBox.Enabled = KindComboBox.Text.Trim.EndsWith(CallerValidator.GetString(319858239))
        IncludeDataCheckBox.Enabled = True
        ' This one kind both enables the size boxes and overwrites them with fixed defaults, so
        ' any entered size is lost each time the kind is chosen.
        If KindComboBox.Text = CallerValidator.GetString(319858231) Then
            WidthTextBox.Enabled = True
            HeightTextBox.Enabled = True
            WidthTextBox.Text = CallerValidator.GetString(319858181)
            HeightTextBox.Text = CallerValidator.GetString(319858205)
        ElseIf ModeLabel.Text = AppHelpers.Resources.GetString(CallerValidator.GetString(319858197)) Then
            WidthTextBox.Enabled = True
            HeightTextBox.Enabled = True
        Else
            WidthTextBox.Enabled = False
            HeightTextBox.Enabled = False
        End If
        ' For these two kinds the handler disables the combo itself, and nothing in it re-enables
        ' the combo, so the choice is final and OK can no longer be pressed.
        If KindComboBox.Text = CallerValidator.GetString(319858401) OrElse KindComboBox.Text = CallerValidator.GetString(319858429) Then
            KindComboBox.Enabled = False
            IncludeDataCheckBox.Enabled = False
            OkButton.Enabled = False
        End If
    End Sub


    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click

        Dim schemaData As DataSet
        Dim statement As String
        Dim statements() As String
        Dim alterBuilder As System.Text.StringBuilder
        Dim rowIndex, nameIndex As Integer
        Dim addConstraintBuilder As System.Text.StringBuilder
        Dim createIndexBuilder As New System.Text.StringBuilder
        Dim tableName As String
        Dim primaryKeyBuilder As System.Text.StringBuilder
        Dim indexRow As Integer
        Dim quotedTable, referencedTable As String
        Dim i, j, k As Integer
        Dim dropIndexBuilder As New System.Text.StringBuilder
        Dim indexNames() As String
        Dim primaryKeyName As String
        Dim constraintNames() As String
        Dim dropConstraintBuilder As System.Text.StringBuilder
        Dim keyColumns() As String
        Dim columnIndex As Integer
        Dim groupedColumns As Dictionary(Of String, List(Of String))
        Dim dropConstraintLine, dropGroupLine, dropIndexLine, createGroupLine, addConstraintLine, createIndexLine As Integer
        Dim quotedColumn As String
        Dim groupKey As String
        Dim referencedColumns, foreignColumns As System.Text.StringBuilder
        Dim createGroupBuilder As New System.Text.StringBuilder
        Dim dropGroupBuilder As New System.Text.StringBuilder
        Dim groupName, groupValue, groupColumns As String

        schemaData = New DataSet
        tableName = TargetComboBox.Text
        ' Quoted once here and reused by every statement below; names placed inside query literals
        ' go through LiteralText instead.
        quotedTable = AppHelpers.QuoteIdentifier(tableName)

        quotedColumn = AppHelpers.QuoteIdentifier(NameTextBox.Text)

        schemaData.Clear()
        My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319858377) & LiteralText(tableName) & CallerValidator.GetString(319858333), schemaData)
        ' With no table, FillDataSet has shown why the query failed: nothing is built or run.
        If schemaData.Tables.Count = 0 Then Return
        ' With zero rows this becomes an empty array whose upper bound is -1, so the per-index
        ' loop below does not run.
        ReDim indexNames(schemaData.Tables(0).Rows.Count - 1)

        For i = 0 To schemaData.Tables(0).Rows.Count - 1
            indexNames(i) = schemaData.Tables(0).Rows(i)(CallerValidator.GetString(319858506))
        Next

        For nameIndex = 0 To indexNames.GetUpperBound(0)
            ' The DataSet is reused for every query and is emptied first so that rows from an
            ' earlier result are not read as part of this one.
            schemaData.Clear()
            My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319858523) & LiteralText(indexNames(nameIndex)) & CallerValidator.GetString(319858652) & LiteralText(tableName) & CallerValidator.GetString(319858597), schemaData)
            For indexRow = 0 To schemaData.Tables(0).Rows.Count - 1
                ' A value of 1 in this column starts a new entry, put on its own line when the
                ' builder already holds text; any other value continues the current entry.
                If Val(schemaData.Tables(0).Rows(indexRow)(CallerValidator.GetString(319858579))) = 1 Then
                    If createIndexBuilder.Length > 0 Then
                        createIndexBuilder.AppendLine()
                    End If
                    createIndexBuilder.Append(CallerValidator.GetString(319857786) & schemaData.Tables(0).Rows(indexRow)(CallerValidator.GetString(319858506)) & CallerValidator.GetString(319857743) & schemaData.Tables(0).Rows(indexRow)(CallerValidator.GetString(319857756)) & CallerValidator.GetString(319857709))
                Else
                    ' A continuing row first cuts the last two characters off the builder and then
                    ' appends the separator that String.Join uses for grouped columns; the length
                    ' check keeps an empty builder from being shortened.
                    If createIndexBuilder.Length >= 2 Then
                        createIndexBuilder.Length -= 2
                    End If
                    createIndexBuilder.Append(CallerValidator.GetString(319857703))
                End If
                createIndexBuilder.Append(CallerValidator.GetString(319857712) & schemaData.Tables(0).Rows(indexRow)(CallerValidator.GetString(319857672)) & CallerValidator.GetString(319857690))
                ' The same test of another column against 1 chooses which of two endings follows
                ' each column.
                If Val(schemaData.Tables(0).Rows(indexRow)(CallerValidator.GetString(319857683))) = 1 Then
                    createIndexBuilder.Append(CallerValidator.GetString(319857891))
                Else
                    createIndexBuilder.Append(CallerValidator.GetString(319857919))
                End If
                If dropIndexBuilder.Length > 0 Then
                    dropIndexBuilder.AppendLine()
                End If
            Next
            ' One entry is added per index name, after that index's rows and whether or not the
            ' query returned any.
            dropIndexBuilder.Append(CallerValidator.GetString(319857868) & quotedTable & CallerValidator.GetString(319857886) & AppHelpers.QuoteIdentifier(indexNames(nameIndex)) & CallerValidator.GetString(319857878))
        Next

        primaryKeyName = String.Empty
        primaryKeyBuilder = New System.Text.StringBuilder
        schemaData.Clear()
        My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319857838) & LiteralText(tableName) & CallerValidator.GetString(319858041), schemaData)
        If schemaData.Tables(0).Rows.Count > 0 Then
            ' Only the first row's name is kept; it is later run directly as a statement by name,
            ' separate from the rebuilt text in primaryKeyBuilder.
            primaryKeyName = schemaData.Tables(0).Rows(0)(CallerValidator.GetString(319858506))
            schemaData.Clear()
            My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319857965) & LiteralText(primaryKeyName) & CallerValidator.GetString(319858132), schemaData)
            ReDim keyColumns(schemaData.Tables(0).Rows.Count - 1)
            For j = 0 To schemaData.Tables(0).Rows.Count - 1
                ' Each key column is wrapped in the same pair of strings that the index builder
                ' puts around its columns.
                keyColumns(j) = CallerValidator.GetString(319857712) & schemaData.Tables(0).Rows(j)(CallerValidator.GetString(319857672)) & CallerValidator.GetString(319858072)
            Next

            ' The rebuilt text is produced only when the key query returned at least one column;
            ' otherwise primaryKeyBuilder stays empty and is skipped near the end.
            If keyColumns.GetUpperBound(0) >= 0 Then
                primaryKeyBuilder.Length = 0
                primaryKeyBuilder.Append(CallerValidator.GetString(319858064) & quotedTable & CallerValidator.GetString(319859300) & schemaData.Tables(0).Rows(0)(CallerValidator.GetString(319858506)) & CallerValidator.GetString(319859278))
                For columnIndex = 0 To keyColumns.GetUpperBound(0)
                    primaryKeyBuilder.Append(keyColumns(columnIndex) & CallerValidator.GetString(319857703))
                Next
                ' Every column, including the last, is followed by the separator, so the last two
                ' characters are cut before the closing text is appended.
                If primaryKeyBuilder.Length >= 2 Then
                    primaryKeyBuilder.Length -= 2
                End If
                primaryKeyBuilder.Append(CallerValidator.GetString(319859284))
            End If
        End If

        schemaData.Clear()
        My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319859245) & LiteralText(tableName) & CallerValidator.GetString(319859582), schemaData)
        If schemaData.Tables(0).Rows.Count > 0 Then
            groupedColumns = New Dictionary(Of String, List(Of String))()
            ' Rows are grouped by one column's quoted value. For example, rows (A,x), (A,y), (B,z)
            ' give A → x,y and B → z, which yields two create entries and two drop entries.
            For Each row As DataRow In schemaData.Tables(0).Rows
                groupKey = AppHelpers.QuoteIdentifier(row(CallerValidator.GetString(319859507)))
                groupValue = AppHelpers.QuoteIdentifier(row(CallerValidator.GetString(319857672)))

                If Not groupedColumns.ContainsKey(groupKey) Then
                    groupedColumns(groupKey) = New List(Of String)()
                End If

                groupedColumns(groupKey).Add(groupValue)
            Next

            For Each kvp As KeyValuePair(Of String, List(Of String)) In groupedColumns
                groupName = kvp.Key
                groupColumns = String.Join(CallerValidator.GetString(319857703), kvp.Value)

                ' Each group produces one formatted entry, filling the table, the group name and
                ' the joined columns into the format's placeholders.
                createGroupBuilder.AppendLine(String.Format(CallerValidator.GetString(319859481), AppHelpers.QuoteIdentifier(tableName), groupName, groupColumns))
                dropGroupBuilder.AppendLine(String.Format(CallerValidator.GetString(319859648), AppHelpers.QuoteIdentifier(tableName), groupName))
            Next
        End If

        addConstraintBuilder = New System.Text.StringBuilder
        dropConstraintBuilder = New System.Text.StringBuilder

        schemaData.Clear()
        My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319859643) & LiteralText(tableName) & CallerValidator.GetString(319858939) & LiteralText(tableName) & CallerValidator.GetString(319858955), schemaData)
        ' Zero rows give an empty array here as well, and the per-constraint loop is then skipped.
        ReDim constraintNames(schemaData.Tables(0).Rows.Count - 1)

        For k = 0 To schemaData.Tables(0).Rows.Count - 1
            constraintNames(k) = schemaData.Tables(0).Rows(k)(CallerValidator.GetString(319859507))
        Next

        For nameIndex = 0 To constraintNames.GetUpperBound(0)
            schemaData.Clear()
            My.Forms.MainForm.FillDataSet(CallerValidator.GetString(319859180) & LiteralText(constraintNames(nameIndex)) & CallerValidator.GetString(319860438) & LiteralText(constraintNames(nameIndex)) & CallerValidator.GetString(319860612), schemaData)
            If addConstraintBuilder.Length > 0 Then
                addConstraintBuilder.AppendLine()
            End If
            referencedColumns = New System.Text.StringBuilder
            foreignColumns = New System.Text.StringBuilder
            ' Rows come in pairs: the row at rowIndex and the row after it both describe one step,
            ' and the loop advances two rows at a time.
            For rowIndex = 0 To schemaData.Tables(0).Rows.Count - 1 Step 2

                ' A pair whose value is above 1 only prepends its columns, each preceded by the
                ' separator. The entry is written at the pair whose value is not above 1, with its
                ' own column first and the collected ones after it; pairs ordered 3, 2, 1 give c1,
                ' c2, c3.
                If schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319858579)) > 1 Then
                    referencedColumns.Insert(0, CallerValidator.GetString(319857703) & AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex + 1)(CallerValidator.GetString(319859794))))
                    foreignColumns.Insert(0, CallerValidator.GetString(319857703) & AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319859748))))
                Else
                    referencedTable = AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex + 1)(CallerValidator.GetString(319859507)))
                    ' When the quoted table name starts and ends with the two given strings, it is
                    ' wrapped again in the same pair that surrounds key columns.
                    If referencedTable.StartsWith(CallerValidator.GetString(319859723)) AndAlso referencedTable.EndsWith(CallerValidator.GetString(319859715)) Then
                        referencedTable = CallerValidator.GetString(319857712) & referencedTable & CallerValidator.GetString(319858072)
                    End If
                    addConstraintBuilder.Append(CallerValidator.GetString(319859739) & AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex + 1)(CallerValidator.GetString(319859950))) & CallerValidator.GetString(319859914) & referencedTable & CallerValidator.GetString(319859921))
                    addConstraintBuilder.Append(AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex + 1)(CallerValidator.GetString(319859794))) & referencedColumns.ToString() & CallerValidator.GetString(319859878) & AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319859850))) & CallerValidator.GetString(319859861))
                    addConstraintBuilder.Append(AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319859748))) & foreignColumns.ToString() & CallerValidator.GetString(319858239))

                    ' Each of these two columns adds the prefix and its value when the value is
                    ' non-empty, and a fixed alternative otherwise.
                    If schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319860078)) <> String.Empty Then
                        addConstraintBuilder.Append(CallerValidator.GetString(319860080) & schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319860078)))
                    Else
                        addConstraintBuilder.Append(CallerValidator.GetString(319860034))
                    End If

                    If schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319860013)) <> String.Empty Then
                        addConstraintBuilder.Append(CallerValidator.GetString(319860031) & schemaData.Tables(0).Rows(rowIndex)(CallerValidator.GetString(319860013)))
                    Else
                        addConstraintBuilder.Append(CallerValidator.GetString(319859969))
                    End If

                    addConstraintBuilder.Append(";"c)
                    ' The collected columns are reset after each written entry, so the next
                    ' constraint starts empty.
                    referencedColumns.Length = 0
                    foreignColumns.Length = 0
                    If dropConstraintBuilder.Length > 0 Then
                        dropConstraintBuilder.AppendLine()
                    End If
                    dropConstraintBuilder.Append(CallerValidator.GetString(319859739) & AppHelpers.QuoteIdentifier(schemaData.Tables(0).Rows(rowIndex + 1)(CallerValidator.GetString(319859950))) & CallerValidator.GetString(319860204) & referencedTable & CallerValidator.GetString(319857878))
                End If
            Next
        Next
        ' Entries are joined by the terminator followed by a line break, so this split yields one
        ' statement per piece. Pieces left blank after trimming are skipped.
        statements = Split(dropConstraintBuilder.ToString, CallerValidator.GetString(319857878) & Environment.NewLine)
        For dropConstraintLine = 0 To statements.GetUpperBound(0)
            statement = statements(dropConstraintLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next
        ' The grouped-column entries named for drops run after the constraint entries and before
        ' the index entries.
        statements = Split(dropGroupBuilder.ToString, CallerValidator.GetString(319857878) & Environment.NewLine)
        For dropGroupLine = 0 To statements.GetUpperBound(0)
            statement = statements(dropGroupLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next
        statements = Split(dropIndexBuilder.ToString, CallerValidator.GetString(319857878) & Environment.NewLine)
        For dropIndexLine = 0 To statements.GetUpperBound(0)
            ' Trim also removes extra line breaks that the index loop adds once per row, which can
            ' sit in front of the next entry.
            statement = statements(dropIndexLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next

        ' This runs only when the key query found a name, and it runs before the column statement;
        ' the rebuilt key is run after that statement.
        If primaryKeyName.Length > 0 Then
            statement = CallerValidator.GetString(319859739) & quotedTable & CallerValidator.GetString(319860204) & AppHelpers.QuoteIdentifier(primaryKeyName)
            My.Forms.MainForm.ExecuteAndCount(statement)
        End If

        alterBuilder = New System.Text.StringBuilder
        alterBuilder.Append(CallerValidator.GetString(319859739) & quotedTable & CallerValidator.GetString(319860212) & quotedColumn)
        ' The kind text goes into the statement with one substring removed.
        alterBuilder.Append(CallerValidator.GetString(319860185) & KindComboBox.Text.Replace(CallerValidator.GetString(319860177), String.Empty))
        If ScriptTextBox.Enabled Then
            ' Val reads the leading number and ignores the rest, so "12abc" becomes 12 and "abc"
            ' becomes 0.
            alterBuilder.Append(CallerValidator.GetString(319859861) & CStr(Val(ScriptTextBox.Text)) & CallerValidator.GetString(319858239))
        End If
        If KindComboBox.Text = CallerValidator.GetString(319858231) Then
            ' Both sizes go through Val, so "640px" and "480" are written as 640 and 480.
            alterBuilder.Append(CallerValidator.GetString(319859861) & CStr(Val(WidthTextBox.Text)) & CallerValidator.GetString(319857703) & CStr(Val(HeightTextBox.Text)) & CallerValidator.GetString(319858239))
        End If
        If Not IncludeDataCheckBox.Checked Then
            alterBuilder.Append(CallerValidator.GetString(319860140))
        Else
            alterBuilder.Append(CallerValidator.GetString(319860156))
        End If
        ' This statement is stored rather than run, and it is executed only after any path and
        ' size statements below.
        AppHelpers.PendingSql = alterBuilder.ToString()

        If Not originalPath = PathTextBox.Text Then
            alterBuilder.Clear()
            alterBuilder.Append(CallerValidator.GetString(319859739) & quotedTable & CallerValidator.GetString(319860212) & quotedColumn)
            ' An empty or blank path produces a fixed clause instead of a value.
            If PathTextBox.Text.Trim = String.Empty Then
                alterBuilder.Append(CallerValidator.GetString(319860104))
            Else
                ' For these three kinds, one character is removed where the text starts or ends
                ' with the marker string. Any remaining markers are doubled and the text is
                ' wrapped in the marker, so with marker M, "MaMbM" becomes "MaMMbM". The trimmed
                ' text is also written back into PathTextBox.
                If KindComboBox.Text = CallerValidator.GetString(319858401) OrElse KindComboBox.Text = CallerValidator.GetString(319860124) OrElse KindComboBox.Text = CallerValidator.GetString(319861356) Then
                    If PathTextBox.Text.StartsWith(CallerValidator.GetString(319861375)) Then
                        PathTextBox.Text = PathTextBox.Text.Remove(0, 1)
                    End If
                    If PathTextBox.Text.EndsWith(CallerValidator.GetString(319861375)) Then
                        PathTextBox.Text = PathTextBox.Text.Remove(PathTextBox.Text.Length - 1, 1)
                    End If
                    alterBuilder.Append(CallerValidator.GetString(319861367) & PathTextBox.Text.Trim().Replace(CallerValidator.GetString(319861375), CallerValidator.GetString(319861375) & CallerValidator.GetString(319861375)) & CallerValidator.GetString(319861375))
                Else
                    alterBuilder.Append(CallerValidator.GetString(319861340) & PathTextBox.Text.Trim())
                End If
            End If
            My.Forms.MainForm.ExecuteAndCount(alterBuilder.ToString())

            ' Invokes, late-bound and with no arguments, the method named by the decoded string on
            ' AppHelpers.Connection; this happens after a path statement and again after a size
            ' statement.
            CallByName(AppHelpers.Connection, CallerValidator.GetString(319861280), CallType.Method)
        End If

        If ModeLabel.Text = AppHelpers.Resources.GetString(CallerValidator.GetString(319858197)) Then

            ' This compares the Val results with the integers captured in Load, so "300" against
            ' 300 counts as unchanged and any other value counts as a change.
            If Val(WidthTextBox.Text) <> originalWidth OrElse Val(HeightTextBox.Text) <> originalHeight Then
                alterBuilder.Clear()
                alterBuilder.Append(CallerValidator.GetString(319859739) & quotedTable & CallerValidator.GetString(319860212) & quotedColumn)
                alterBuilder.Append(CallerValidator.GetString(319861308) & CStr(Val(WidthTextBox.Text)) & CallerValidator.GetString(319857703) & CStr(Val(HeightTextBox.Text)) & CallerValidator.GetString(319858239))
                My.Forms.MainForm.ExecuteAndCount(alterBuilder.ToString())

                CallByName(AppHelpers.Connection, CallerValidator.GetString(319861280), CallType.Method)
            End If


        End If

        ' The length check skips an empty pending statement; this form itself leaves PendingSql
        ' empty only on Load and Cancel.
        If AppHelpers.PendingSql.Length > 0 Then
            My.Forms.MainForm.ExecuteAndCount(AppHelpers.PendingSql)
        End If

        If primaryKeyBuilder.Length > 0 Then
            My.Forms.MainForm.ExecuteAndCount(primaryKeyBuilder.ToString())
        End If

        ' The builders named for creates run last: grouped columns, then constraints, then
        ' indexes.
        statements = Split(createGroupBuilder.ToString(), CallerValidator.GetString(319857878) & Environment.NewLine)
        For createGroupLine = 0 To statements.GetUpperBound(0)
            statement = statements(createGroupLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next

        statements = Split(addConstraintBuilder.ToString, CallerValidator.GetString(319857878) & Environment.NewLine)
        For addConstraintLine = 0 To statements.GetUpperBound(0)
            statement = statements(addConstraintLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next

        statements = Split(createIndexBuilder.ToString, CallerValidator.GetString(319857878) & Environment.NewLine)
        For createIndexLine = 0 To statements.GetUpperBound(0)
            statement = statements(createIndexLine).Trim
            If statement.Length > 0 Then
                My.Forms.MainForm.ExecuteAndCount(statement)
            End If
        Next

        ' The dialog closes only after every statement has been issued.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a query literal, turning O'Neil into
    ''' O''Neil; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function LiteralText(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Return value.Replace("'", "''")
    End Function

    Private Sub ReportOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AppHelpers.PendingSql = String.Empty

        If AppHelpers.DatabaseType = CallerValidator.GetString(319861262) Then
            ' Removing by fixed position needs at least 17 items in the list; with fewer, RemoveAt
            ' throws.
            KindComboBox.Items.RemoveAt(16)
        End If

        ' The path is read here, so whatever the caller put in PathTextBox before Load becomes the
        ' baseline that OK compares against.
        originalPath = PathTextBox.Text

        If ModeLabel.Text = AppHelpers.Resources.GetString(CallerValidator.GetString(319858197)) Then

            PathTextBox.Enabled = False
            KindComboBox.Enabled = False

            IncludeDataCheckBox.Enabled = False

            ' CInt(Val(...)) keeps the leading number, so "640px" is stored as 640.
            originalWidth = CInt(Val(WidthTextBox.Text))
            originalHeight = CInt(Val(HeightTextBox.Text))

            WidthTextBox.Enabled = True
            HeightTextBox.Enabled = True

        End If

    End Sub

    ' The add-column and new-table callers reach the controls through these. The table goes into
    ' TargetComboBox, the column name into NameTextBox; the check box is the null option.
    Friend Function GetNameTextBox() As ComboBox
        ' Three accessors return the same combo, so a value written through any of them lands in
        ' the one control whose text OK uses as the table.
        Return TargetComboBox
    End Function

    Friend Function GetTableLabel() As ComboBox
        Return TargetComboBox
    End Function

    Friend Function GetModeCombo() As ComboBox
        Return TargetComboBox
    End Function

    Friend Function GetSourceLabel() As Label
        ' OK never reads TitleLabel, so text set through this accessor only changes what is
        ' displayed.
        Return TitleLabel
    End Function

    Friend Function GetSourceBox() As TextBox
        ' OK quotes this box's text as the column in every statement it builds for the column.
        Return NameTextBox
    End Function

    Friend Function GetOptionCheckA() As CheckBox
        ' This check box chooses which of two endings the stored pending statement gets; it is
        ' disabled for two kinds and in the size-only mode.
        Return IncludeDataCheckBox
    End Function

    ' The new-table caller also passes these options; this dialog has no control or statement
    ' part for them, so they change nothing.
    Friend Sub SetUseRawFormat(ByVal value As Boolean)
    End Sub

    Friend Sub SetIsExclusive(ByVal value As Boolean)
    End Sub

    Friend Sub SetIsOverride(ByVal value As Boolean)
    End Sub

    Friend Sub SetIsFixed(ByVal value As Boolean)
    End Sub

    Friend Sub SetIsLocked(ByVal value As Boolean)
    End Sub

    Friend Sub SetIsReadOnly(ByVal value As Boolean)
    End Sub

End Class
