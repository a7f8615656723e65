' Lets the user build a named calculation from an ordered list of entries, then returns the result
' through AppHelpers.PendingSql and AppHelpers.NewTableName and closes. Each entry is added by
' showing ReportOptionsForm modally and keeping its PendingSql output as a tag beside the
' displayed text. Entries can be reordered by drag and drop, by the move buttons or by the context
' menu, whose items just click those buttons. Every move also shifts the matching tag so text and
' tag stay paired. OK joins the name and the tags into one string, and Cancel clears both shared
' values.
Partial Public NotInheritable Class ListEditorForm

    ''' <summary>
    ''' Both arrays are 1-based and slot 0 is never used: TagArray(i + 1) holds the tag of
    ''' ItemList.Items(i), and LeftArray collects quoted names of flag entries from slot 1 when OK
    ''' is pressed. TagArray stays Nothing until the first successful add.
    ''' </summary>
    Dim TagArray(), LeftArray() As String

#Region "Form Events"
    ''' <summary>
    ''' The drag payload is the source index as text, written by FlagsLB_MouseDown, and a payload
    ''' that is not an in-range integer is ignored. After the list item moves, the tags between the
    ''' two positions rotate one slot so each tag follows its text.
    ''' </summary>
    Private Sub FlagsLB_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragDrop
        Dim index1 As Integer
        Dim tmp As Object
        Dim tmpTag As String
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim index As Integer
            If Not Integer.TryParse(CStr(e.Data.GetData(DataFormats.Text)), index) OrElse index < 0 OrElse index >= ItemList.Items.Count Then Exit Sub
            'Determine the index of the item at the point the item was dropped
            index1 = ItemList.IndexFromPoint(ItemList.PointToClient(New Point(e.X, e.Y)))
            ' Dropping on empty space gives NoMatches and leaves the order unchanged.
            If index1 <> ListBox.NoMatches Then
                tmp = ItemList.Items(index)
                ItemList.Items.RemoveAt(index)
                ItemList.Items.Insert(index1, tmp)
                ItemList.SelectedIndex = index1
                ' Moving down, for example from index 0 to index1 2: save T(1), set T(1)=T(2) and
                ' T(2)=T(3), then put the saved tag in T(3).
                If index1 > index Then
                    tmpTag = TagArray(index + 1)
                    Dim i As Integer
                    For i = index + 1 To index1
                        TagArray(i) = TagArray(i + 1)
                    Next
                    TagArray(index1 + 1) = tmpTag
                End If
                ' Moving up, for example from index 2 to index1 0: save T(3), shift T(3)=T(2) and
                ' T(2)=T(1), then store the saved tag in T(1).
                If index > index1 Then
                    tmpTag = TagArray(index + 1)
                    Dim i As Integer
                    For i = index + 1 To index1 + 2 Step -1
                        TagArray(i) = TagArray(i - 1)
                    Next
                    TagArray(index1 + 1) = tmpTag
                End If
            End If
        End If
    End Sub
    Private Sub FlagsLB_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ItemList.DragOver
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Move
            ' Selecting the row under the cursor shows where the drop will land. Over empty space
            ' this sets -1, which clears the selection.
            ItemList.SelectedIndex = ItemList.IndexFromPoint(ItemList.PointToClient(New Point(e.X, e.Y)))
        End If
    End Sub
    Private Sub FlagsLB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemList.MouseDown
        ' A right click opens the context menu only when something is selected, and any failure
        ' while showing it is swallowed.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso ItemList.SelectedIndex > -1 Then
            Try
                ItemContextMenu.Show(CType(sender, Control), e.Location)
            Catch
                'ignore
            End Try
        Else
            Dim index As Integer
            'Get the index of the item the mouse is below.
            index = ItemList.IndexFromPoint(e.Location)
            ' Any other button pressed on an item starts a move drag that carries its index as
            ' text, which FlagsLB_DragDrop parses back.
            If index <> ListBox.NoMatches Then
                ItemList.DoDragDrop(index.ToString, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The context menu items reuse the button handlers, so both paths share one implementation.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveMenuItem.Click
        RemoveButton.PerformClick()
    End Sub
    Private Sub MoveUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpMenuItem.Click
        MoveUpButton.PerformClick()
    End Sub
    Private Sub MoveDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownMenuItem.Click
        MoveDownButton.PerformClick()
    End Sub

    Private Sub FlagsLB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemList.SelectedIndexChanged
        SetCmdStates()
    End Sub
    Private Sub FlagsLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemList.MouseLeave
        SetCmdStates()
    End Sub

#End Region
#Region "Command Buttons"
    ''' <summary>
    ''' Handles the move-up button. It swaps the selected item's tag with the one above, so index 2
    ''' swaps TagArray(3) and TagArray(2). It then reinserts the item text one row higher and keeps
    ''' it selected.
    ''' </summary>
    Private Sub ReorderDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        If ItemList.SelectedItems.Count > 1 Then
            'Reordering is disabled when there is more than one item selected
        Else

            Dim tmp As String
            Dim index As Integer = ItemList.SelectedIndex

            ' Index 0 cannot move up, and -1 means nothing is selected.
            If index >= 1 Then
                tmp = TagArray(ItemList.SelectedIndex + 1)
                TagArray(ItemList.SelectedIndex + 1) = TagArray(ItemList.SelectedIndex)
                TagArray(ItemList.SelectedIndex) = tmp

                'Save the selected string. We need it afterwards.
                tmp = ItemList.SelectedItem.ToString
                'First remove it and then insert it on top.
                ItemList.Items.RemoveAt(index)
                ItemList.Items.Insert(index - 1, tmp)

                ItemList.SelectedIndex = index - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the move-down button; for index 1 it swaps TagArray(2) and TagArray(3). The item is
    ''' reinserted as its string, so after a move the list holds text.
    ''' </summary>
    Private Sub ReorderUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        If ItemList.SelectedItems.Count > 1 Then
            'Reordering is disabled when there is more than one item selected
        Else
            Dim tmp As String
            Dim index As Integer = ItemList.SelectedIndex

            ' The last row and an empty selection are excluded, so index + 2 never passes the tag
            ' array's upper bound.
            If index <= ItemList.Items.Count - 2 AndAlso index >= 0 Then
                tmp = TagArray(ItemList.SelectedIndex + 1)
                TagArray(ItemList.SelectedIndex + 1) = TagArray(ItemList.SelectedIndex + 2)
                TagArray(ItemList.SelectedIndex + 2) = tmp

                tmp = ItemList.SelectedItem.ToString
                ItemList.Items.RemoveAt(index)
                ItemList.Items.Insert(index + 1, tmp)

                ItemList.SelectedIndex = index + 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty PendingSql and NewTableName tell the caller that no calculation was built.
    ''' </summary>
    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        AppHelpers.PendingSql = String.Empty
        AppHelpers.NewTableName = String.Empty
        Close()
    End Sub
    ''' <summary>
    ''' Builds the result string. For example, name Total with tags A and B|Flagnames, where the
    ''' second item shows X, gives (Calculation: Q(Total), A, B, Selection: (AllOf: {Q(X)})), with Q
    ''' standing for QuoteIdentifier.
    ''' </summary>
    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim sb As New System.Text.StringBuilder(200)
        Dim i As Integer
        Dim iFlag As Integer = 1

        sb.Append("(Calculation: " & AppHelpers.QuoteIdentifier(InputTextBox.Text) & ", ")

        For i = 1 To ItemList.Items.Count
            If i > 1 Then sb.Append(", ")
            ' A tag ending in Flagnames marks a flag entry. Its item text is quoted into
            ' LeftArray, and the |Flagnames suffix is cut from the tag in place before the tag is
            ' appended.
            If TagArray(i).EndsWith("Flagnames") = True Then
                ReDim Preserve LeftArray(iFlag)
                LeftArray(iFlag) = AppHelpers.QuoteIdentifier(ItemList.Items.Item(i - 1).ToString)
                TagArray(i) = TagArray(i).Remove(TagArray(i).IndexOf("|Flagnames"))
                iFlag += 1
            End If
            sb.Append(TagArray(i))
        Next

        ' The Selection clause is written only when at least one flag entry was collected.
        ' RemoveLast is given the trailing separator that the loop leaves.
        If LeftArray Is Nothing = False AndAlso LeftArray.GetUpperBound(0) > 0 Then
            Dim u, iFlagValue As Integer
            sb.Append(", Selection: (AllOf: {")
            iFlagValue = LeftArray.GetUpperBound(0)
            For u = 1 To iFlagValue
                sb.Append(LeftArray(u) & ", ")
            Next
            AppHelpers.RemoveLast(sb, ", ").Append("})")
        End If

        sb.Append(")")
        ' Both shared values are set only here, once the string is complete.
        AppHelpers.NewTableName = InputTextBox.Text

        AppHelpers.PendingSql = sb.ToString
        Close()
    End Sub

    Private Sub AddBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        ' Sets ReportOptionsForm up for a single entry: the source text is fixed to the typed name
        ' and raw format is on.
        Dim digfff As New ReportOptionsForm
        digfff.GetSourceLabel().Visible = False
        digfff.GetModeCombo().Visible = False
        digfff.GetSourceBox().Text = EditTextBox.Text
        digfff.GetSourceBox().Enabled = False
        digfff.SetUseRawFormat(True)
        digfff.SetIsExclusive(False)
        ' Before the first add TagArray is Nothing, so all four flags are passed as False.
        If TagArray Is Nothing = False Then
            digfff.SetIsOverride(Array.Exists(TagArray, Function(tag As String) tag IsNot Nothing AndAlso tag.IndexOf("", StringComparison.OrdinalIgnoreCase) >= 0))
            digfff.SetIsFixed(Array.Exists(TagArray, Function(tag As String) tag IsNot Nothing AndAlso tag.IndexOf("", StringComparison.OrdinalIgnoreCase) >= 0))
            digfff.SetIsLocked(Array.Exists(TagArray, Function(tag As String) tag IsNot Nothing AndAlso tag.IndexOf("", StringComparison.OrdinalIgnoreCase) >= 0))
            digfff.SetIsReadOnly(Array.Exists(TagArray, Function(tag As String) tag IsNot Nothing AndAlso tag.IndexOf("", StringComparison.OrdinalIgnoreCase) >= 0))
        Else
            digfff.SetIsOverride(False)
            digfff.SetIsFixed(False)
            digfff.SetIsLocked(False)
            digfff.SetIsReadOnly(False)
        End If

        'Make the dialog window visible
        digfff.ShowDialog()

        digfff = Nothing
        ' A non-empty PendingSql after the modal dialog returns means it produced an entry. The
        ' entry's text is appended and its result is stored as the tag.
        If AppHelpers.PendingSql.Length > 0 Then
            'AppHelpers.PendingSql contains the result from the options dialog (return value)

            ItemList.Items.Add(EditTextBox.Text)
            ItemList.SelectedIndex = ItemList.Items.Count - 1

            ' ReDim Preserve also creates the array on the first add, for example TagArray(0 To 1)
            ' with the tag in slot 1.
            ReDim Preserve TagArray(ItemList.Items.Count)
            TagArray(ItemList.Items.Count) = AppHelpers.PendingSql

            RemoveButton.Enabled = True

        End If

        'Clear the names textbox field
        EditTextBox.Text = String.Empty

        ' The move buttons are first enabled by item count. SetCmdStates then narrows them by
        ' position, so move-down is off for the newly selected last row.
        If ItemList.Items.Count > 1 Then
            AppHelpers.SetEnabled(True, New Control() {MoveUpButton, MoveDownButton})
        End If
        SetCmdStates()
        SetEnableAdd()
    End Sub

    Private Sub FunctionTB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditTextBox.TextChanged
        'Disable or enable the "Add" button depending whether we have text already.
        AddButton.Enabled = EditTextBox.Text.Length > 0
        SetEnableAdd()
    End Sub
    ''' <summary>
    ''' Despite its name, this gates OK: both a calculation name and at least one entry are
    ''' required.
    ''' </summary>
    Private Sub SetEnableAdd()
        OkButton.Enabled = InputTextBox.TextLength > 0 AndAlso _
                        ItemList.Items.Count > 0
    End Sub
    Private Sub CalcNameTB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputTextBox.TextChanged
        SetEnableAdd()
    End Sub


    ''' <summary>
    ''' Handles the remove button. Tags after the removed slot shift down one and the array shrinks
    ''' by one. For three items with upper bound 3, removing index 0 copies T(2) and T(3) into T(1)
    ''' and T(2), then ReDims to 2. Removing index 2 skips the copy and just drops slot 3.
    ''' </summary>
    Private Sub RenameBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        If ItemList.SelectedIndex > -1 Then
            Dim StartIndex As Integer = ItemList.SelectedIndex + 1
            Dim EndIndex As Integer = TagArray.GetUpperBound(0) - 1
            If StartIndex <= EndIndex Then
                Array.Copy(TagArray, StartIndex + 1, TagArray, StartIndex, EndIndex - StartIndex + 1)
            End If
            ReDim Preserve TagArray(EndIndex)
            ItemList.Items.RemoveAt(ItemList.SelectedIndex)

            RemoveButton.Enabled = ItemList.Items.Count > 0

            ' Here the move buttons follow only the item count, not the new selection.
            If ItemList.Items.Count > 1 Then
                AppHelpers.SetEnabled(True, New Control() {MoveDownButton, MoveUpButton})
            Else
                AppHelpers.SetEnabled(False, New Control() {MoveDownButton, MoveUpButton})
            End If
            SetEnableAdd()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Up is allowed except on the first row, down except on the last, and neither without a
    ''' selection.
    ''' </summary>
    Private Sub SetCmdStates()
        Dim selIx As Integer = ItemList.SelectedIndex
        If selIx >= 0 Then
            MoveUpButton.Enabled = selIx > 0
            MoveDownButton.Enabled = selIx < ItemList.Items.Count - 1
        Else
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = False
        End If
    End Sub

End Class
