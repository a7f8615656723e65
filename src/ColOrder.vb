''' <summary>
''' Lets the user reorder the columns of the table named in LabTable and save that order. On load,
''' LBColumns is filled from GftDataBase.GetColNames and the starting order is stored in current.
''' The up and down buttons move one selected item a single place. Save copies the list into
''' udtcolumns. Only if that order differs from the snapshot does it offer to save pending grid
''' edits and then call SaveColumnOrder. The form closes after Save whether or not anything changed.
''' </summary>
Public Class ColOrder
    Dim Table As String, udtcolumns As String(), current As String()

    Private Sub ColOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Table = LabTable.Text.Trim
        Dim GetTable() As String = GftDataBase.GetColNames(Table)

        For i As Integer = 0 To GetTable.GetUpperBound(0)
            LBColumns.Items.Add(GetTable(i))
        Next

        ' With fewer than two columns there is nothing to swap, so both move buttons stay off.
        If LBColumns.Items.Count > 1 Then
            ButUP.Enabled = True
            ButDown.Enabled = True
        Else
            ButUP.Enabled = False
            ButDown.Enabled = False
        End If

        ' This snapshot is what Save compares against. With zero items, ReDim to -1 gives an empty
        ' array.
        ReDim current(LBColumns.Items.Count - 1)
        LBColumns.Items.CopyTo(current, 0)
    End Sub

    Private Sub ButUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUP.Click
        If LBColumns.SelectedItems.Count > 1 Then
            Exit Sub
        End If
        Dim newindex As Integer = LBColumns.SelectedIndex
        ' An index of 0 is already at the top, and -1 means nothing is selected.
        If newindex < 1 Then
            Exit Sub
        End If
        Dim itemtomove As String = LBColumns.SelectedItem.ToString
        LBColumns.Items.RemoveAt(newindex)
        ' Removing and then re-inserting one slot earlier swaps the item with the one above it.
        ' Reselecting it lets repeated clicks keep moving the same column.
        LBColumns.Items.Insert(newindex - 1, itemtomove)
        LBColumns.SelectedIndex = newindex - 1
    End Sub

    Private Sub ButDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDown.Click

        If LBColumns.SelectedItems.Count > 1 Then
            Exit Sub
        End If
        Dim newindex As Integer = LBColumns.SelectedIndex
        ' With 5 items, index 4 is already last because it is greater than 3, so it cannot move
        ' down.
        If newindex > LBColumns.Items.Count - 2 OrElse newindex < 0 Then
            Exit Sub
        End If
        Dim itemtomove As String = LBColumns.SelectedItem.ToString
        LBColumns.Items.RemoveAt(newindex)
        LBColumns.Items.Insert(newindex + 1, itemtomove)
        LBColumns.SelectedIndex = newindex + 1
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        ReDim udtcolumns(LBColumns.Items.Count - 1)
        LBColumns.Items.CopyTo(udtcolumns, 0)
        ' SequenceEqual compares element by element, so only a real change of position triggers a
        ' save.
        If Not Enumerable.SequenceEqual(current, udtcolumns) = True Then
            ButSave.Enabled = False
            ButCancel.Enabled = False
            ButDown.Enabled = False
            ButUP.Enabled = False

            If GftDataBase.boolDirty = True Then
                If MsgBox(SDFViewer.GetString("Save changes before setting the column order"), MsgBoxStyle.YesNo, SDFViewer.GetString("Save Changes?")) = MsgBoxResult.Yes Then
                    GftDataBase.UpdateDatabase()
                End If
                ' The dirty flag and the Undo/Save menu items are cleared whether the user
                ' answered Yes or No.
                GftDataBase.boolDirty = False
                GftDataBase.UndoToolStripMenuItem.Enabled = False
                GftDataBase.SaveToolStripMenuItem.Enabled = False
            End If
            Me.Cursor = Cursors.WaitCursor
            SaveColumnOrder(udtcolumns, Table)
            Me.Cursor = Cursors.Default
        End If
        Me.Close()

    End Sub

End Class
