' Lets the user define a new table: each column's definition comes from a ColumnDesigner dialog,
' the columns are kept in order in a list box, and the result is turned into a CREATE TABLE
' statement. The list box holds column names. The arr field holds each column's SQL one slot
' further on, so every reorder or removal in the list must be repeated in arr by hand. Globals.SQL
' carries each column definition back from the dialog. OK then fills Globals.SQL and
' Globals.tablename with the result, and Cancel clears them.
Imports System.Windows.Forms

Public Class Table_Designer
    Dim outstr As String
    ''' <summary>
    ''' One-based: arr(k) is the SQL definition for list item k - 1, and arr(0) is never filled.
    ''' </summary>
    Dim arr() As String
    ''' <summary>
    ''' Names of identity columns for the primary key clause, also filled from index 1.
    ''' </summary>
    Dim xarr() As String
    Dim PrimeKey As String

#Region " Events "

    Private Sub ListCols_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCols.DragDrop
        Dim newIndex As Integer
        Dim oldIndex As Integer
        Dim temp As String, obj As Object

        ' The payload is the dragged item's index as text, set by the MouseDown handler; anything
        ' that is not a valid index is ignored.
        If e.Data.GetDataPresent(DataFormats.Text) AndAlso Integer.TryParse(CStr(e.Data.GetData(DataFormats.Text)), oldIndex) AndAlso oldIndex >= 0 AndAlso oldIndex < ListCols.Items.Count Then
            ' The Data from the drag source is moved to the target. 
            ' Determine the index of the item the data is to be moved to. 
            newIndex = ListCols.IndexFromPoint(ListCols.PointToClient(New Point(e.X, e.Y)))

            If newIndex <> ListBox.NoMatches Then
                obj = ListCols.Items(oldIndex)

                'Remove the item from the old Index.
                ListCols.Items.Remove(obj)

                'Insert the item at the new Index.
                ListCols.Items.Insert(newIndex, obj)
                ListCols.SelectedIndex = newIndex
                ' Moving down: shift the slots in between back by one and put the moved definition
                ' in the freed slot. E.g. old 0, new 2 gives arr(1)=arr(2), arr(2)=arr(3),
                ' arr(3)=the old arr(1).
                If newIndex > oldIndex Then
                    temp = arr(oldIndex + 1)
                    For i As Integer = oldIndex + 1 To newIndex
                        arr(i) = arr(i + 1)
                    Next
                    arr(newIndex + 1) = temp
                End If

                ' Moving up is the mirror case: old 2, new 0 gives arr(3)=arr(2), arr(2)=arr(1),
                ' arr(1)=the old arr(3).
                If oldIndex > newIndex Then
                    temp = arr(oldIndex + 1)
                    For i As Integer = oldIndex + 1 To newIndex + 2 Step -1
                        arr(i) = arr(i - 1)
                    Next
                    arr(newIndex + 1) = temp
                End If
            End If
        End If
    End Sub

    Private Sub listCols_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListCols.DragOver
        ' Over empty space IndexFromPoint returns NoMatches (-1), which clears the selection.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' The Data from the drag source is moved to the target. 
            e.Effect = DragDropEffects.Move
            ' Need to make the selected item the index we are over
            ListCols.SelectedIndex = ListCols.IndexFromPoint(ListCols.PointToClient(New Point(e.X, e.Y)))
        End If
    End Sub

    Private Sub listCols_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListCols.MouseDown
        Dim i As Integer
        ' A right click while an item is selected opens the context menu instead of starting a
        ' drag; errors from showing the menu are swallowed.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso ListCols.SelectedIndex > -1 Then
            Try
                Me.IndexTmenu.Show(CType(sender, Control), e.Location)
            Catch
            End Try
            Return
        End If
        i = ListCols.IndexFromPoint(e.Location)

        If i <> -1 Then
            ' The index is sent as text so the DragDrop handler can parse it; DoDragDrop returns
            ' only after the drag ends.
            ListCols.DoDragDrop((i.ToString), DragDropEffects.Move)
        End If

    End Sub

    Private Sub ButUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUP.Click
        If ListCols.SelectedItems.Count > 1 Then
            Return
        End If
        Dim i As Integer = ListCols.SelectedIndex
        If i < 1 Then
            Return
        End If
        ' The swap reads SelectedIndex before the list changes: item i's definition is in arr(i +
        ' 1) and the one above it is in arr(i).
        Dim temp As String = arr(ListCols.SelectedIndex + 1)
        arr(ListCols.SelectedIndex + 1) = arr(ListCols.SelectedIndex)
        arr(ListCols.SelectedIndex) = temp
        temp = ListCols.SelectedItem.ToString
        ListCols.Items.RemoveAt(i)
        ListCols.Items.Insert(i - 1, temp)
        ListCols.SelectedIndex = i - 1
    End Sub

    Private Sub ButDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDown.Click
        If ListCols.SelectedItems.Count > 1 Then
            Return
        End If
        Dim i As Integer = ListCols.SelectedIndex
        ' i <= Count - 2 guarantees there is an item below to swap with; -1 (no selection) also
        ' passes this test, hence the inner check.
        If i <= ListCols.Items.Count - 2 Then
            If i < 0 Then
                Return
            End If
            Dim temp As String = arr(ListCols.SelectedIndex + 1)
            arr(ListCols.SelectedIndex + 1) = arr(ListCols.SelectedIndex + 2)
            arr(ListCols.SelectedIndex + 2) = temp
            temp = ListCols.SelectedItem.ToString
            ListCols.Items.RemoveAt(i)
            ListCols.Items.Insert(i + 1, temp)
            ListCols.SelectedIndex = i + 1
        End If
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' Empty values tell the caller that no table was designed.
        Global.SDFviewer.My.Globals.SQL = String.Empty
        Global.SDFviewer.My.Globals.tablename = String.Empty
        Me.Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        outstr = "CREATE TABLE [" & Global.SDFviewer.My.Globals.CorrectName(TxtTableName.Text) & "] ("

        Dim cnt As Integer = 1
        For i As Integer = 1 To ListCols.Items.Count
            If i > 1 Then
                outstr &= ", "
            End If
            ' Identity columns are collected for the primary key, and " NOT NULL" is cut from
            ' their definition text, which is expected to contain it.
            If arr(i).EndsWith(" IDENTITY(1,1)") Then
                ReDim Preserve xarr(cnt)
                xarr(cnt) = ListCols.Items(i - 1).ToString
                arr(i) = arr(i).Remove(arr(i).IndexOf(" NOT NULL"), " NOT NULL".Length)
                cnt += 1
            End If
            outstr &= arr(i)

        Next

        ' An upper bound above 0 means at least one identity column was recorded, since slot 0 is
        ' unused.
        If Not xarr Is Nothing AndAlso xarr.GetUpperBound(0) > 0 Then
            outstr &= ", CONSTRAINT [PK_] PRIMARY KEY ("

            For cnt = 1 To xarr.GetUpperBound(0)
                outstr = outstr & xarr(cnt) & ", "

            Next
            ' Strips the trailing ", " and closes the key list, e.g. "PRIMARY KEY (Id, Num, "
            ' becomes "PRIMARY KEY (Id, Num)"; the ")" after the If closes the column list.
            outstr = Mid(outstr, 1, Len(outstr) - 2) & ")"
        End If


        outstr &= ")"
        ' The caller reads the table name and the finished statement from these globals.
        Global.SDFviewer.My.Globals.tablename = TxtTableName.Text
        Global.SDFviewer.My.Globals.SQL = outstr

        Me.Close()
    End Sub

    Private Sub ButAdd_Click(sender As System.Object, e As System.EventArgs) Handles ButAdd.Click
        Dim dlg As New ColumnDesigner
        ' The dialog is limited to defining the named column. Its result comes back in
        ' Globals.SQL, and an empty value means nothing is added.
        dlg.PK.Visible = False
        dlg.ButOK.Visible = False
        dlg.TxtName.Text = TxtField.Text
        dlg.TxtName.Enabled = False
        dlg.NewTable = True
        dlg.ShowDialog()
        If Global.SDFviewer.My.Globals.SQL.Length > 0 Then
            ListCols.Items.Add(TxtField.Text)
            ListCols.SelectedIndex = ListCols.Items.Count - 1
            ' Grows arr so that the new item, at list index Count - 1, maps to slot Count.
            ReDim Preserve arr(ListCols.Items.Count)
            arr(ListCols.Items.Count) = Global.SDFviewer.My.Globals.SQL
        End If
        TxtField.Text = String.Empty
        ButRemove.Enabled = True
        If ListCols.Items.Count > 1 Then
            ButUP.Enabled = True
            ButDown.Enabled = True
        End If
        'function to enable or disable OK button
        enableok()
    End Sub

    Private Sub TxtField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtField.TextChanged
        If TxtField.Text.Length > 0 Then
            ButAdd.Enabled = True
        Else
            ButAdd.Enabled = False
        End If

        'function to enable or disable OK button
        enableok()
    End Sub

    Private Sub enableok()
        ' OK needs both a table name and at least one column.
        If TxtTableName.TextLength > 0 AndAlso ListCols.Items.Count > 0 Then
            ButOK.Enabled = True
        Else
            ButOK.Enabled = False
        End If
    End Sub

    Private Sub TxtTableName_TextChanged(sender As Object, e As System.EventArgs) Handles TxtTableName.TextChanged
        'function to enable or disable OK button
        enableok()

    End Sub

    Private Sub ButRemove_Click(sender As System.Object, e As System.EventArgs) Handles ButRemove.Click
        If ListCols.SelectedIndex > -1 Then
            ' Converts the list index to its arr slot, then shifts later slots down one. E.g. with
            ' three columns, removing index 0 gives arr(1)=arr(2) and arr(2)=arr(3); j ends at 3
            ' and arr shrinks to bound 2. Removing the last slot skips the loop with j equal to i,
            ' which gives the same shrink.
            Dim i As Integer = ListCols.SelectedIndex + 1
            Dim j As Integer
            Dim x As Integer = arr.GetUpperBound(0) - 1
            For j = i To x
                arr(j) = arr(j + 1)
            Next
            ReDim Preserve arr(j - 1)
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

            'function to enable or disable OK button
            enableok()
        End If
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        ' Menu commands reuse the button handlers; PerformClick raises nothing while the button is
        ' disabled.
        ButRemove.PerformClick()
    End Sub

    Private Sub MoveUpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MoveUpToolStripMenuItem.Click
        ButUP.PerformClick()
    End Sub

    Private Sub MoveDownToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        ButDown.PerformClick()
    End Sub

#End Region

End Class
