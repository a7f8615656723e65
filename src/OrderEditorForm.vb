''' <summary>
''' Lets the user build an ordered list of match values for a LIKE condition and turns it into a
''' block of SQL text stored in AppHelpers.OrderEditorSql for the caller. On load, SourceComboBox is
''' filled from AppHelpers.TableNames and AddComboBox from MainForm.GetColumnValues. When the form
''' is shown with SourceComboBox already disabled, LoadValues reads the rows stored under
''' NameBox.Text into ItemList and arrLkFields. The Add, Delete and move buttons, the context menu
''' and drag and drop then edit ItemList, and ModifyErrorCheck enables Add only when three inputs
''' are filled. OkButton_Click joins the header, footer and per-record statements with the WHERE
''' clause, while Cancel leaves the result empty.
''' </summary>
Public NotInheritable Class OrderEditorForm

#Region " Private Class Members "

    '''<summary>Value to preselect in the list of values once it has been filled.</summary>
    Private StrTable As String
    ''' <summary>
    ''' Collects one SELECT ... INTO statement per qualifying definition pair found in
    ''' OkButton_Click, separated by new lines; as a field, it keeps its text between OK clicks on
    ''' the same form instance.
    ''' </summary>
    Private sSql As String = String.Empty
    ''' <summary>
    ''' Footer lines, one SELECT ... FROM per statement added to sSql; they come first in the final
    ''' result.
    ''' </summary>
    Private arrSqlFooter As String = String.Empty
    ''' <summary>
    ''' Single SELECT or SELECT DISTINCT line chosen through MainForm.HasRecord; it is placed after
    ''' the footer and just before the WHERE clause.
    ''' </summary>
    Private arrSqlHeader As String = String.Empty
    ''' <summary>
    ''' Used for every query in LoadValues and OkButton_Click; OkButton_Click clears it before each
    ''' fill so rows from earlier queries do not mix in.
    ''' </summary>
    Private ReadOnly ds As New DataSet()
    ''' <summary>
    ''' Raw VALUE strings read in LoadValues, one per row, in the same order as the ItemList entries
    ''' added there; OkButton_Click looks each one up again to find its RID.
    ''' </summary>
    Private arrLkFields() As String

#End Region

    ''' <summary>
    ''' Stores a one-shot value: SourceComboBox_SelectedIndexChanged writes it into AddComboBox.Text
    ''' after refilling the values and then clears it, so it must be set before the form loads or
    ''' before the next source change.
    ''' </summary>
    Public Sub SetPendingSelection(ByVal tableName As String)
        StrTable = tableName
    End Sub

    ''' <summary>
    ''' Clear the result, fill the field list and then the list of values for the selected field.
    ''' </summary>
    Private Sub OrderEditorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The result starts empty, so closing the form any way other than OK leaves OrderEditorSql
        ' empty.
        AppHelpers.OrderEditorSql = String.Empty
        PopulateComboBox()
        ' Called directly so that AddComboBox is filled for whatever SourceComboBox.Text holds at
        ' load.
        SourceComboBox_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Populate the ComboBox with a list of field names.
    ''' </summary>
    Private Sub PopulateComboBox()
        Try
            SourceComboBox.Items.Clear()
            ' Any exception while reading AppHelpers.TableNames is shown in a message box, and the
            ' list keeps whatever was added before it.
            For Each sField As String In AppHelpers.TableNames
                SourceComboBox.Items.Add(sField.ToString)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("ProgramTitleStr"), MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Once a value has been entered, save the text and close the form.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        ' The quoted source name is the selected column in the header and also appears inside the
        ' LIKE pattern.
        Dim strField As String = AppHelpers.QuoteIdentifier(SourceComboBox.Text)

        Dim intCounter As Integer
        Dim fieldIndex As Integer
        Dim lkFieldName() As String
        Dim arrField As String
        Dim table As String
        Dim FromSql As String
        Dim WhereSql As String

        ' A disabled NameBox marks an existing entry; this branch needs arrLkFields to have been
        ' filled by LoadValues, because nothing else assigns it.
        If NameBox.Enabled = False Then
            ' When a matching record exists the header keeps duplicates; otherwise it uses SELECT
            ' DISTINCT.
            If (My.Forms.MainForm.HasRecord(NameBox.Text)) Then
                arrSqlHeader = "SELECT " & strField & " FROM " & AppHelpers.QuoteIdentifier(NameBox.Text) & ";" & System.Environment.NewLine
            Else
                arrSqlHeader = "SELECT DISTINCT " & strField & " FROM " & AppHelpers.QuoteIdentifier(NameBox.Text) & ";" & System.Environment.NewLine
            End If

            ' One RID slot per stored value, with the same upper bound as arrLkFields.
            lkFieldName = New String(arrLkFields.GetUpperBound(0)) {}

            For intCounter = 0 To arrLkFields.GetUpperBound(0)
                ds.Clear()
                ' Matches the value exactly or as a prefix; single quotes are doubled for the SQL
                ' literal, so a'b is sent as a''b.
                Call My.Forms.MainForm.FillDataSet("SELECT * FROM " & AppHelpers.QuoteIdentifier(SourceComboBox.Text) & " WHERE VALUE = '" & arrLkFields(intCounter).Replace("'", "''") & "' UNION SELECT * FROM " & AppHelpers.QuoteIdentifier(SourceComboBox.Text) & " WHERE VALUE LIKE '" & arrLkFields(intCounter).Replace("'", "''") & "%'", ds)

                If ds.Tables(0).Rows.Count > 0 Then
                    ' Only the first row's RID is kept; a value with no match gets an empty slot,
                    ' which the next loop skips.
                    lkFieldName(intCounter) = CStr(ds.Tables(0).Rows(0).Item("RID"))
                Else
                    lkFieldName(intCounter) = String.Empty
                End If
            Next

            For fieldIndex = 0 To lkFieldName.GetUpperBound(0)
                arrField = lkFieldName(fieldIndex)

                If arrField <> String.Empty Then
                    ds.Clear()
                    ' The RID serves both as the table name and as the key, which reads that
                    ' record's definition rows.
                    Call My.Forms.MainForm.FillDataSet("SELECT * FROM " & AppHelpers.QuoteIdentifier(arrField) & " WHERE RID = '" & arrField.Replace("'", "''") & "'", ds)

                    If sSql.Length > 0 Then
                        sSql &= System.Environment.NewLine
                    End If

                    FromSql = String.Empty
                    WhereSql = String.Empty

                    ' Rows are read in pairs: row intCounter carries TYPE, JOIN, DEFN and one
                    ' DBASE_NAME, and the following row a second DBASE_NAME; the row count must be
                    ' even for Rows(intCounter + 1) to exist.
                    For intCounter = 0 To ds.Tables(0).Rows.Count - 1 Step 2

                        ' A pair with TYPE above 1 only queues table names, and the next pair with
                        ' TYPE 1 or less writes the statement that uses them. Names are prepended,
                        ' so pairs naming B and then D leave FromSql as ", D, B" (each quoted).
                        If (ds.Tables(0).Rows(intCounter).Item("TYPE") > 1) Then

                            table = CStr(ds.Tables(0).Rows(intCounter + 1).Item("DBASE_NAME"))
                            FromSql = ", " & AppHelpers.QuoteIdentifier(table) & FromSql

                            table = CStr(ds.Tables(0).Rows(intCounter).Item("DBASE_NAME"))
                            WhereSql = ", " & AppHelpers.QuoteIdentifier(table) & WhereSql
                        Else

                            Dim fieldName As String = arrField
                            ' A name already in square brackets gets a second pair before quoting,
                            ' so [x] becomes [[x]].
                            If arrField.StartsWith("[") AndAlso arrField.EndsWith("]") Then fieldName = "[" & arrField & "]"

                            sSql &= "SELECT " & AppHelpers.QuoteIdentifier(CStr(ds.Tables(0).Rows(intCounter + 1).Item("DBASE_NAME"))) & "." & _
                                    AppHelpers.QuoteIdentifier(fieldName) & _
                                    " INTO "

                            ' After INTO comes this pair's second name followed by the queued
                            ' FromSql names, then WHERE and the first row's name.
                            table = CStr(ds.Tables(0).Rows(intCounter + 1).Item("DBASE_NAME"))
                            sSql &= AppHelpers.QuoteIdentifier(table) & FromSql & " WHERE " & AppHelpers.QuoteIdentifier(CStr(ds.Tables(0).Rows(intCounter).Item("DBASE_NAME"))) & "') "

                            table = CStr(ds.Tables(0).Rows(intCounter).Item("DBASE_NAME"))
                            sSql &= AppHelpers.QuoteIdentifier(table) & WhereSql & "."

                            ' A non-empty JOIN is appended as " = " plus its text; otherwise the
                            ' column name RID follows the dot.
                            If ds.Tables(0).Rows(intCounter).Item("JOIN") <> String.Empty Then
                                sSql &= " = " & ds.Tables(0).Rows(intCounter).Item("JOIN")
                            Else
                                sSql &= "RID"
                            End If

                            ' DEFN adds an extra AND condition; without it the statement ends with
                            ' IS NOT NULL.
                            If ds.Tables(0).Rows(intCounter).Item("DEFN") <> String.Empty Then
                                sSql &= " AND " & ds.Tables(0).Rows(intCounter).Item("DEFN")
                            Else
                                sSql &= " IS NOT NULL"
                            End If

                            sSql &= ";"

                            ' Clearing the queued names means a run of TYPE above 1 pairs applies
                            ' only to the next statement.
                            FromSql = String.Empty
                            WhereSql = String.Empty

                            If arrSqlFooter.Length > 0 Then
                                arrSqlFooter &= System.Environment.NewLine
                            End If

                            ' One footer line per statement, selecting this pair's second name
                            ' from fieldName.
                            arrSqlFooter &= "SELECT " & AppHelpers.QuoteIdentifier(CStr(ds.Tables(0).Rows(intCounter + 1).Item("DBASE_NAME"))) & " FROM " & _
                                            AppHelpers.QuoteIdentifier(fieldName) & ";"
                        End If

                    Next
                End If
            Next
        End If

        ' store the sql string conditions
        Dim sqlString As New System.Text.StringBuilder(" WHERE ")

        ' if the checkbox is ticked then add a "not" sql statement
        If (HeaderCheckBox.Checked = True) Then
            sqlString.Append(" NOT ")
        End If

        ' whether the string is empty or not still add a "like" sql statement
        sqlString.Append(" (" & AppHelpers.QuoteIdentifier(NameBox.Text) & " LIKE '" & strField & "') ")

        ' Items are joined with ", " and nothing follows the last one, so three items give two
        ' separators.
        For intCounter = 0 To ItemList.Items.Count - 1

            ' add all the items in the listbox
            sqlString.Append(ItemList.Items(intCounter).ToString)

            If (intCounter < ItemList.Items.Count - 1) Then
                sqlString.Append(", ")
            End If

        Next

        ' The result is the footer, then the header with the WHERE clause, then the statements
        ' from sSql, each block on its own line; the footer, header and statements stay empty when
        ' NameBox is enabled.
        sqlString.Append(";")

        ' set the sql string
        AppHelpers.OrderEditorSql = arrSqlFooter & System.Environment.NewLine & arrSqlHeader & sqlString.ToString & System.Environment.NewLine & sSql

        Me.Close()

    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click

        ' After an item is added the source cannot be changed, so
        ' SourceComboBox_SelectedIndexChanged cannot refill AddComboBox under existing items.
        SourceComboBox.Enabled = False

        Dim sItem As String = AppHelpers.QuoteIdentifier(AddComboBox.Text.Trim)

        ' if the box is not ticked then add a wildcard
        If Not (SuffixCheckBox.Checked = True) Then
            ' Unless SuffixCheckBox is ticked, a trailing % turns the item into a prefix match:
            ' abc becomes the quoted abc followed by %.
            sItem = sItem & "%"
        End If

        ' add item to listbox
        ItemList.Items.Add(sItem)
        ' Selecting the new item lets the move and delete buttons act on it at once.
        ItemList.SelectedIndex = ItemList.Items.Count - 1

        OkButton.Enabled = True
        DeleteButton.Enabled = True

        ' Moving needs at least two items, while OK and Delete need one.
        If (ItemList.Items.Count > 1) Then
            MoveDownButton.Enabled = True
            MoveUpButton.Enabled = True
        Else
            MoveDownButton.Enabled = False
            MoveUpButton.Enabled = False
        End If

    End Sub

    Private Sub MoveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click

        ' Acts only on a single selection; with none, SelectedIndex is -1 and the i >= 1 test
        ' skips it.
        If (ItemList.SelectedItems.Count <= 1) Then

            Dim i As Integer
            i = ItemList.SelectedIndex

            ' Index 0 cannot move up. For example, the item at 2 is removed, reinserted at 1 and
            ' reselected, so repeated clicks keep moving it.
            If (i >= 1) Then

                'swap item with item above/below it by placing it in 
                'temp area and inserting it in its new place
                Dim temp As String

                'move up from bottom to top
                temp = ItemList.SelectedItem.ToString
                ItemList.Items.RemoveAt(i)
                ItemList.Items.Insert((i - 1), temp)
                ItemList.SelectedIndex = i - 1

            End If

        End If

    End Sub

    Private Sub MoveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click

        If (ItemList.SelectedItems.Count <= 1) Then

            Dim i As Integer
            i = ItemList.SelectedIndex

            ' The last item (index Count - 1) and no selection (-1) are excluded; with 4 items
            ' only indices 0 to 2 can move down.
            If (i <= ItemList.Items.Count - 2 AndAlso i >= 0) Then

                'swap item with item above/below it by placing it in 
                'temp area and inserting it in its new place
                Dim temp As String

                'move down from top to bottom
                temp = ItemList.SelectedItem.ToString
                ItemList.Items.RemoveAt(i)
                ItemList.Items.Insert((i + 1), temp)
                ItemList.SelectedIndex = i + 1

            End If
        End If

    End Sub

#Region "Change of Selected Field Group Name"

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' Empties the result so the caller can tell the dialog was cancelled.
        AppHelpers.OrderEditorSql = String.Empty
        Me.Close()
    End Sub

    Private Sub SourceComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SourceComboBox.SelectedIndexChanged

        AddComboBox.Items.Clear()
        AddComboBox.Text = String.Empty

        ' Nothing from GetColumnValues is replaced by an empty array, so the loop adds no values
        ' instead of failing.
        Dim sField() As String = Nothing
        ' GetColumnValues gives Nothing once it has shown why the query failed.
        sField = If(My.Forms.MainForm.GetColumnValues(SourceComboBox.Text), New String() {})
        For Each Fds As String In sField
            AddComboBox.Items.Add(Fds.ToString)
        Next

        ' Applies the value from SetPendingSelection once; VB treats Nothing as equal to an empty
        ' string, so with no pending value this is skipped.
        If StrTable <> String.Empty Then
            AddComboBox.Text = StrTable
            StrTable = String.Empty
        End If

        ' Rechecked because AddComboBox has just been cleared and possibly refilled.
        ModifyErrorCheck()

    End Sub

#End Region

#Region "Checks if fields have been entered to enable the add button"

    Private Sub NameBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameBox.TextChanged
        ModifyErrorCheck()
    End Sub

    Private Sub AddComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddComboBox.SelectedIndexChanged
        ModifyErrorCheck()
    End Sub

    ''' <summary>
    ''' Called after source, name or value changes; Add stays disabled while any of the three texts
    ''' is empty.
    ''' </summary>
    Private Sub ModifyErrorCheck()
        If (SourceComboBox.Text.Length > 0) AndAlso (NameBox.Text.Length > 0) AndAlso (AddComboBox.Text.Length > 0) Then
            ' all fields have been entered, enable the add button
            AddButton.Enabled = True
        Else
            ' fields missing, disable the add button
            AddButton.Enabled = False
        End If
    End Sub

#End Region

#Region "Drag and drop"

    Private Sub ItemList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragDrop

        ' Ensure that the list item index is contained in the data.
        If e.Data.GetDataPresent(DataFormats.Text) Then

            Dim draggedIndex As Integer
            ' The drag data is the source index as text, set in ItemList_MouseDown; text that does
            ' not parse as an integer is ignored.
            Dim isIndex As Boolean = Integer.TryParse(Convert.ToString(e.Data.GetData(DataFormats.Text)), draggedIndex)
            ' Obtain the item that is located at the specified location.
            Dim point As Point = ItemList.PointToClient(New Point(e.X, e.Y))
            Dim targetIndex As Integer = ItemList.IndexFromPoint(point)
            ' A drop outside any item, or an index out of range, leaves the list unchanged.
            If targetIndex <> ListBox.NoMatches AndAlso isIndex AndAlso draggedIndex >= 0 AndAlso draggedIndex < ItemList.Items.Count Then

                Dim item As Object = ItemList.Items(draggedIndex)
                ' Removing first shifts later items up by one, so dragging a from index 0 onto
                ' index 2 of a,b,c,d gives b,c,a,d.
                ItemList.Items.Remove(item)
                ItemList.Items.Insert(targetIndex, item)
                ItemList.SelectedIndex = targetIndex
            End If
        End If
    End Sub

    Private Sub ItemList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragOver

        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Indicate that the item in the list box can be moved
            e.Effect = DragDropEffects.Move
            ' Select the item located at the specified location in the list box
            Dim point As Point = ItemList.PointToClient(New Point(e.X, e.Y))
            ' The item under the cursor is selected as feedback; off the items, IndexFromPoint
            ' gives NoMatches (-1), which clears the selection.
            ItemList.SelectedIndex = ItemList.IndexFromPoint(point)
        End If
    End Sub

    Private Sub ItemList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemList.MouseDown
        ' for a right click on a selected item open the context menu
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso ItemList.SelectedIndex > -1 Then

            Try
                ' Any exception from showing the menu is swallowed.
                ListContextMenu.Show(CType(sender, Control), e.Location)
            Catch
                ' do nothing
            End Try
        Else

            ' set up the start of the drag and drop
            Dim index As Integer = ItemList.IndexFromPoint(e.Location)
            If index <> ListBox.NoMatches Then
                ' Starts a move drag that carries the item's index as text, which
                ' ItemList_DragDrop parses back.
                ItemList.DoDragDrop(index.ToString, DragDropEffects.Move)
            End If

        End If
    End Sub

#End Region

#Region "Context menu items"

    ''' <summary>
    ''' The menu items reuse the button Click handlers through PerformClick, so the list checks and
    ''' button updates live in one place.
    ''' </summary>
    Private Sub DeleteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
        ' delete item
        DeleteButton.PerformClick()
    End Sub

    Private Sub MoveUpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpMenuItem.Click
        ' move item up
        MoveUpButton.PerformClick()
    End Sub

    Private Sub MoveDownMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownMenuItem.Click
        ' move item down
        MoveDownButton.PerformClick()
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ' With nothing selected the click does nothing.
        If (ItemList.SelectedIndex > -1) Then
            ' run through the selected item
            ItemList.Items.RemoveAt(ItemList.SelectedIndex)

            ' turn on or off the buttons depending on how many items there are in the list
            If (ItemList.Items.Count > 0) Then
                OkButton.Enabled = True
                DeleteButton.Enabled = True
            Else
                OkButton.Enabled = False
                DeleteButton.Enabled = False
            End If

            If (ItemList.Items.Count > 1) Then
                MoveDownButton.Enabled = True
                MoveUpButton.Enabled = True
            Else
                MoveDownButton.Enabled = False
                MoveUpButton.Enabled = False
            End If
        End If
    End Sub

#End Region

#Region "Populate Form"

    Private Sub LoadValues(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Runs only for an entry opened with the source already disabled, and reads that entry's
        ' rows from the source table where RID equals NameBox.Text.
        If (SourceComboBox.Enabled = False) Then
            Try
                ' run through the selected item
                Call My.Forms.MainForm.FillDataSet("SELECT * FROM " & AppHelpers.QuoteIdentifier(SourceComboBox.Text) & " WHERE RID = '" & NameBox.Text.Replace("'", "''") & "'", ds)

                ' Sizes arrLkFields to one slot per row; with no rows, Rows(0) below throws and
                ' the Catch shows the message instead of filling the list.
                ReDim arrLkFields(ds.Tables(0).Rows.Count - 1)

                ' add checkbox field
                HeaderCheckBox.Checked = CBool(ds.Tables(0).Rows(0).Item("ISNOT_LIKE_EXPRESSION"))

                Dim L_NOT As String
                Dim intCounter As Integer

                For intCounter = 0 To ds.Tables(0).Rows.Count - 1
                    ' TYPE 2 rows are shown with a trailing %, the same mark AddButton_Click uses
                    ' for prefix items; arrLkFields keeps the value without it.
                    If (ds.Tables(0).Rows(intCounter).Item("TYPE") = 2) Then
                        L_NOT = "%"
                    Else
                        L_NOT = String.Empty
                    End If

                    arrLkFields(intCounter) = CStr(ds.Tables(0).Rows(intCounter).Item("VALUE"))

                    ' run through the selected item
                    ItemList.Items.Add(AppHelpers.QuoteIdentifier(CStr(ds.Tables(0).Rows(intCounter).Item("VALUE"))) & L_NOT)

                Next

                ' Loaded items count as a valid list, so OK and Delete start enabled.
                OkButton.Enabled = True
                DeleteButton.Enabled = True

                If (ItemList.Items.Count > 1) Then
                    MoveDownButton.Enabled = True
                    MoveUpButton.Enabled = True
                Else
                    MoveDownButton.Enabled = False
                    MoveUpButton.Enabled = False
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("ProgramTitleStr"), MessageBoxButtons.OK)
            End Try
        End If

    End Sub

#End Region

End Class
