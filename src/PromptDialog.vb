' Takes a new name in a text box; clicking the button handled as CancelButton builds a script from
' the main form's current file and that name, runs it statement by statement, then refreshes the
' main form. Typing enables that button and widens the form to fit the text. The OK button only
' clears AppHelpers.PendingSql. RunBatch uses AppHelpers.IsBatchRunning and BreakRequested so a
' running batch can be stopped between statements.
Partial Class PromptDialog

    ''' <summary>
    ''' This handler only clears AppHelpers.PendingSql and closes; nothing is copied.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        AppHelpers.PendingSql = String.Empty
        Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' RunBatch must run before CurrentFileName is reassigned, because it reads the old name as
        ' its source.
        RunBatch(ValueTextBox.Text, My.Forms.MainForm.CurrentFileName, RememberCheck.Checked)
        With My.Forms.MainForm
            .RebuildTree()
            .CurrentFileName = ValueTextBox.Text
            .LoadTables()
            .LoadColumnGrids()
            .UpdateFileSizeLabel()
            .SelectTreeNode(ValueTextBox.Text)
        End With
        Close()
    End Sub

    Public Sub RunBatch(newName As String, sourceName As String, includeData As Boolean)
        Dim indexes As String()
        Dim index As Integer
        Dim script As New System.Text.StringBuilder()
        script.AppendLine(String.Format("", newName, String.Join("", AppHelpers.BuildRowStrings(sourceName, String.Empty, String.Empty))))
        Dim rows As String()
        ' Row scripts are added only when requested, and AppHelpers.DatabaseType chooses which
        ' MainForm builder makes them.
        If includeData Then
            If AppHelpers.DatabaseType = "" Then
                rows = My.Forms.MainForm.BuildDelimitedRows(sourceName, "" & Environment.NewLine, newName, String.Empty, String.Empty)
            Else
                rows = My.Forms.MainForm.GenerateInsertScripts(sourceName, "" & Environment.NewLine, newName, String.Empty, String.Empty)
            End If
            script.AppendLine(String.Join(Environment.NewLine, rows))
        End If
        indexes = My.Forms.MainForm.FormatRows(sourceName)
        If indexes.Length > 0 Then
            Dim indexName As String = newName & ""
            For index = 0 To indexes.Length - 1
                ' Each entry keeps only its trimmed text after the first comma, so "a, b" becomes
                ' "b". With no comma, IndexOf gives -1 and the whole string is kept.
                indexes(index) = indexes(index).Substring(indexes(index).IndexOf(","c) + 1).Trim()
            Next
            script.AppendLine(String.Format("", newName, indexName, String.Join("", indexes)))
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Empty pieces are dropped, so each remaining piece runs as its own statement.
            Dim statements As String() = script.ToString().Split(New String() {"" & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            AppHelpers.IsBatchRunning = True
            For Each statement As String In statements
                My.Forms.MainForm.ExecuteAndCount(statement)
                ' A break request is checked after each statement, so the current statement
                ' finishes and the rest are skipped.
                If AppHelpers.BreakRequested Then
                    Exit For
                End If
            Next
            AppHelpers.IsBatchRunning = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Finally
            ' Runs whether or not a statement threw, and restores the cursor.
            CallByName(AppHelpers.Connection, "", CallType.Method)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ValueTextBox_TextChanged(sender As Object, e As EventArgs) Handles ValueTextBox.TextChanged
        CancelButton.Enabled = ValueTextBox.TextLength > 1
        FitWidthToText()
    End Sub

    Private Sub FitWidthToText()
        Dim newWidth, margin, boxWidth, formWidth As Integer
        Dim textSize As Size = TextRenderer.MeasureText(ValueTextBox.Text, ValueTextBox.Font)
        margin = 20
        formWidth = Me.Width
        boxWidth = ValueTextBox.Size.Width
        ' The form only grows and never shrinks. With form 300, box 200 and text 250: 270 > 200,
        ' so the new width is 300 + 50 + 20 = 370. MaximumSize is raised first so the new Width is
        ' not clamped, then MinimumSize fixes it.
        If textSize.Width + margin > boxWidth Then
            newWidth = formWidth + (textSize.Width - boxWidth) + margin
            MaximumSize = New Size(newWidth, Me.Height)
            Me.Width = newWidth
            MinimumSize = New Size(newWidth, Me.Height)
        End If
    End Sub
End Class
