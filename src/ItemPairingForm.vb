Imports System.Text

''' <summary>
''' A dialog that builds one query text pairing two ordered lists of quoted items: the left list
''' comes from one left category and the right list from one right category. Load fills both
''' category combo boxes, and choosing a category refills its subcategory combo box. Each Add button
''' appends the trimmed, quoted subcategory text to its list. Items can be reordered with buttons,
''' the context menu or drag and drop. OK is enabled only when the lookup text and both categories
''' are set and both lists hold the same nonzero number of items. OK then writes Header plus the
''' formatted body to AppHelpers.PendingQuery. When LookupTextBox is disabled, Form_Shown first
''' preloads both lists, the categories, the format choices and Header from two queries keyed on the
''' lookup text.
''' </summary>
Public NotInheritable Class ItemPairingForm
    ''' <summary>
    ''' Set by a right-click in either list to s.left or s.right. The menu handlers read it to pick
    ''' which list's buttons to press, and it is reset to empty after each menu action.
    ''' </summary>
    Private contextMenuCaller As String
    ''' <summary>
    ''' Holds four values indexed 0–3, filled at load. OkButton_Click reads it through each format
    ''' combo box's SelectedIndex, and Form_Shown maps stored values back to such an index.
    ''' </summary>
    Private ReadOnly properties(3) As String
    ''' <summary>
    ''' Empty unless Form_Shown preloads; OkButton_Click then puts its content in front of the
    ''' formatted body.
    ''' </summary>
    Private Header As New StringBuilder
    ''' <summary>
    ''' Reused for both preload queries; Reset is called between them.
    ''' </summary>
    Private ReadOnly pairDataSet As New DataSet
    ' Names the code reads that nothing declared. The two menu tokens only have to differ. The
    ' statement parts, column names and the four rule values stand nowhere in the code: they are
    ' hidden strings and left blank.
    Private Shared ReadOnly NL As String = Environment.NewLine
    Private NotInheritable Class s
        Friend Const left As String = "left", right As String = "right", warning As String = "Warning"
    End Class
    ''' <summary>
    ''' Parts joined around the escaped lookup text in Form_Shown to make its two command texts.
    ''' </summary>
    Private Const sql9 As String = "", sql10 As String = "", sql_where_name As String = "", sqlEnd As String = ""
    ''' <summary>
    ''' Format templates. The first gets seven arguments in OkButton_Click, and the second gets two
    ''' for the Header line.
    ''' </summary>
    Private Const data_taxon_struct As String = "", data_taxon_struct_name As String = ""
    ''' <summary>
    ''' Column names read from the preload result rows.
    ''' </summary>
    Private Const taxon As String = "", [structure] As String = "", source_structure As String = "", structure_calced As String = "", [type] As String = ""
    ''' <summary>
    ''' Copied into properties at load in this order, so a format index of 0 means the first of
    ''' these.
    ''' </summary>
    Private Const original_structure As String = "", p2d_structure As String = "", zero_h_structure As String = "", all_h_structure As String = ""
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        ' Items are already quoted when added, so they are only joined here; three items give a
        ' text with two line breaks.
        Dim leftItems = String.Join(NL, LeftListBox.Items.Cast(Of String))
        Dim rightItems = String.Join(NL, RightListBox.Items.Cast(Of String))
        ' Starting from Header keeps any preloaded line ahead of the new body.
        Dim sb As New StringBuilder(Header.ToString)
        ' Only the category names and lookup text are quoted here. The arguments are: right
        ' category, lookup, right items, left category, left items, first format value and second
        ' format value.
        sb.AppendFormat(data_taxon_struct, QuoteIdentifier(RightCategoryComboBox.Text), QuoteIdentifier(LookupTextBox.Text), rightItems, QuoteIdentifier(LeftCategoryComboBox.Text), leftItems, properties(FirstFormatComboBox.SelectedIndex), properties(SecondFormatComboBox.SelectedIndex))
        AppHelpers.PendingQuery = sb.ToString
        Me.Close()
    End Sub
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        ' Leaves the caller nothing to run when the dialog is cancelled.
        AppHelpers.PendingQuery = String.Empty
        Me.Close()
    End Sub
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared at load so that closing the form any way other than OK leaves no query from an
        ' earlier use.
        AppHelpers.PendingQuery = String.Empty
        Fill_Category_ComboBoxes()
        ' Called directly so the left subcategory combo box is filled for whatever left category
        ' text exists at load, and so the OK button state is set from the start.
        LeftCategoryComboBox_SelectedIndexChanged(sender, e)
        SecondFormatComboBox.SelectedIndex = 0
        FirstFormatComboBox.SelectedIndex = 0
        ' Array.Copy replaces the contents of the ReadOnly array; its reference does not change.
        Array.Copy({original_structure, p2d_structure, zero_h_structure, all_h_structure}, properties, 4)
    End Sub
    Private Sub Fill_Category_ComboBoxes()
        Try
            ' Both combo boxes are cleared and refilled from the same TableNames values, so the
            ' two lists offer identical categories.
            LeftCategoryComboBox.Items.Clear() : RightCategoryComboBox.Items.Clear()
            LeftCategoryComboBox.Items.AddRange(TableNames.ToArray) : RightCategoryComboBox.Items.AddRange(TableNames.ToArray)
            LeftCategoryComboBox.Sorted = True : RightCategoryComboBox.Sorted = True
        Catch ex As Exception
            ' A failure is shown as a warning, and the combo boxes keep whatever they held at that
            ' point.
            MessageBox.Show(ex.Message, s.warning, MessageBoxButtons.OK)
        End Try
    End Sub
    Private Sub RightCategoryComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RightCategoryComboBox.SelectedIndexChanged
        ' The right category name is passed as the field for GetColumnValues, so the subcategory
        ' choices always match the chosen category.
        Fill_ComboBox(RightSubcategoryComboBox, RightCategoryComboBox.Text)
        Check_Enable_OK()
    End Sub
    Private Sub LeftCategoryComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LeftCategoryComboBox.SelectedIndexChanged
        Fill_ComboBox(LeftSubcategoryComboBox, LeftCategoryComboBox.Text)
        Check_Enable_OK()
    End Sub
    Private Sub Fill_ComboBox(cb As ComboBox, field As String)
        ' BeginUpdate and EndUpdate suppress repainting while the whole item set is replaced.
        cb.BeginUpdate()
        cb.Items.Clear()
        ' GetColumnValues gives Nothing once it has shown why the query failed.
        cb.Items.AddRange(If(My.Forms.MainForm.GetColumnValues(field), New String() {}).ToArray)
        cb.Sorted = True
        cb.EndUpdate()
    End Sub
    Private Sub Check_Enable_OK()
        ' This check is re-run after every change to list counts, categories or lookup text. For
        ' example, 3 left and 2 right items keep OK disabled, while 2 and 2 with the other fields
        ' filled enable it.
        OkButton.Enabled = LookupTextBox.TextLength > 0 AndAlso LeftCategoryComboBox.Text.Length > 0 AndAlso RightCategoryComboBox.Text.Length > 0 AndAlso LeftListBox.Items.Count > 0 AndAlso RightListBox.Items.Count > 0 AndAlso
                           LeftListBox.Items.Count = RightListBox.Items.Count
    End Sub
    Private Sub LookupTextBox_TextChanged(sender As Object, e As EventArgs) Handles LookupTextBox.TextChanged
        Check_Enable_OK()
    End Sub
    Private Sub LeftSubcategoryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LeftSubcategoryComboBox.SelectedIndexChanged
        ' Add needs both a category and a subcategory chosen.
        LeftAddButton.Enabled = LeftCategoryComboBox.Text.Length > 0 AndAlso LeftSubcategoryComboBox.Text.Length > 0
    End Sub
    Private Sub RightSubcategoryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RightSubcategoryComboBox.SelectedIndexChanged
        RightAddButton.Enabled = RightCategoryComboBox.Text.Length > 0 AndAlso RightSubcategoryComboBox.Text.Length > 0
    End Sub
    Private Sub LeftAddButton_Click(sender As Object, e As EventArgs) Handles LeftAddButton.Click
        ' Locking the category keeps every later item in this list from the same category.
        LeftCategoryComboBox.Enabled = False
        ' Items.Add does not check for duplicates, so the same quoted text can be added twice.
        Dim item = QuoteIdentifier(LeftSubcategoryComboBox.Text.Trim())
        LeftListBox.Items.Add(item)
        ' Selecting the new item lets Remove and the move actions act on it at once.
        LeftListBox.SelectedIndex = LeftListBox.Items.Count - 1
        LeftRemoveButton.Enabled = True
        ' Moving needs at least two items.
        SetEnabled((LeftListBox.Items.Count > 1), LeftMoveDownButton, LeftMoveUpButton)
        Check_Enable_OK()
    End Sub
    Private Sub RightAddButton_Click(sender As Object, e As EventArgs) Handles RightAddButton.Click
        RightCategoryComboBox.Enabled = False
        Dim item = QuoteIdentifier(RightSubcategoryComboBox.Text.Trim())
        RightListBox.Items.Add(item)
        RightListBox.SelectedIndex = RightListBox.Items.Count - 1
        RightRemoveButton.Enabled = True
        SetEnabled((RightListBox.Items.Count > 1), RightMoveDownButton, RightMoveUpButton)
        Check_Enable_OK()
    End Sub
    Private Sub LeftMoveUpButton_Click(sender As Object, e As EventArgs) Handles LeftMoveUpButton.Click
        ' Acts only when exactly one item is selected.
        If LeftListBox.SelectedItems.Count <> 1 Then Exit Sub
        Dim index As Integer = LeftListBox.SelectedIndex
        ' Index 0 has nothing above it. From index 2, items 1 and 2 swap and the selection follows
        ' to 1.
        If index >= 1 Then
            ' Get the currently selected item in the ListBox.
            Dim selected_value = LeftListBox.SelectedItem
            LeftListBox.Items(index) = LeftListBox.Items(DirectCast(index - 1, Integer))
            LeftListBox.Items(DirectCast(index - 1, Integer)) = selected_value
            ' Select the new item location in the list.
            LeftListBox.SelectedIndex = index - 1
        End If
    End Sub
    Private Sub RightMoveUpButton_Click(sender As Object, e As EventArgs) Handles RightMoveUpButton.Click
        If RightListBox.SelectedItems.Count = 1 Then
            Dim index As Integer = RightListBox.SelectedIndex
            If index >= 1 Then
                ' Items are strings, so storing the ToString result keeps the list content
                ' unchanged.
                Dim selected_value = RightListBox.SelectedItem.ToString
                RightListBox.Items(index) = RightListBox.Items(DirectCast(index - 1, Integer))
                RightListBox.Items(DirectCast(index - 1, Integer)) = selected_value
                RightListBox.SelectedIndex = index - 1
            End If
        End If
    End Sub
    Private Sub RightMoveDownButton_Click(sender As Object, e As EventArgs) Handles RightMoveDownButton.Click
        Dim index As Integer = RightListBox.SelectedIndex
        ' The last item cannot move down. With 3 items, index 2 is a no-op, while index 0 swaps
        ' with 1 and the selection moves to 1.
        If RightListBox.SelectedItems.Count = 1 AndAlso index >= 0 AndAlso index < RightListBox.Items.Count - 1 Then
            Dim selected_value = RightListBox.Items(index)
            RightListBox.Items(index) = RightListBox.Items(DirectCast(index + 1, Integer))
            RightListBox.Items(DirectCast(index + 1, Integer)) = selected_value
            RightListBox.SelectedIndex = index + 1
        End If
    End Sub
    Private Sub LeftMoveDownButton_Click(sender As Object, e As EventArgs) Handles LeftMoveDownButton.Click
        Dim index As Integer = LeftListBox.SelectedIndex
        If LeftListBox.SelectedItems.Count = 1 AndAlso index >= 0 AndAlso index < LeftListBox.Items.Count - 1 Then
            Dim selected_value = LeftListBox.Items(index)
            LeftListBox.Items(index) = LeftListBox.Items(DirectCast(index + 1, Integer))
            LeftListBox.Items(DirectCast(index + 1, Integer)) = selected_value
            LeftListBox.SelectedIndex = index + 1
        End If
    End Sub
    Private Sub LeftRemoveButton_Click(sender As Object, e As EventArgs) Handles LeftRemoveButton.Click
        Dim index As Integer = LeftListBox.SelectedIndex
        ' -1 means nothing is selected, so nothing is removed.
        If index > -1 Then
            LeftListBox.Items.RemoveAt(index)
            Dim remained = LeftListBox.Items.Count
            ' Remove stays enabled while any item remains, and move needs two.
            LeftRemoveButton.Enabled = remained > 0
            SetEnabled(remained > 1, LeftMoveDownButton, LeftMoveUpButton)
            ' The count has changed, so the OK rule must be re-checked.
            Check_Enable_OK()
        End If
    End Sub
    Private Sub RightRemoveButton_Click(sender As Object, e As EventArgs) Handles RightRemoveButton.Click
        Dim index As Integer = RightListBox.SelectedIndex
        If index > -1 Then
            RightListBox.Items.RemoveAt(index)
            Dim remained = RightListBox.Items.Count
            RightRemoveButton.Enabled = remained > 0
            SetEnabled(remained > 1, RightMoveDownButton, RightMoveUpButton)
            Check_Enable_OK()
        End If
    End Sub
    Private Sub LeftListBox_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LeftListBox.MouseDown
        'Get the currently selected item based on the position user clicked inside the listbox.
        Dim index = LeftListBox.IndexFromPoint(e.Location)
        'Ensure that the user clicked an item in the listbox.
        If index <> -1 Then LeftListBox.SelectedIndex = index
        'Show menu only if the right mouse button is clicked.
        If e.Button = MouseButtons.Right AndAlso LeftListBox.SelectedIndex > -1 Then
            ' Recording the source lets the shared menu dispatch to this list's buttons.
            contextMenuCaller = s.left
            Dim enable = LeftListBox.Items.Count > 1
            ' The entries at positions 2 and 3 are enabled only when the list has more than one
            ' item.
            ListContextMenu.Items(2).Enabled = enable : ListContextMenu.Items(3).Enabled = enable
            ListContextMenu.Show(CType(sender, Control), e.Location)
        Else
            If index <> -1 Then
                ' Only the source list accepts drops, so a dragged index is never applied to the
                ' other list.
                LeftListBox.AllowDrop = True : RightListBox.AllowDrop = False
                ' The payload is the item's index as text, which DragDrop parses back to an
                ' integer.
                LeftListBox.DoDragDrop(index.ToString, DragDropEffects.Move)
            End If
        End If
    End Sub
    Private Sub RightListBox_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RightListBox.MouseDown
        'Get the currently selected item based on the position user clicked inside the listbox.
        Dim index = RightListBox.IndexFromPoint(e.Location)
        'Ensure that the user clicked an item in the listbox.
        If index <> -1 Then RightListBox.SelectedIndex = index
        'Show menu only if the right mouse button is clicked.
        If e.Button = MouseButtons.Right AndAlso RightListBox.SelectedIndex > -1 Then
            contextMenuCaller = s.right
            Dim enable = RightListBox.Items.Count > 1
            ListContextMenu.Items(2).Enabled = enable : ListContextMenu.Items(3).Enabled = enable
            ListContextMenu.Show(CType(sender, Control), e.Location)
        Else
            If index <> -1 Then
                RightListBox.AllowDrop = True : LeftListBox.AllowDrop = False
                RightListBox.DoDragDrop(index.ToString, DragDropEffects.Move)
            End If
        End If
    End Sub
    Private Sub LeftListBox_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles LeftListBox.DragDrop
        Dim dropped_index As Integer
        'Ensure that the list item is indeed being dragged.
        If e.Data.GetDataPresent(DataFormats.Text) AndAlso Integer.TryParse(e.Data.GetData(DataFormats.Text).ToString(), dropped_index) Then
            'Find the item underneath the current mouse position. 
            Dim drop_target_index As Integer = LeftListBox.IndexFromPoint(LeftListBox.PointToClient(New Point(e.X, e.Y)))
            ' A drop off any item, or onto the item itself, changes nothing.
            If drop_target_index <> -1 AndAlso drop_target_index <> dropped_index Then
                ' Remove then insert at the target index. Dragging A onto C in [A,B,C] gives [B,C]
                ' and then [B,C,A]; dragging C onto A gives [C,A,B].
                Dim dropped_value = LeftListBox.Items(dropped_index)
                'Remove item from it's original location.
                LeftListBox.Items.RemoveAt(dropped_index)
                ' Insert the dragged item into it's new location.
                LeftListBox.Items.Insert(drop_target_index, dropped_value)
                'Select the newly moved item.
                LeftListBox.SelectedIndex = drop_target_index
            End If
        End If
    End Sub
    Private Sub RightListBox_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles RightListBox.DragDrop
        Dim dropped_index As Integer
        'Ensure that the list item is indeed being dragged.
        If e.Data.GetDataPresent(DataFormats.Text) AndAlso Integer.TryParse(e.Data.GetData(DataFormats.Text).ToString(), dropped_index) Then
            'Find the item underneath the current mouse position. 
            Dim drop_target_index As Integer = RightListBox.IndexFromPoint(RightListBox.PointToClient(New Point(e.X, e.Y)))
            ' A drop off any item, or onto the item itself, changes nothing.
            If drop_target_index <> -1 AndAlso drop_target_index <> dropped_index Then
                Dim dropped_value = RightListBox.Items(dropped_index)
                'Remove item from it's original location.
                RightListBox.Items.RemoveAt(dropped_index)
                ' Insert the dragged item into it's new location.
                RightListBox.Items.Insert(drop_target_index, dropped_value)
                'Select the newly moved item.
                RightListBox.SelectedIndex = drop_target_index
            End If
        End If
    End Sub
    Private Sub LeftListBox_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles LeftListBox.DragOver
        'Ensure list item is indeed being draged.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            'Set the drop effect to move the item.
            e.Effect = DragDropEffects.Move
            'Get the position of the cursor in the ListBox
            'while the item is being dragged.
            Dim point As Point = LeftListBox.PointToClient(New Point(e.X, e.Y))
            'Get the index of the item underneath the current mouse position.
            Dim new_selected_index As Integer = LeftListBox.IndexFromPoint(point)
            'Ensure item is indeed being moved within the listbox.
            If new_selected_index <> LeftListBox.SelectedIndex Then
                ' Set the newly selected item. When the drop occurs, the DragDrop event is raised.
                LeftListBox.SelectedIndex = new_selected_index
            End If
        End If
    End Sub
    Private Sub RightListBox_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles RightListBox.DragOver
        'Ensure list item is indeed being draged.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            'Set the drop effect to move the item.
            e.Effect = DragDropEffects.Move
            'Get the position of the cursor in the ListBox
            'while the item is being dragged.
            Dim point As Point = RightListBox.PointToClient(New Point(e.X, e.Y))
            'Get the index of the item underneath the current mouse position.
            Dim new_selected_index As Integer = RightListBox.IndexFromPoint(point)
            'Ensure item is indeed being moved within the listbox.
            If new_selected_index <> RightListBox.SelectedIndex Then
                ' Set the newly selected item. When the drop occurs, the DragDrop event is raised.
                RightListBox.SelectedIndex = new_selected_index
            End If
        End If
    End Sub
    Private Sub RemoveMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveMenuItem.Click
        ' Pressing the list's own button reuses that button's guards and its updates to button
        ' states and the OK rule.
        Select Case contextMenuCaller
            Case s.left : LeftRemoveButton.PerformClick()
            Case s.right : RightRemoveButton.PerformClick()
        End Select
        ' Clearing the caller means a later menu action without a new right-click reaches neither
        ' list.
        contextMenuCaller = String.Empty
    End Sub
    Private Sub MoveUpMenuItem_Click(sender As Object, e As EventArgs) Handles MoveUpMenuItem.Click
        Select Case contextMenuCaller
            Case s.left : LeftMoveUpButton.PerformClick()
            Case s.right : RightMoveUpButton.PerformClick()
        End Select
        contextMenuCaller = String.Empty
    End Sub
    Private Sub MoveDownMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDownMenuItem.Click
        Select Case contextMenuCaller
            Case s.left : LeftMoveDownButton.PerformClick()
            Case s.right : RightMoveDownButton.PerformClick()
        End Select
        contextMenuCaller = String.Empty
    End Sub

    Private Sub ListContextMenu_Opened(sender As Object, e As EventArgs) Handles ListContextMenu.Opened
        Dim enable = False
        ' An empty or unknown caller leaves both entries disabled.
        If contextMenuCaller = s.left Then
            enable = LeftListBox.Items.Count > 1
        ElseIf contextMenuCaller = s.right Then
            enable = RightListBox.Items.Count > 1
        End If
        ListContextMenu.Items(2).Enabled = enable : ListContextMenu.Items(3).Enabled = enable
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Preloading runs only when the lookup text box is disabled; otherwise the form opens
        ' empty.
        If LookupTextBox.Enabled Then Exit Sub
        Try
            ' Doubling each single quote lets the lookup text sit inside a quoted literal, so it's
            ' becomes it''s.
            Dim cmd = String.Concat(sql9, LookupTextBox.Text.Replace("'", "''"), sql_where_name, sqlEnd)
            My.Forms.MainForm.FillDataSet(cmd, pairDataSet)
            ' The first row supplies the right category, the Header name and both format values.
            ' An empty result raises an exception here, which is caught and reported.
            Dim data_row = pairDataSet.Tables(0).Rows(0)
            RightCategoryComboBox.Text = data_row(taxon).ToString
            Header.AppendLine(String.Format(data_taxon_struct_name, QuoteIdentifier(data_row(taxon).ToString), QuoteIdentifier(LookupTextBox.Text)))
            ' Each result row becomes one quoted right-list item, in row order.
            For Each component As DataRow In pairDataSet.Tables(0).Rows
                RightListBox.Items.Add(QuoteIdentifier(component([structure]).ToString))
            Next
            ' Each stored format value is matched against the four properties. If there is no
            ' match, the index set at load (0) remains.
            For z = 0 To 3
                If properties(z) = data_row(source_structure).ToString Then SecondFormatComboBox.SelectedIndex = z
                If properties(z) = data_row(structure_calced).ToString Then FirstFormatComboBox.SelectedIndex = z
            Next
            ' Reset drops the first result's tables and schema, so Tables(0) of the next fill
            ' holds only the second query's rows.
            pairDataSet.Reset()
            cmd = String.Concat(sql10, LookupTextBox.Text.Replace("'", "''"), sql_where_name, sqlEnd)
            My.Forms.MainForm.FillDataSet(cmd, pairDataSet)
            ' The left category comes from the first row of the second result.
            LeftCategoryComboBox.Text = pairDataSet.Tables(0).Rows(0)(type).ToString
            For Each component As DataRow In pairDataSet.Tables(0).Rows
                LeftListBox.Items.Add(QuoteIdentifier(component([structure]).ToString))
            Next
            ' Both remove buttons are enabled, and the move buttons follow each list's count as in
            ' the Add handlers.
            SetEnabled(True, LeftRemoveButton, RightRemoveButton)
            SetEnabled((LeftListBox.Items.Count > 1), LeftMoveDownButton, LeftMoveUpButton)
            SetEnabled((RightListBox.Items.Count > 1), RightMoveDownButton, RightMoveUpButton)
            Check_Enable_OK()
        Catch ex As Exception
            ' The error text comes from the shared resources rather than the s.warning caption
            ' used by Fill_Category_ComboBoxes.
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("reportError"), MessageBoxButtons.OK)
        End Try
    End Sub
End Class
