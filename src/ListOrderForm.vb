Public NotInheritable Class ListOrderForm

    Private newOrder As String()
    Private originalOrder As String()

    Private Sub IOOrderDatabasesDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.listKey = Me.KeyLabel.Text.Trim
        ' GetColumnValues gives Nothing once it has shown why the query failed.
        Dim adbl As String() = If(My.Forms.MainForm.GetColumnValues(Me.listKey), New String() {})
        Me.ItemsListBox.Items.AddRange(adbl)
        Me.MoveUpButton.Enabled = (Me.ItemsListBox.Items.Count > 1)
        Me.MoveDownButton.Enabled = (Me.ItemsListBox.Items.Count > 1)
        ReDim Me.originalOrder(0 To Me.ItemsListBox.Items.Count - 1)
        Me.ItemsListBox.Items.CopyTo(Me.originalOrder, 0)
    End Sub

    Private Sub MoveUpButton_Click(sender As Object, e As EventArgs) Handles MoveUpButton.Click
        If Me.ItemsListBox.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        Dim idx As Integer = Me.ItemsListBox.SelectedIndex
        If idx < 1 Then
            Exit Sub
        End If
        Dim selectedrow As String
        selectedrow = Me.ItemsListBox.SelectedItem.ToString
        Me.ItemsListBox.Items.RemoveAt(idx)
        Me.ItemsListBox.Items.Insert(idx - 1, selectedrow)
        Me.ItemsListBox.SelectedIndex = idx - 1
    End Sub

    Private Sub MoveDownButton_Click(sender As Object, e As EventArgs) Handles MoveDownButton.Click
        If Me.ItemsListBox.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        Dim idx As Integer = Me.ItemsListBox.SelectedIndex
        If idx > Me.ItemsListBox.Items.Count - 2 Then
            Exit Sub
        End If
        If idx < 0 Then
            Exit Sub
        End If
        Dim selectedrow As String
        selectedrow = Me.ItemsListBox.SelectedItem.ToString
        Me.ItemsListBox.Items.RemoveAt(idx)
        Me.ItemsListBox.Items.Insert(idx + 1, selectedrow)
        Me.ItemsListBox.SelectedIndex = idx + 1
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ReDim Me.newOrder(0 To Me.ItemsListBox.Items.Count - 1)
        Me.ItemsListBox.Items.CopyTo(Me.newOrder, 0)
        If Not (System.Linq.Enumerable.SequenceEqual(Of String)(Me.originalOrder, Me.newOrder)) Then
            ' The list order has changed
            Me.OkButton.Enabled = False
            Me.CancelButton.Enabled = False
            Me.MoveUpButton.Enabled = False
            Me.MoveDownButton.Enabled = False
            If My.Forms.MainForm.IsModified Then
                If System.Windows.Forms.MessageBox.Show(AppHelpers.Resources.GetString(CallerValidator.GetText(319861520)),
                                                        AppHelpers.Resources.GetString(CallerValidator.GetText(319861739)),
                                                        MessageBoxButtons.YesNo,
                                                        MessageBoxIcon.Question) = DialogResult.Yes Then
                    My.Forms.MainForm.SaveData()
                End If
                My.Forms.MainForm.IsModified = False
                My.Forms.MainForm.GetApplyButton().Enabled = False
                My.Forms.MainForm.GetDiscardButton().Enabled = False
            End If
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            AppHelpers.SyncTableSchema(Me.newOrder, Me.listKey)
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
        Me.Close()
    End Sub

    ' =============
    ' Private areas
    ' =============
    Private listKey As String

End Class
