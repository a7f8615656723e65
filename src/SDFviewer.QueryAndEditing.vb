' Creates database files, runs SQL typed into the editor, and handles editing in the form's result
' and field grids. CreateFile copies the open file to a path picked in a save dialog, drives a
' writer object built at run time from one of two engine assemblies, then reopens the file and
' refreshes the tree, display and saved settings. ExecuteSql_Click takes the selected or whole SQL
' text, substitutes values gathered by frmParameters, splits it into statements, and sends each
' one either to GetSelectedData for the grid or to ExcNQ. The grid handlers share clipboard logic
' and record unsaved edits through SetDirty, which enables the save controls that
' SaveChanges_Click acts on.
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Data.SqlTypes
Imports System.IO.File
Imports SQLTextBox
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Name of the table whose fields and data are shown; the delete handlers pass it through
    ''' QuoteName before building statements.
    ''' </summary>
    Friend currentTable As String
    ''' <summary>
    ''' Result of the most recent query statement; a new DataSet is made for each query statement,
    ''' so the grid never binds to rows from an earlier statement.
    ''' </summary>
    Private queryData As DataSet

    ''' <summary>
    ''' The value of mtype picks the dialog title and the engine assembly, and is stored in
    ''' dbVersion on success; a value matching no case returns before any dialog or file work.
    ''' </summary>
    Private Sub CreateFile(ByVal mtype As String)

        ' Reuses the form's dialog instance, so settings made here carry over to its later uses.
        Dim SaveFileName As SaveFileDialog = SaveFileDialog1

        Select Case mtype

            Case Is = ""

                SaveFileName.Title = String.Format(dl.GetString("SaveAsType"), "")

            Case Is = ""

                SaveFileName.Title = String.Format(dl.GetString("SaveAsType"), "")

            Case Else

                Exit Sub
        End Select

        SaveFileName.InitialDirectory = filename
        SaveFileName.DefaultExt = ".sdf"
        SaveFileName.AddExtension = True
        SaveFileName.FileName = filename
        SaveFileName.Filter = dl.GetString("DataBase")

        If SaveFileName.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

            ' The copy runs only when the target differs from the current path, and it overwrites
            ' an existing target; when the paths match, the writer works on the current file in
            ' place.
            If filename <> SaveFileName.FileName Then File.Copy _
            (filename, SaveFileName.FileName, True)
            ' From here on filename names the new file, including on the error path.
            filename = SaveFileName.FileName
            ' Declared without a type, so every member of the writer is reached through late
            ' binding or CallByName.
            Dim objWriter

            Select Case mtype

                Case Is = ""

                    objWriter = engineAssembly1.CreateInstance("")

                Case Is = ""

                    objWriter = engineAssembly2.CreateInstance("")

                Case Else

                    Exit Sub
            End Select

            ' Sets a string property of the writer before Open, built from the new path,
            ' dbPassword and dbOptions.
            CallByName(objWriter, "", CallType.Let, "" & filename & "" & dbPassword & "" & dbOptions & "")

            Me.Cursor = Cursors.WaitCursor

            Try
                objWriter.Open()

                ' Each of the two guarded calls reads a Boolean property of the writer and, when
                ' it is False, invokes a method with a value read through a property of an object
                ' the writer returns.
                If False = CallByName(objWriter, "", CallType.Get) Then
                    CallByName(objWriter, "", CallType.Method, Nothing, CallByName(CallByName(objWriter, "", CallType.Get), "", CallType.Get))
                End If

                If False = CallByName(objWriter, "", CallType.Get) Then
                    CallByName(objWriter, "", CallType.Method, Nothing, CallByName(CallByName(objWriter, "", CallType.Get), "", CallType.Get))
                End If

                ' Removes a file in the database's folder whose name is built from the database's
                ' base name; File.Delete does not fail when that file does not exist.
                File.Delete(Path.GetDirectoryName(filename) & "" & Path.GetFileNameWithoutExtension(filename) & "")
                ' dbVersion changes only after the writer steps succeed.
                dbVersion = mtype
                ' A failure while creating or opening is reported. The writer is still closed,
                ' and the steps after the Try are skipped.
                OpenDatabase(filename)
            Catch ex As Exception
                MessageBox.Show(ex.Message, dl.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            Finally

                ' The Finally block also runs after Exit Sub in the Catch, so the writer is closed
                ' and the cursor restored on both paths.
                objWriter.Close()
                Me.Cursor = Cursors.Default
            End Try

            Application.DoEvents()
            StatusStrip1.Items("").Text = filename

            UpdateControls()
            ' Saving the path in ConfigData makes it the file recorded for later sessions.
            ConfigData.filename = filename
            ConfigData.Save()
            Me.FillTreeView()
            Me.RefreshDisplay()
        End If

        SaveFileName = Nothing

    End Sub

    Private Sub ExecuteSql_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The reminder is modal, so the query waits until it is closed; it appears only when
        ' licenseStatus is 1 and daysLeft is under 5.
        If licenseStatus = 1 And daysLeft < 5 Then
            Dim reminder As New Remind
            reminder.lblMessage.Text = reminderText
            reminder.ShowDialog()
        End If

        Dim sql As String
        Dim params As List(Of String)
        Dim statements As String()
        Dim affected As Integer
        Dim elapsed As TimeSpan
        Dim started As DateTime
        Dim dbName, filter, value As String

        Try
            HideSqlError()
            ' Selected text takes priority, so only part of the editor's text can be run.
            If txtSQL.SelectedText.Length > 0 Then
                sql = txtSQL.SelectedText.Trim()
            Else
                sql = txtSQL.Text.Trim()
            End If

            params = New List(Of String)
            ' Each regex match contributes one parameter token, read from a property of the match;
            ' repeated tokens stay in the list.
            For Each m As Object In Regex.Matches(sql, "", RegexOptions.IgnoreCase)
                params.Add(CallByName(m, "", CallType.Get).ToString())
            Next

            ' After the dialog closes, each token's value is read from the first paramData row
            ' matching a filter built from the database file name and the token. If no row
            ' matches, the (0) index throws and the Catch reports it. Replace changes every
            ' occurrence, so repeated tokens get the same value.
            If params.Count > 0 AndAlso Not params.Contains("") Then
                dbName = Path.GetFileName(filename)
                My.Forms.frmParameters.ParamName = params
                My.Forms.frmParameters.DatabaseName = dbName
                My.Forms.frmParameters.ShowDialog()
                For Each param As String In params
                    filter = "" & dbName & "" & param & ""
                    value = CStr(paramData.Tables("").Select(filter)(0)(""))
                    sql = sql.Replace(param, value)
                Next
            End If

            sql = sql.Replace(Environment.NewLine & "", "")
            ' Line breaks are normalised first, so the split separates statements only where a
            ' separator ends a line.
            statements = Split(sql, "" & Environment.NewLine)
            ' GetUpperBound is one less than the count, so the progress bar and wait cursor appear
            ' only for three or more statements.
            If statements.GetUpperBound(0) > 1 Then
                ProgressBar1.Visible = True
                Me.Cursor = Cursors.WaitCursor
            End If

            ' cancelQuery is checked before each statement, so setting it elsewhere stops the
            ' remaining statements but not the one already running.
            cancelQuery = False
            started = DateTime.Now
            For i As Integer = 0 To statements.GetUpperBound(0)
                If cancelQuery Then
                    Exit For
                End If
                sql = statements(i).Trim()
                ' Statements with the query prefix fill the grid; all others go to ExcNQ, and only
                ' the last one's affected count is kept.
                If sql.StartsWith("", StringComparison.CurrentCultureIgnoreCase) Then
                    queryData = New DataSet()
                    GetSelectedData(sql, queryData)
                    If queryData IsNot Nothing Then
                        dgvData.DataSource = queryData.Tables(0)
                        dgvData.Refresh()
                        ' Each column's current auto-sized width is read, auto-sizing is switched
                        ' off, and the width is written back, so the columns keep their size but
                        ' stop resizing on their own.
                        For j As Integer = 0 To dgvData.Columns.Count - 1
                            Dim colWidth As Integer = dgvData.Columns(j).Width
                            dgvData.Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            dgvData.Columns(j).Width = colWidth
                        Next
                        lblRecords.Text = dl.GetString("") & CStr(queryData.Tables(0).Rows.Count)
                        tabResults.Text = dl.GetString("")
                        tabControlResults.SelectedIndex = 0
                    Else
                        dgvData.DataSource = Nothing
                        dgvData.Rows.Clear()
                        dgvData.Columns.Clear()
                        dgvData.Refresh()
                    End If
                Else
                    affected = ExcNQ(sql)
                End If
                ' Progress is 100 * i / count. For 4 statements the values are 0, 25, 50 and 75,
                ' so the bar never reaches 100 inside the loop.
                ProgressBar1.Value = CInt(100 * i / (statements.GetUpperBound(0) + 1))
            Next

            elapsed = DateTime.Now.Subtract(started)
            lblTime.Text = elapsed.TotalSeconds.ToString() & ""
            ' Closes the connection if the statements left it open.
            If CallByName(dbConnection, "", CallType.Get) = ConnectionState.Open Then
                CallByName(dbConnection, "", CallType.Method)
            End If
            ProgressBar1.Visible = False
            ' sql still holds the last statement, so the tree, table data and keys are reloaded
            ' only when the batch ends with a non-query statement.
            If Not sql.StartsWith("", StringComparison.CurrentCultureIgnoreCase) Then
                lblRecords.Text = dl.GetString("") & CStr(affected)
                FillTreeView()
                LoadTableData()
                LoadKeyCon()
            End If
        Catch ex As Exception
            ' The Nothing check is needed here because the failure can happen before any
            ' connection exists.
            If dbConnection IsNot Nothing AndAlso CallByName(dbConnection, "", CallType.Get) = ConnectionState.Open Then
                CallByName(dbConnection, "", CallType.Method)
            End If
            ProgressBar1.Visible = False
            MessageBox.Show(ex.Message, dl.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        ' Runs after both success and failure, restoring the grid, cursor and controls.
        dgvData.Visible = True
        Me.Cursor = Cursors.Default
        UpdateControls()
    End Sub

    Private Sub dgvData_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
        ' Marks the data dirty as soon as editing starts, even if the edit is later cancelled
        ' without a change.
        SetDirty()
    End Sub

    Private Sub dgvData_UserDeletedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs)
        SetDirty()
    End Sub

    Private Sub dgvData_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        ' Only errors whose Source differs from the value compared here are shown; all others are
        ' silently ignored.
        If e.Exception.Source.ToString() <> "" Then
            MessageBox.Show(e.Exception.Message, dl.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
    End Sub

    ''' <summary>
    ''' Lays rtbError exactly over the SQL editor and disables both execute controls until the error
    ''' view is closed.
    ''' </summary>
    Private Sub ShowSqlError(ByVal message As String)
        rtbError.Top = txtSQL.Top
        rtbError.Left = txtSQL.Left
        rtbError.Size = txtSQL.Size
        rtbError.Text = message
        ' Colours all the text red, then collapses the selection to the start so no text appears
        ' highlighted.
        rtbError.SelectAll()
        rtbError.SelectionColor = Color.Red
        rtbError.Select(0, 0)
        rtbError.Visible = True
        rtbError.BringToFront()
        rtbError.Refresh()
        txtSQL.SendToBack()
        lblErrorTitle.Text = dl.GetString("")
        btnCloseError.Visible = True
        btnExecute.Enabled = False
        mnuExecute.Enabled = False
        ' Lets the overlay paint at once, even when it is shown during a long operation.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Acts only on cells whose formatted value type matches. Cancelling the dialog offers to clear
    ''' the cell, and only Yes clears it and marks the data dirty.
    ''' </summary>
    Private Sub mnuLoadPicture_Click(ByVal sender As Object, ByVal e As EventArgs)
        If dgvData.CurrentCell.FormattedValueType.ToString() = "" Then
            Dim picPath As String = ConfigData.PicFileName
            ' Falls back to My Pictures when no earlier picture path is stored.
            If picPath = String.Empty Then
                picPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            End If

            Dim dlg As OpenFileDialog = OpenFileDialog1
            dlg.Title = dl.GetString("")
            dlg.FileName = String.Empty
            dlg.InitialDirectory = picPath
            dlg.Filter = dl.GetString("") & ""
            If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                If MsgBox(dl.GetString(""), MsgBoxStyle.YesNo, dl.GetString("")) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
                dgvData.CurrentCell.Value = Nothing
                SetDirty()
                Exit Sub
            End If

            ConfigData.PicFileName = dlg.FileName
            ConfigData.Save()

            Try
                ' The array's upper bound is Length - 1, so it holds exactly Length bytes, filled
                ' by one Read. A failure is ignored, yet SetDirty still runs afterwards.
                Using fs As New FileStream(dlg.FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using reader As New StreamReader(fs)
                        Dim data(CInt(fs.Length - 1)) As Byte
                        fs.Read(data, 0, CInt(fs.Length))
                        dgvData.CurrentCell.Value = data
                    End Using
                End Using
            Catch ex As Exception
            End Try

            SetDirty()
            dlg = Nothing
        End If
    End Sub

    Private Sub dgvData_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Ctrl+V, Ctrl+C and Ctrl+X go to the same handlers as the context menu.
        If e.Control AndAlso e.KeyCode = Keys.V Then
            mnuPaste_Click(sender, e)
        End If
        If e.Control AndAlso e.KeyCode = Keys.C Then
            mnuCopy_Click(sender, e)
        End If
        If e.Control AndAlso e.KeyCode = Keys.X Then
            mnuCut_Click(sender, e)
        End If
    End Sub

    Private Sub dgvData_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            If e.Button = MouseButtons.Right Then
                ' Hit-tests the mouse position through a late-bound call on the grid that raised
                ' the event.
                Dim hit As DataGridView.HitTestInfo = CType(CallByName(sender, "", CallType.Get, e.X, e.Y), DataGridView.HitTestInfo)
                ' No menu appears during cell editing. With fewer than two selected cells, the
                ' right-clicked cell becomes current; a larger selection is kept. A click outside
                ' the cells gives a negative index, which throws, and the empty Catch ignores it.
                If Not dgvData.CurrentCell.IsInEditMode Then
                    If dgvData.SelectedCells.Count < 2 Then
                        dgvData.CurrentCell = dgvData(hit.ColumnIndex, hit.RowIndex)
                    End If
                    cmsData.Show(CType(sender, Control), e.Location)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim i As Integer
            ' Image cells go to the clipboard as an image. Otherwise the current cell's text is
            ' copied, and a multi-cell selection replaces it with the grid's clipboard content; if
            ' that step fails, the single-cell text stays.
            If dgvData.CurrentCell.FormattedValueType.ToString() = "" Then
                Clipboard.SetImage(dgvData.CurrentCell.FormattedValue)
            Else
                Clipboard.SetText(CStr(dgvData.CurrentCell.FormattedValue))
                If dgvData.GetCellCount(DataGridViewElementStates.Selected) > 1 Then
                    Try
                        Clipboard.SetDataObject(dgvData.GetClipboardContent())
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Clears only those selected cells whose data column passes a Boolean property check
            ' made through the DataSource.
            For i = 0 To dgvData.GetCellCount(DataGridViewElementStates.Selected) - 1
                If CBool(CallByName(CallByName(dgvData.DataSource, "", CallType.Get, dgvData.SelectedCells(i).ColumnIndex), "", CallType.Get)) Then
                    dgvData.SelectedCells(i).Value = Nothing
                End If
            Next

            SetDirty()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Uses the same clipboard rules as cut but leaves the cells unchanged.
            If dgvData.CurrentCell.FormattedValueType.ToString() = "" Then
                Clipboard.SetImage(dgvData.CurrentCell.FormattedValue)
            Else
                Clipboard.SetText(CStr(dgvData.CurrentCell.FormattedValue))
                If dgvData.GetCellCount(DataGridViewElementStates.Selected) > 1 Then
                    Try
                        Clipboard.SetDataObject(dgvData.GetClipboardContent())
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If dgvData.CurrentCell.FormattedValueType.ToString() = "" Then
                If Clipboard.ContainsImage() Then
                    dgvData.CurrentCell.Value = Clipboard.GetImage()
                End If
                SetDirty()
            Else
                If Clipboard.ContainsText() Then
                    Dim clipText As String = Clipboard.GetText()
                    ' Text containing the marker is pasted as a block. Its anchor is the smallest
                    ' row index and the smallest column index among the selected cells, which may
                    ' come from different cells, or the current cell when nothing is selected.
                    ' 9999999 only seeds the minimum search.
                    If clipText.Contains("") Then
                        Dim startRow As Integer = 9999999
                        Dim startCol As Integer = 9999999
                        Dim lines As String()
                        If dgvData.SelectedCells.Count <> 0 Then
                            For i As Integer = 0 To dgvData.SelectedCells.Count - 1
                                If dgvData.SelectedCells(i).RowIndex < startRow Then
                                    startRow = dgvData.SelectedCells(i).RowIndex
                                End If
                                If dgvData.SelectedCells(i).ColumnIndex < startCol Then
                                    startCol = dgvData.SelectedCells(i).ColumnIndex
                                End If
                            Next
                        Else
                            startRow = dgvData.CurrentCell.RowIndex
                            startCol = dgvData.CurrentCell.ColumnIndex
                        End If

                        lines = Regex.Split(clipText, Environment.NewLine)
                        For r As Integer = 0 To lines.GetUpperBound(0)
                            If r + startRow >= dgvData.Rows.Count - 1 Then
                                Exit For
                            End If
                            If lines(r).Length > 0 Then
                                Dim cells As String() = lines(r).Split(New Char() {ControlChars.Tab})
                                For col As Integer = 0 To cells.GetUpperBound(0)
                                    Try
                                        ' A value past the last column or of the wrong type throws
                                        ' for that cell only, and pasting continues.
                                        dgvData.Rows(startRow + r).Cells(startCol + col).Value = cells(col)
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If
                        Next
                    Else
                        dgvData.CurrentCell.Value = clipText
                    End If
                End If
                ' Marks the data dirty even when the clipboard held no text.
                SetDirty()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The single place that records unsaved changes; it enables both the save button and the save
    ''' menu.
    ''' </summary>
    Private Sub SetDirty()
        boolDirty = True
        btnSave.Enabled = True
        mnuSave.Enabled = True
    End Sub

    Private Sub dgvFields_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Try
                Dim hit As DataGridView.HitTestInfo = CType(CallByName(sender, "", CallType.Get, e.X, e.Y), DataGridView.HitTestInfo)
                ' Makes the clicked cell current before showing the menu; a click outside the
                ' cells throws, so no menu appears.
                dgvFields.CurrentCell = dgvFields.Rows(hit.RowIndex).Cells(hit.ColumnIndex)
                cmsFields.Show(CType(sender, Control), e.Location)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub mnuDeleteField_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' When only one field row remains, removing it means dropping the whole table after
        ' confirmation. The statement is built from the quoted table name, and the tree, display
        ' and table data are reloaded.
        If dgvFields.Rows.Count = 1 Then
            If MsgBox(dl.GetString("") & currentTable, MsgBoxStyle.YesNo, dl.GetString("")) = MsgBoxResult.Yes Then
                ExcNQ("" & QuoteName(currentTable))
                If CallByName(dbConnection, "", CallType.Get) = ConnectionState.Open Then
                    CallByName(dbConnection, "", CallType.Method)
                End If
                FillTreeView()
                RefreshDisplay()
                LoadTableData()
                Exit Sub
            End If
        Else
            Dim rowIndex As Integer = dgvFields.CurrentRow.Index
            ' The field name comes from a named column of the current row and is quoted before
            ' use.
            Dim fieldName As String = CStr(dgvFields.Rows(rowIndex).Cells("").Value)
            If MsgBox(dl.GetString("") & fieldName, MsgBoxStyle.YesNo, dl.GetString("")) = MsgBoxResult.Yes Then
                DeleteField(QuoteName(currentTable), QuoteName(fieldName))
                LoadTableData()
                LoadKeyCon()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects names that are already quoted, as both callers supply through QuoteName. It closes
    ''' the connection and refreshes the tree and display; reloading table data and keys is left to
    ''' the caller.
    ''' </summary>
    Public Sub DeleteField(ByVal TableName As String, ByVal FieldName As String)
        Dim sql As String = "" & TableName & "" & FieldName
        ExcNQ(sql)
        If CallByName(dbConnection, "", CallType.Get) = ConnectionState.Open Then
            CallByName(dbConnection, "", CallType.Method)
        End If
        FillTreeView()
        RefreshDisplay()
    End Sub

    Private Sub SaveChanges_Click(ByVal sender As Object, ByVal e As EventArgs)
        SaveChanges()
    End Sub

End Class
