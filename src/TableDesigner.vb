''' <summary>
''' Builds a CREATE TABLE statement from columns the user defines one at a time in a ColumnDesigner
''' dialog. Column names are listed in ListCols, and each column's definition text is kept in
''' colArrayw. Every add, remove, button move and drag-drop move updates both together: colArrayw is
''' 1-based, so the definition for list item n sits at colArrayw(n + 1). OK joins the definitions,
''' turns those ending in " AUTOINC" into a PRIMARY KEY clause, and returns the result through
''' c.CreateSQL and c.MainColName before closing. Cancel clears both values.
''' </summary>
Public Class TableDesigner

    Private tablesql As String
    ''' <summary>
    ''' Column definitions in list order starting at index 1; slot 0 is never filled.
    ''' </summary>
    Private colArrayw() As String
    ''' <summary>
    ''' Bracketed names of key columns, filled from index 1 by ButOK_Click.
    ''' </summary>
    Private colArrayIndex() As String


    Private Sub ListCols_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCols.DragDrop
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim tempc As String
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' The dragged index comes back as text from the DoDragDrop call in ListCols_MouseDown;
            ' stale or foreign text is rejected here.
            If Not Integer.TryParse(CStr(e.Data.GetData(DataFormats.Text)), i) OrElse i < 0 OrElse i >= ListCols.Items.Count Then Exit Sub   ' the index of the item being dragged

            ' The mouse locations are relative to the screen, so they must be
            ' converted to client coordinates.

            j = ListCols.IndexFromPoint(ListCols.PointToClient(New Point(e.X, e.Y)))

            Dim d As Object
            ' IndexFromPoint returns -1 when the drop lands below the last item, and then nothing
            ' moves.
            If j <> -1 Then
                d = ListCols.Items(i)
                ListCols.Items.Remove(d)
                ListCols.Items.Insert(j, d)
                ListCols.SelectedIndex = j
                ' Rotates the slots between the two positions by one. For i=0 and j=2, slots 1..3
                ' holding a,b,c become b,c,a, matching the list.
                If j > i Then
                    ' moved down
                    tempc = colArrayw(i + 1)
                    For k = (i + 1) To j
                        colArrayw(k) = colArrayw(k + 1)
                    Next
                    colArrayw((j + 1)) = tempc
                End If
                ' For i=2 and j=0, the loop walks down from slot 3 to slot 2 so no value is
                ' overwritten before it is copied; slots 1..3 holding a,b,c become c,a,b.
                If i > j Then
                    ' moved up
                    tempc = colArrayw(i + 1)
                    For k = (i + 1) To (j + 2) Step -1
                        colArrayw(k) = colArrayw(k - 1)
                    Next
                    colArrayw((j + 1)) = tempc
                End If
            End If
        End If
    End Sub

    Private Sub ListCols_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCols.DragOver

        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Move
            ' Highlights the item under the pointer as the drop target; over blank space this sets
            ' -1 and clears the selection.
            ListCols.SelectedIndex = ListCols.IndexFromPoint(ListCols.PointToClient(New Point(e.X, e.Y)))
        End If
    End Sub

    Private Sub ListCols_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListCols.MouseDown
        Dim index As Integer
        'first we detect if right mouse was clicked
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso ListCols.SelectedIndex > -1 Then
            Try
                IndexTmenu.Show(CType(sender, Control), e.Location)
            Catch

            End Try
        Else
            ' Find where the mouse was clicked
            index = ListCols.IndexFromPoint(e.Location)

            'ignore clicks on blank space
            If index <> ListBox.NoMatches Then
                'start dragging the row
                ListCols.DoDragDrop(index.ToString, DragDropEffects.Move)
            End If
        End If

    End Sub

    Private Sub MoveUpToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MoveUpToolStripMenuItem.Click
        ButUP.PerformClick()
    End Sub

    Private Sub MoveDownToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        ButDown.PerformClick()
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        ButRemove.PerformClick()
    End Sub

    Private Sub ButUP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButUP.Click
        ' For list index i=2 this swaps slots 3 and 2, the entries for positions 2 and 1, before
        ' moving the list item.
        If ListCols.SelectedItems.Count <= 1 Then
            Dim i As Integer = ListCols.SelectedIndex
            If i >= 1 Then
                Dim selitem As String = colArrayw(ListCols.SelectedIndex + 1)
                colArrayw(ListCols.SelectedIndex + 1) = colArrayw(ListCols.SelectedIndex)
                colArrayw(ListCols.SelectedIndex) = selitem
                selitem = ListCols.SelectedItem.ToString
                ListCols.Items.RemoveAt(i)
                ListCols.Items.Insert(i - 1, selitem)
                ListCols.SelectedIndex = i - 1
            End If
        End If
    End Sub

    Private Sub ButDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButDown.Click
        If ListCols.SelectedItems.Count <= 1 Then
            Dim i As Integer = ListCols.SelectedIndex
            ' The upper guard keeps the last item from moving down, since slot i+2 would not
            ' exist.
            If i <= ListCols.Items.Count - 2 AndAlso i >= 0 Then
                Dim selitem As String = colArrayw(ListCols.SelectedIndex + 1)
                colArrayw(ListCols.SelectedIndex + 1) = colArrayw(ListCols.SelectedIndex + 2)
                colArrayw(ListCols.SelectedIndex + 2) = selitem
                selitem = ListCols.SelectedItem.ToString
                ListCols.Items.RemoveAt(i)
                ListCols.Items.Insert(i + 1, selitem)
                ListCols.SelectedIndex = i + 1
            End If
        End If
    End Sub

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' An empty CreateSQL is what ButAdd_Click reads as "nothing added", and what a caller of
        ' this form would see on cancel.
        c.CreateSQL = String.Empty
        c.MainColName = String.Empty
        Me.Close()

    End Sub

    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim i As Integer
        Dim IndexCount As Integer = 1
        Dim ArrayCount As Integer = 0
        tablesql = "CREATE TABLE " & c.FixBrackets(TxtTableName.Text) & " ("
        For i = 1 To ListCols.Items.Count

            If i > 1 Then
                tablesql = tablesql & ", "
            End If
            ' The marker is cut off the stored definition itself, so clicking OK again would no
            ' longer see it.
            If colArrayw(i).EndsWith(" AUTOINC") Then
                ReDim Preserve colArrayIndex(IndexCount)
                colArrayIndex(IndexCount) = c.FixBrackets(ListCols.Items(i - 1).ToString)
                colArrayw(i) = colArrayw(i).Remove(colArrayw(i).IndexOf(" AUTOINC"))
                IndexCount = IndexCount + 1
            End If
            tablesql = tablesql & colArrayw(i)
        Next
        If Not colArrayIndex Is Nothing Then
            ' colArrayIndex starts at index 1, so an upper bound above 0 means at least one key
            ' column was found.
            If colArrayIndex.GetUpperBound(0) > 0 Then
                tablesql = tablesql & ", PRIMARY KEY ("
                ArrayCount = colArrayIndex.GetUpperBound(0)
                IndexCount = 1
                Do While IndexCount <= ArrayCount
                    tablesql = tablesql & colArrayIndex(IndexCount) & ", "
                    IndexCount = IndexCount + 1
                Loop
                ' This drops the trailing ", ". With key columns A and B, the tail becomes ",
                ' PRIMARY KEY ([A], [B])" before the final ")".
                tablesql = Mid(tablesql, 1, Len(tablesql) - 2) & ")"
            End If
        End If
        ' Closes the column list opened after the table name.
        tablesql = tablesql & ")"
        c.MainColName = TxtTableName.Text
        c.CreateSQL = tablesql
        Me.Close()
    End Sub

    Private Sub ButAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButAdd.Click
        ' The column dialog is set up for a new table: its own OK button and TextBox2 are hidden,
        ' and the field name is fixed.
        Dim coldes As New ColumnDesigner
        coldes.ButOK.Visible = False
        coldes.TextBox2.Visible = False
        coldes.TxtTable.Text = TxtField.Text
        coldes.TxtTable.Enabled = False
        coldes.NewTable = True
        coldes.ShowDialog()
        ' The dialog reports its column definition through c.CreateSQL. Growing the array to the
        ' new item count keeps the definition at slot Count, one past the item's list index.
        If c.CreateSQL.Length > 0 Then
            ListCols.Items.Add(TxtField.Text)
            ListCols.SelectedIndex = ListCols.Items.Count - 1
            ReDim Preserve colArrayw(ListCols.Items.Count)
            colArrayw(ListCols.Items.Count) = c.CreateSQL
        End If
        TxtField.Text = String.Empty
        ButRemove.Enabled = True
        If ListCols.Items.Count > 1 Then
            ButUP.Enabled = True
            ButDown.Enabled = True
        End If
        CheckOK()
    End Sub

    Private Sub TxtField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtField.TextChanged
        If TxtField.Text.Length > 0 Then
            ButAdd.Enabled = True
        Else
            ButAdd.Enabled = False
        End If
        CheckOK()
    End Sub

    Private Sub CheckOK()
        ' OK needs both a table name and at least one column.
        If TxtTableName.TextLength > 0 AndAlso ListCols.Items.Count > 0 Then
            ButOK.Enabled = True
        Else
            ButOK.Enabled = False
        End If
    End Sub

    Private Sub TxtTableName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTableName.TextChanged
        CheckOK()
    End Sub

    Private Sub ButRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButRemove.Click
        Dim i As Integer
        If ListCols.SelectedIndex > -1 Then
            ' Shifts later definitions down one slot. After the loop i equals the old upper bound,
            ' even when the loop body never runs, so the ReDim drops exactly the last slot. With 3
            ' columns, removing the first gives slots 1..2 holding the old 2..3.
            For i = ListCols.SelectedIndex + 1 To colArrayw.GetUpperBound(0) - 1
                colArrayw(i) = colArrayw(i + 1)
            Next
            ReDim Preserve colArrayw(i - 1)
            ListCols.Items.RemoveAt(ListCols.SelectedIndex)
            If ListCols.Items.Count > 0 Then
                ButRemove.Enabled = True
            Else
                ButRemove.Enabled = False
            End If
            If ListCols.Items.Count > 1 Then
                ButDown.Enabled = True
                ButUP.Enabled = True
            Else
                ButDown.Enabled = False
                ButUP.Enabled = False
            End If
            CheckOK()
        End If
    End Sub

End Class
