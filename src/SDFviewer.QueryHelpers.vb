' Context-menu, keyboard, drag-and-drop and closing handlers for the SDFviewer form, all working
' on the currently open connection CN and the tree of database objects. The designer handlers show
' a dialog and then run whatever semicolon-separated script it left in Setfkdn or setfkrt, one
' statement at a time, before rebuilding the tree and key lists. The code-generation handlers
' build a SELECT, DELETE, INSERT or CREATE statement from the selected table's columns, store it
' in qstr and open the SQL dialog. The statistics handlers compose an EXEC command and pass it to
' Load_Sp_statistics, which fills dgResult through the late-bound da and cb objects.
Imports System.Runtime.InteropServices
Imports System.Text
Imports ADOX
Imports System.Reflection.Assembly
Imports System.Security.Cryptography
Imports System.ComponentModel

Imports System.Data.SqlTypes
Imports OpenNETCF.Desktop.Communication

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Name of the table chosen for dropping, set just before the confirmation prompt and reused in
    ''' the DROP and cleanup statements.
    ''' </summary>
    Friend delTblName As String
    ''' <summary>
    ''' Data adapter and command builder held as Object, so their members are bound late at run
    ''' time; Load_Sp_statistics wires cb to da before filling.
    ''' </summary>
    Private da As Object
    Private cb As Object
    ''' <summary>
    ''' Keyword list that removeTablePrefix rewrites, case-insensitively, into the casing stored
    ''' here.
    ''' </summary>
    Private kw() As String

    ''' <summary>
    ''' Opens the index designer for the selected tree node, with the node's Tag as the index name
    ''' and its text as the table name, both locked against editing.
    ''' </summary>
    Private Sub FK_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New IndexDesigner
        f.txtIndexName.Text = CType(treeContent.SelectedNode.Tag, String)
        f.txtIndexName.Enabled = False
        f.txtTblName.Text = treeContent.SelectedNode.Text
        f.txtTblName.Enabled = False
        f.ShowDialog()

        ' The script is split on ";" plus a line break, so "A;" & NewLine & "B;" yields "A" and
        ' "B;", and each non-empty piece runs on its own.
        If Setfkdn.Trim.Length > 0 Then
            Dim scr() As String = Split(Setfkdn, ";" & Environment.NewLine)
            For Each s In scr
                If s.Length > 0 Then
                    ExcNQ(s)
                End If
                ' The connection is closed after every statement, so each ExcNQ call has to open
                ' its own connection.
                If CN.State = ConnectionState.Open Then
                    CN.Close()
                End If
            Next
            ' Clearing the script stops the same statements from running again the next time the
            ' dialog closes.
            Setfkdn = String.Empty
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as FK_MenuItem_Click, but for the relation designer and its setfkrt script, with
    ''' only the table name preset.
    ''' </summary>
    Private Sub FKR_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New RelationDesigner
        f.txtTableName.Text = treeContent.SelectedNode.Text
        f.txtTableName.Enabled = False
        f.ShowDialog()
        If setfkrt.Trim.Length > 0 Then
            Dim scr() As String = Split(setfkrt, ";" & Environment.NewLine)
            For Each s In scr
                If s.Length > 0 Then
                    ExcNQ(s)
                End If
                If CN.State = ConnectionState.Open Then
                    CN.Close()
                End If
            Next
            setfkrt = String.Empty
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub
    ''' <summary>
    ''' Grid version of FK_MenuItem_Click: index and table names come from the current row of
    ''' dgKeyInfo.
    ''' </summary>
    Private Sub dgK_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim r As Integer = dgKeyInfo.CurrentRow.Index
        ' Only rows not flagged in the PK column open the designer; other rows leave the handler
        ' at once.
        If dgKeyInfo.Rows(r).Cells.Item("PK").Value <> True Then
            Dim f As New IndexDesigner
            f.txtIndexName.Text = CType(dgKeyInfo.Rows(r).Cells.Item("index_name").Value, String)
            f.txtIndexName.Enabled = False
            f.txtTblName.Text = CType(dgKeyInfo.Rows(r).Cells.Item("Table").Value, String)
            f.txtTblName.Enabled = False
            f.ShowDialog()
            If Setfkdn.Trim.Length > 0 Then
                Dim scr() As String = Split(Setfkdn, ";" & Environment.NewLine)
                For Each s In scr
                    If s.Length > 0 Then
                        ExcNQ(s)
                    End If
                    If CN.State = ConnectionState.Open Then
                        CN.Close()
                    End If
                Next
                Setfkdn = String.Empty
                FillTreeView()
                LoadKeyCon()
            End If
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Grid version of FKR_MenuItem_Click, taking the table name from the current row of dgRefInfo.
    ''' </summary>
    Private Sub dgR_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim r As Integer = dgRefInfo.CurrentRow.Index
        Dim f As New RelationDesigner
        f.txtTableName.Text = CType(dgRefInfo.Rows(r).Cells.Item("Table").Value, String)
        f.txtTableName.Enabled = False
        f.ShowDialog()
        If setfkrt.Trim.Length > 0 Then
            Dim scr() As String = Split(setfkrt, ";" & Environment.NewLine)
            For Each s In scr
                If s.Length > 0 Then
                    ExcNQ(s)
                End If
                If CN.State = ConnectionState.Open Then
                    CN.Close()
                End If
            Next
            setfkrt = String.Empty
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub
    Private Sub ERDdiagram_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New Diagram
        f.ShowDialog()
        f.Dispose()
    End Sub
    Private Sub QBE_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New QueryWiz
        f.ShowDialog()
        f.Dispose()
    End Sub
    Private Sub BtntbldropMItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Acts only on a level-2 node whose parent is the localized user-table group, that is, a
        ' table entry.
        If treeContent.SelectedNode.Level = 2 AndAlso treeContent.SelectedNode.Parent.Text = dl.GetString("U_Tbl") Then
            delTblName = treeContent.SelectedNode.Text
            If MsgBox(dl.GetString("Msg441") & delTblName, MsgBoxStyle.YesNo, dl.GetString("Msg27")) = MsgBoxResult.Yes Then
                ' Unsaved grid edits are offered for saving first; the dirty flag and both buttons
                ' are reset whichever answer is given, because the table behind those edits is
                ' about to disappear.
                If boolDirty Then
                    If MsgBox(dl.GetString("Msg442"), MsgBoxStyle.YesNo, dl.GetString("Msg27")) = MsgBoxResult.Yes Then
                        UpdateDatabase()
                    End If
                    boolDirty = False
                    Button1.Enabled = False
                    Button2.Enabled = False
                End If
                ExcNQ("DROP TABLE " & db(delTblName))
                '------------------------------------------------------------------
                sqlDirectCmd.Connection = CN
                sqlDirectCmd.CommandType = CommandType.Text
                sqlDirectCmd.CommandText = "PRAGMA auto_vacuum=1" & db(delTblName) & "'"
                If CN.State <> ConnectionState.Open Then
                    CN.Open()
                End If
                ' Convert.ToString turns a null or DBNull scalar into an empty string, so an empty
                ' result skips the sysfkeys cleanup below.
                Dim cmdstr As String = Convert.ToString(sqlDirectCmd.ExecuteScalar)
                CN.Close()
                '-------------------------------------------------------------------
                If cmdstr.Length > 0 Then
                    ' Removes the stored relation rows in which the dropped table appears as the
                    ' foreign-key side, or the returned name appears as the referenced side.
                    ExcNQ("DELETE FROM sysfkeys WHERE fktable='" & db(delTblName) & "' OR rktable='" & db(cmdstr) & "'")
                End If
                If CN.State = ConnectionState.Open Then
                    CN.Close()
                End If
                ' The tree, labels and info text are reset so nothing still shows the dropped
                ' table.
                RefreshDisplay()
                Sqllbl.Text = dl.GetString("U_Clr")
                lblInfo.Text = dl.GetString("U_Tbl") & ": " & " "
            End If
        End If
    End Sub
    ''' <summary>
    ''' With no selection the whole editor text is selected, so the paste reformats all of it;
    ''' removeTablePrefix puts the rewritten selection on the clipboard and Paste then writes it
    ''' back over the selection.
    ''' </summary>
    Private Sub Paste_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If txtWrite.SelectedText.Length = 0 Then
            txtWrite.SelectAll()
        End If
        If txtWrite.SelectedText.Length > 0 Then
            removeTablePrefix()
            txtWrite.Paste()
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the selected SQL so that keywords, table names and column names take their stored
    ''' casing, and wraps names in square brackets when db changes them. Each search uses IndexOf,
    ''' which is zero-based, while Mid$ is one-based, so Mid$(ori, m, 1) is the character just
    ''' before a match and Mid$(ori, x + 1, 1) the one just after.
    ''' </summary>
    Private Sub removeTablePrefix()
        Dim ori As String = txtWrite.SelectedText
        Dim k As Integer
        For k = 0 To kw.GetUpperBound(0) - 1
            Dim p As Integer = 0
            Dim m As Integer = -1
            Dim x As Integer = -1
            Do
                ' A match counts only when the characters on both sides fail wordChr. Example: ori
                ' "select a" with keyword "SELECT" gives m 0 and x 6; the space after passes, so
                ' ori becomes "" & "SELECT" & " a".
                m = ori.IndexOf(kw(k), p, StringComparison.CurrentCultureIgnoreCase)
                x = m + kw(k).Length
                If m > -1 Then
                    If m = 0 OrElse Not wordChr(Mid$(ori, m, 1)) Then
                        If x = ori.Length OrElse Not wordChr(Mid$(ori, x + 1, 1)) Then
                            ori = Mid$(ori, 1, m) & kw(k) & Mid$(ori, x + 1, ori.Length - x)
                        End If
                    End If
                End If
                p = m + 1
            Loop Until m = ori.LastIndexOf(kw(k), StringComparison.CurrentCultureIgnoreCase)
        Next
        Dim allcols() As String = New String() {}
        Dim tblcolnames() As String = GetTblcolNames()
        Dim i As Integer
        For i = 0 To tblcolnames.GetUpperBound(0) - 1
            ' Each table's columns are appended to allcols by growing the array and copying the
            ' new names into its tail, ready for the column pass below.
            Dim temAry() As String = GetColNames(tblcolnames(i))
            If allcols Is Nothing Then
                allcols = temAry
            Else
                ReDim Preserve allcols(allcols.Length + temAry.Length - 1)
                Array.Copy(temAry, 0, allcols, allcols.Length - temAry.Length, temAry.Length)
            End If

            Dim p As Integer = 0
            Dim m As Integer = -1
            Dim x As Integer = -1
            Do
                m = ori.IndexOf(tblcolnames(i), p, StringComparison.CurrentCultureIgnoreCase)
                x = m + tblcolnames(i).Length
                If m > -1 Then
                    If m = 0 OrElse Not wordChr(Mid$(ori, m, 1)) Then
                        If x = ori.Length OrElse Not wordChr(Mid$(ori, x + 1, 1)) Then
                            ori = Mid$(ori, 1, m) & tblcolnames(i) & Mid$(ori, x + 1, ori.Length - x)
                        End If
                    End If
                    ' Bracketing applies only when db returns something other than the bare name.
                    ' Example: "x foo y" with m 2 and x 5 becomes "x [foo y" with x 6, then "x
                    ' [foo] y".
                    If tblcolnames(i) <> db(tblcolnames(i)) Then
                        If m = 0 OrElse Mid$(ori, m, 1) <> "[" Then
                            ori = Mid$(ori, 1, m) & "[" & Mid$(ori, m + 1, ori.Length - m)
                            ' x moves by one because the inserted "[" shifts the end of the name
                            ' one place to the right.
                            x = x + 1
                        End If
                        If x = ori.Length OrElse Mid$(ori, x + 1, 1) <> "]" Then
                            ori = Mid$(ori, 1, x) & "]" & Mid$(ori, x + 1, ori.Length - x)
                        End If
                    End If
                End If
                p = m + 1
            Loop Until m = ori.LastIndexOf(tblcolnames(i), StringComparison.CurrentCultureIgnoreCase)
        Next
        Dim j As Integer
        ' Same casing and bracketing pass as the table names above, over every gathered column
        ' name.
        For j = 0 To allcols.GetUpperBound(0) - 1
            Dim p As Integer = 0
            Dim m As Integer = -1
            Dim x As Integer = -1
            Do
                m = ori.IndexOf(allcols(j), p, StringComparison.CurrentCultureIgnoreCase)
                x = m + allcols(j).Length
                If m > -1 Then
                    If m = 0 OrElse Not wordChr(Mid$(ori, m, 1)) Then
                        If x = ori.Length OrElse Not wordChr(Mid$(ori, x + 1, 1)) Then
                            ori = Mid$(ori, 1, m) & allcols(j) & Mid$(ori, x + 1, ori.Length - x)
                        End If
                    End If
                    If allcols(j) <> db(allcols(j)) Then
                        If m = 0 OrElse Mid$(ori, m, 1) <> "[" Then
                            ori = Mid$(ori, 1, m) & "[" & Mid$(ori, m + 1, ori.Length - m)
                            x = x + 1
                        End If
                        If x = ori.Length OrElse Mid$(ori, x + 1, 1) <> "]" Then
                            ori = Mid$(ori, 1, x) & "]" & Mid$(ori, x + 1, ori.Length - x)
                        End If
                    End If
                End If
                p = m + 1
            Loop Until m = ori.LastIndexOf(allcols(j), StringComparison.CurrentCultureIgnoreCase)
        Next
        ' The result goes to the clipboard instead of being returned; Paste_MenuItem_Click depends
        ' on this.
        Clipboard.SetText(ori)
    End Sub

    ''' <summary>
    ''' Routes Ctrl+A and Ctrl+V through the form's own menu items, so a keyboard paste also goes
    ''' through the reformatting path.
    ''' </summary>
    Private Sub txtWrite_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Control And e.KeyCode.ToString = "A" Then
            e.Handled = True
            CodeSelector1.PerformClick()   'ctrl-A for select all
        End If
        If e.Control And e.KeyCode.ToString = "V" Then
            e.Handled = True
            Paste1.PerformClick()        'ctrl-V for paste
        End If
    End Sub

#Region "Context Menu Relative Event "

    Private Sub ExitMItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds "SELECT a, b FROM t;" from the selected table's columns; the trailing ", " left by
    ''' the loop is removed before FROM is appended.
    ''' </summary>
    Private Sub SelectCode_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim src As New StringBuilder
        Dim tblname As String = treeContent.SelectedNode.Text
        Dim cols() As String = GetColNames(tblname)
        src.Append("SELECT ")
        For i As Integer = 0 To cols.GetUpperBound(0)
            src.Append(db(cols(i)) & ", ")
        Next
        src.Remove(src.Length - 2, 2)
        src.Append(" FROM " & db(tblname) & ";")
        ' The statement is left in qstr before the SQL dialog is shown.
        qstr = src.ToString
        Dim f As New SQL
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a DELETE template with numbered values, for example "DELETE FROM t WHERE a=1 AND
    ''' b=2;", trimming the last five-character " AND ".
    ''' </summary>
    Private Sub DeleteCode_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim src As New StringBuilder
        Dim tblname As String = treeContent.SelectedNode.Text
        Dim cols() As String = GetColNames(tblname)
        src.Append("DELETE FROM " & db(tblname) & " WHERE ")
        For i As Integer = 0 To cols.GetUpperBound(0)
            src.Append(db(cols(i)) & "=" & CStr(i + 1) & " AND ")
        Next
        src.Remove(src.Length - 5, 5)
        src.Append(";")
        qstr = src.ToString
        Dim f As New SQL
        f.ShowDialog()
    End Sub

    Private Sub InsertCode_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim src As New StringBuilder
        Dim icount As Integer
        Dim tblname As String = treeContent.SelectedNode.Text
        Dim cols() As String = GetColNames(tblname)
        src.Append("INSERT INTO " & db(tblname) & "(")
        icount = cols.GetUpperBound(0)
        For i As Integer = 0 To icount
            src.Append(db(cols(i)) & ", ")
        Next
        src.Remove(src.Length - 2, 2)
        src.Append(") VALUES(")
        For i As Integer = 0 To icount
            src.Append("@" & CStr(i + 1) & ", ")
        Next
        src.Remove(src.Length - 2, 2)
        src.Append(");")
        qstr = src.ToString
        Dim f As New SQL
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Places only a bare CREATE TABLE statement for the selected name in qstr for the SQL dialog.
    ''' </summary>
    Private Sub RTDesigner_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        qstr = "CREATE TABLE " & db(treeContent.SelectedNode.Text) & ";"
        Dim f As New SQL
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Accepts a drag only when it carries exactly one file whose connection type GetConnectionTp
    ''' reports as SqlCe, SQLite or SqlClient; a multi-file drop leaves the effect unchanged.
    ''' </summary>
    Private Sub dragDropOp(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths As String() = _
                CType(e.Data.GetData(DataFormats.FileDrop), String())
            If filePaths.Length = 1 Then
                For Each filePath As String In filePaths
                    Dim lasttp As String = GetConnectionTp(filePath)
                    If lasttp = "SqlCe" OrElse lasttp = "SQLite" OrElse lasttp = "SqlClient" Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                Next
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Closes the open database before opening the dropped file, then records the file in the
    ''' recent list; only a single dropped file is handled.
    ''' </summary>
    Private Sub dragDropCmd(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim filePaths As String() = _
                CType(e.Data.GetData(DataFormats.FileDrop), String())
        If filePaths.Length = 1 Then
            For Each filePath As String In filePaths
                CloseCurrentDb()
                Opendroppeddb(filePath)
                AddRecentFile(filePath)
            Next
        End If
    End Sub
    Private Sub Expand_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' BeginUpdate and EndUpdate hold back repainting while every node under the root's first
        ' child is expanded.
        treeContent.BeginUpdate()
        Cursor.Current = Cursors.WaitCursor
        treeContent.Nodes(0).FirstNode.ExpandAll()
        Cursor.Current = Cursors.Default
        treeContent.EndUpdate()
    End Sub

    Private Sub Collapse_MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        treeContent.Nodes(0).FirstNode.Collapse()
    End Sub
    ''' <summary>
    ''' Builds an sp_statistics call from the selected node; text values are quoted with single
    ''' quotes doubled.
    ''' </summary>
    Private Sub dba_statistics(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmdstr As String = "EXEC sp_statistics "
        Select Case treeContent.SelectedNode.Level
            ' A table directly under the user-table group passes just its name; any other level-2
            ' node passes its Tag ahead of the quoted name.
            Case 2 'index
                If treeContent.SelectedNode.Parent.Text = dl.GetString("U_Tbl") Then
                    cmdstr = cmdstr & "'" & Replace(treeContent.SelectedNode.Text, "'", "''") & "'"
                Else
                    cmdstr = cmdstr & (treeContent.SelectedNode.Tag & ", '" & Replace(treeContent.SelectedNode.Text, "'", "''") & "'")
                End If
            ' A column node reports statistics for its parent table; any other level leaves the
            ' bare EXEC with no arguments.
            Case 3 'column
                cmdstr = cmdstr & "'" & Replace(treeContent.SelectedNode.Parent.Text, "'", "''") & "'"
        End Select
        CloseCurrentDb()
        Load_Sp_statistics(cmdstr)
    End Sub
    ''' <summary>
    ''' Passes the node's Tag unquoted ahead of the quoted table name.
    ''' </summary>
    Private Sub cm_Statistics(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tblname As String = treeContent.SelectedNode.Text
        Dim cmName As String = treeContent.SelectedNode.Tag
        Dim cmdstr As String = "EXEC sp_statistics " & cmName & ", '" & Replace(tblname, "'", "''") & "'"
        CloseCurrentDb()
        Load_Sp_statistics(cmdstr)
    End Sub
    ''' <summary>
    ''' Same shape as cm_Statistics, but calls sp_SCM_MSchema_proc.
    ''' </summary>
    Private Sub SCMM_Statistics(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tblname As String = treeContent.SelectedNode.Text
        Dim cmName As String = treeContent.SelectedNode.Tag
        Dim cmdstr As String = "EXEC sp_SCM_MSchema_proc " & cmName & ", '" & Replace(tblname, "'", "''") & "'"
        CloseCurrentDb()
        Load_Sp_statistics(cmdstr)
    End Sub

    ''' <summary>
    ''' Runs cmdstr and shows its first result table in dgResult, closing the connection afterwards.
    ''' </summary>
    Public Sub Load_Sp_statistics(ByVal cmdstr As String)
        '----------------------------------------------------------------------
        If reminder = 1 AndAlso loadcount < 5 Then
            Dim f As New Remind
            f.ReminderText.Text = remindermsg
            f.ShowDialog()
        End If
        Me.Cursor = Cursors.WaitCursor
        ' From here on any run-time error is skipped and execution continues with the next line,
        ' so the cursor and labels are still reset after a failed query.
        On Error Resume Next
        Sqllbl.Text = String.Empty
        lblInfo.Text = String.Empty
        Sqllbl.Refresh()
        lblInfo.Refresh()
        ' The grid is hidden and its layout suspended while its data source is replaced, then
        ' shown again once the new table is bound.
        dgResult.Visible = False
        dgResult.SuspendLayout()
        dgResult.DataSource = Nothing
        dsData = Nothing
        dsData = New DataSet
        sqlDirectCmd.CommandText = cmdstr

        ' Connection and command type are set only when the connection is closed, and the
        ' connection is opened at the same point.
        If CN.State = ConnectionState.Closed Then
            sqlDirectCmd.Connection = CN
            sqlDirectCmd.CommandType = CommandType.Text
            If CN.State <> ConnectionState.Open Then
                CN.Open()
            End If
        End If

        ' These calls are late-bound on the Object fields, so the adapter's Fill loads every
        ' result set into a fresh DataSet.
        da.SelectCommand = sqlDirectCmd
        cb.DataAdapter = da
        da.Fill(dsData)
        dgResult.BeginEdit(True)
        dgResult.DataSource = dsData.Tables(0)
        dgResult.EndEdit()
        dgResult.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgResult.ResumeLayout()
        dgResult.Visible = True
        dgResult.Refresh()
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If
        ' Resets the fill selector to its first entry after each load.
        Fillcb.SelectedIndex = 0
        Me.Cursor = Cursors.Default
        '-----
    End Sub
#End Region

    ''' <summary>
    ''' When ClearParam is set, the stored parameter XML is emptied and the settings saved as the
    ''' form closes.
    ''' </summary>
    Private Sub SDFviewer_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If SettingsController.Instance.ClearParam Then
            SettingsController.Instance.ParamXML = String.Empty
            SettingsController.Instance.Save()
        End If
    End Sub

End Class
