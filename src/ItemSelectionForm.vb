''' <summary>
''' Lets the user tick names from the main form's list. The choice is shared through
''' AppHelpers.SelectedTables: load reads it to restore earlier ticks, and OK overwrites it.
''' </summary>
Public Class ItemSelectionForm
    Private loadedNames() As String
    Private Sub ItemSelectionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When no list comes back, the form stays empty and nothing is ticked or aligned.
        loadedNames = My.Forms.MainForm.LoadNameList()
        If Not loadedNames Is Nothing Then
            ItemList.Items.AddRange(loadedNames)
            If AppHelpers.SelectedTables IsNot Nothing Then
                For Each c As String In AppHelpers.SelectedTables
                    If ItemList.Items.Contains(c) Then ItemList.SetItemCheckState(ItemList.Items.IndexOf(c), CheckState.Checked)
                Next
                ' With 4 saved and 4 loaded names the box is ticked; any change raises
                ' SelectAllBox_CheckedChanged, which gives every item the box's state.
                SelectAllBox.Checked = AppHelpers.SelectedTables.Length = loadedNames.Length
            End If
            AlignCheckBox(ItemList, SelectAllBox)
        End If
    End Sub

    Private Sub AlignCheckBox(list As CheckedListBox, box As CheckBox)
        list.Font = box.Font
        ' This reads the first item's rectangle, so the list needs at least one item; the font is
        ' copied first so that item geometry matches the box.
        Dim xpos As Integer = list.GetItemRectangle(0).X + list.Margin.Left
        box.Location = New Point(list.Location.X + xpos, box.Location.Y)
    End Sub
    Private Sub SelectAllBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllBox.CheckedChanged
        If ItemList.Items.Count > 0 Then
            For itemIndex As Integer = 0 To ItemList.Items.Count - 1

                ItemList.SetItemCheckState(itemIndex, SelectAllBox.CheckState)

            Next
        End If
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Closing the form any other way leaves the shared selection unchanged.
        AppHelpers.SelectedTables = ItemList.CheckedItems.OfType(Of Object).Select(Function(item) item.ToString()).ToArray()
        Me.Close()
    End Sub
End Class
