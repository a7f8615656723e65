' Runs the object-browser and grid commands of the SDF viewer form: altering a column, dropping
' tables, columns, indexes and keys, checking for a newer version, loading a script file and
' finding a node in the tree. Each schema command reads the target's name from the selected tree
' node or the current grid row. It confirms or edits through a dialog and runs SQL through ExcNQ
' or a helper. It then rebuilds the view with FillTreeView, RefreshDisplay and the loaders. The
' alter-column handlers rely on the AlterColumn dialog leaving its SQL in the shared strNextQuery,
' and GlobalBoolean picks how the table-data grid sizes itself.
Option Explicit On
Imports System.Math
Imports System.Windows
Imports System.Net
Imports System.IO

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Table name that the grid-based alter-column handlers put into the dialog; the delete-key
    ''' handlers declare a local of the same name that hides it.
    ''' </summary>
    Friend strTable As String
    ''' <summary>
    ''' Column metadata whose first table is indexed by the same position as the field nodes and
    ''' member-column grid rows, and is read through the AUTOINC, TYPE, DATATYPE, PREC, SCALE,
    ''' RADIX, LCID and DFLTVAL columns.
    ''' </summary>
    Private newDS As DataSet

#Region "Browse Form Control Object Routines"

    ''' <summary>
    ''' Opens AlterColumn for a field node, which sits at depth 3 under a node whose text is the
    ''' localized "Fields", with its table node as the parent. The node's index among its siblings
    ''' picks the matching newDS row, so the children must be in the same order as the rows.
    ''' </summary>
    Private Sub TreeView1_TreeViewDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'Double Click for fields
        Dim intIndex As Integer
        ' Check that node is Fields Node
        If Me.TreeView1.SelectedNode.Level = 3 _
        AndAlso Me.TreeView1.SelectedNode.Parent.Parent.Text = LNG.GetString("Fields") Then
            FlushEventQueue()
            'Clear the New Column to prepare Form for Alter Column
            Dim frm As New AlterColumn
            frm.TextBox1.Text = TreeView1.SelectedNode.Parent.Text
            frm.TextBox1.Enabled = False
            frm.TextBox2.Text = CType(TreeView1.SelectedNode.Tag, String)
            intIndex = TreeView1.SelectedNode.Index
            frm.CheckBox1.Checked = newDS.Tables(0).Rows(intIndex).Item("AUTOINC").ToString = "True"
            Dim strTempType As String = newDS.Tables(0).Rows(intIndex).Item("TYPE").ToString
            ' Variable-length types get an empty length suffix so the dialog's type box shows, for
            ' example, "nvarchar ()" instead of "nvarchar".
            If strTempType = "nvarchar" OrElse strTempType = "varchar" _
            OrElse strTempType = "varbinary" OrElse strTempType = "binary" Then _
            strTempType &= " ()"
            frm.cboType.Text = strTempType
            frm.typ.Text = newDS.Tables(0).Rows(intIndex).Item("DATATYPE").ToString
            ' Picks which metadata fills the two numeric boxes. With no PREC, nud1 gets SCALE and
            ' nud2 gets LCID, and a null in either leaves that box empty. With PREC, nud1 gets
            ' RADIX and nud2 gets PREC. Either way the labels are set to match.
            If IsDBNull(newDS.Tables(0).Rows(intIndex).Item("PREC")) Then
                If IsDBNull(newDS.Tables(0).Rows(intIndex).Item("SCALE")) Then
                    frm.nud1.Text = String.Empty
                Else
                    frm.nud1.Text = CStr(newDS.Tables(0).Rows(intIndex).Item("SCALE"))
                End If
                If IsDBNull(newDS.Tables(0).Rows(intIndex).Item("LCID")) Then
                    frm.nud2.Text = String.Empty
                Else
                    frm.nud2.Text = CStr(newDS.Tables(0).Rows(intIndex).Item("LCID"))
                End If
                frm.NumericUpDown1.Text = LNG.GetString("Precision")
                frm.NumericUpDown2.Text = LNG.GetString("Scale")
            Else
                frm.nud1.Text = CStr(newDS.Tables(0).Rows(intIndex).Item("RADIX"))
                frm.nud2.Text = CStr(newDS.Tables(0).Rows(intIndex).Item("PREC"))
                frm.NumericUpDown1.Text = LNG.GetString("Base")
                frm.NumericUpDown2.Text = LNG.GetString("Precision")
            End If
            If Not IsDBNull(newDS.Tables(0).Rows(intIndex).Item("DFLTVAL")) Then
                frm.TextBox3.Text = CStr(newDS.Tables(0).Rows(intIndex).Item("DFLTVAL"))
            End If
            frm.TextBox2.Enabled = False

            frm.ShowDialog()
            ' An empty strNextQuery after the modal dialog closes is taken as no change, and the
            ' tree is left as it is.
            If Not strNextQuery.Length > 0 Then Exit Sub
            If SDFConn.State = ConnectionState.Open Then
                SDFConn.Close()
            End If
            ' The table node's index is read before FillTreeView rebuilds the tree, so the same
            ' table can be expanded again afterwards under the first child of the root.
            intIndex = Me.TreeView1.SelectedNode.Parent.Index
            FillTreeView()

            Me.TreeView1.Nodes(0).Nodes(0).Nodes(intIndex).Expand()
            RefreshDisplay()
            Me.LoadTableData()
        End If
    End Sub

    ''' <summary>
    ''' Downloads a version string to a temp file and parses it as a System.Version. It compares
    ''' that with the running assembly's Major.Minor.Build and offers to open the download page only
    ''' when the server value is greater. For example, "2.3.1" against 2.3.0 prompts, while "2.3.0"
    ''' against 2.3.0 reports up to date.
    ''' </summary>
    Private Sub frmObjectExplorer_CheckForUpdates(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim client As WebClient = Nothing
        Dim strTempFile As String = String.Empty
        Try
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            client = New WebClient()
            strTempFile = System.IO.Path.GetTempFileName
            ' Both settings are process-wide on ServicePointManager, so they also hold for every
            ' later request the application makes.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ServicePointManager.DefaultConnectionLimit = 9999
            client.DownloadFile("https://downloads.example/sdfviewer/Version.txt", strTempFile)
            Dim strServerVersion As String
            Using sr As New StreamReader(strTempFile)
                strServerVersion = sr.ReadToEnd()
            End Using
            Me.Cursor = Windows.Forms.Cursors.Default
            Dim uxServerVersion As New System.Version(strServerVersion)
            Dim uxCurrentVersion As New System.Version(CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor) & "." & CStr(My.Application.Info.Version.Build))

            If uxServerVersion.CompareTo(uxCurrentVersion) <= 0 Then
                MsgBox(LNG.GetString("You already have the latest version of the program."), MsgBoxStyle.Exclamation, "SQL Server Compact Edition Viewer/Edit")
            Else
                Dim intResult As MsgBoxResult = MsgBox(LNG.GetString("A new version is available. Download now?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SQL Server Compact Edition Viewer/Edit")
                If intResult = MsgBoxResult.Yes Then
                    Dim prUpdate As New Process
                    ' UseShellExecute is needed so the URL opens in the default browser instead of
                    ' being run as a file.
                    prUpdate.StartInfo.UseShellExecute = True
                    prUpdate.StartInfo.FileName = "https://downloads.example/sdfviewer/"
                    prUpdate.Start()
                End If
            End If
            File.Delete(strTempFile)
        Catch ex As Exception
            ' Download, parse and launch failures all end here, and only the exception message is
            ' shown.
            MsgBox(ex.Message.ToString)
        Finally
            If client IsNot Nothing Then client.Dispose()
            Try
                ' The temp file is deleted again here so it is removed on the error path as well;
                ' any failure of that cleanup is ignored.
                If strTempFile.Length > 0 Then File.Delete(strTempFile)
            Catch
            End Try
        End Try
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Drops the table when the selected column is its only child node, and otherwise drops only
    ''' that column. So deleting the last column of a table removes the whole table after one
    ''' confirmation. The table name comes from the parent node's text and the column name from the
    ''' node's Tag.
    ''' </summary>
    Private Sub TreeView1_DeleteTable(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strTable, strTemp As String
        strTable = TreeView1.SelectedNode.Parent.Text
        strTemp = CStr(TreeView1.SelectedNode.Tag)

        'Delete The Table
        If Me.TreeView1.SelectedNode.Parent.Nodes.Count = 1 Then
            Dim intRes As MsgBoxResult = MsgBox(LNG.GetString("Are you sure you want to delete table ") & strTable, MsgBoxStyle.YesNo, LNG.GetString("Delete Table"))
            'Make Sure User Wants To Delete
            If intRes = MsgBoxResult.Yes Then
                ExcNQ("DROP TABLE " & DressUp(strTable))
                If SDFConn.State = ConnectionState.Open Then
                    SDFConn.Close()
                End If
                FillTreeView()
                RefreshDisplay()
                Me.LoadTableData()
            End If
        Else
            Dim intRes As MsgBoxResult = MsgBox(LNG.GetString("Are you sure you want to delete column ") & strTemp, MsgBoxStyle.YesNo, LNG.GetString("Delete Table"))
            If intRes = MsgBoxResult.Yes Then
                ' The parent's index is saved before the rebuild so the table node can be expanded
                ' again once FillTreeView has replaced the nodes.
                Dim intIndex As Integer = TreeView1.SelectedNode.Parent.Index
                DeleteField(DressUp(strTable), DressUp(strTemp))
                FillTreeView()
                Me.TreeView1.Nodes(0).Nodes(0).Nodes(intIndex).Expand()
                RefreshDisplay()
                Me.LoadTableData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops the selected index. Its name comes from the node text and the value in the node's Tag
    ''' goes to DeleteIndex, and the node is treated as a primary key when its selected image index
    ''' is 5.
    ''' </summary>
    Private Sub TreeView1_DeleteMember(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FlushEventQueue()
        Dim strIndex As String = TreeView1.SelectedNode.Text
        Dim blnPrimary As Boolean = TreeView1.SelectedNode.SelectedImageIndex = 5
        Dim strUnique As String = CStr(TreeView1.SelectedNode.Tag)
        Dim intRes As MsgBoxResult = MsgBox(LNG.GetString("Are you sure you want to drop index ") & strIndex, MsgBoxStyle.YesNo, LNG.GetString("Delete Table"))

        If intRes = MsgBoxResult.Yes Then
            DeleteIndex(strUnique, strIndex, blnPrimary)
            FillTreeView()
            RefreshDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Fills AlterColumn from the current member-column grid row and runs the SQL the dialog leaves
    ''' in strNextQuery. It then clears strNextQuery so no later handler runs it again, and reloads
    ''' the display, table data and key constraints.
    ''' </summary>
    Private Sub uxDataGrid_MemberColumn_AlterColumn(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intTempRow As Integer = Me.uxDataGrid_MemberColumn.CurrentRow.Index
        FlushEventQueue()
        Dim frm As New AlterColumn
        frm.TextBox1.Text = strTable
        frm.TextBox1.Enabled = False
        frm.TextBox2.Text = CStr(Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("COLNAME").Value)
        ' Concatenating String.Empty turns a null default value into an empty string before the
        ' conversion.
        frm.TextBox3.Text = CStr(Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("DFLTVAL").Value & String.Empty)
        frm.CheckBox1.Checked = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("AUTOINC").Value = "True"
        Dim strType As String = CStr(Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("TYPE").Value)
        If strType = "nvarchar" OrElse strType = "varchar" OrElse strType = "varbinary" OrElse strType = "binary" Then strType &= " ()"
        frm.cboType.Text = strType
        frm.typ.Text = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("DATATYPE").Value.ToString
        ' Same choice of numeric fields as in the tree double-click, but read from the grid cells,
        ' and null SCALE or LCID values become empty text through ToString.
        If IsDBNull(Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("PREC").Value) Then
            frm.nud1.Text = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("SCALE").Value.ToString
            frm.nud2.Text = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("LCID").Value.ToString
            frm.NumericUpDown1.Text = LNG.GetString("Precision")
            frm.NumericUpDown2.Text = LNG.GetString("Scale")
        Else
            frm.nud1.Text = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("RADIX").Value.ToString
            frm.nud2.Text = Me.uxDataGrid_MemberColumn.Rows(intTempRow).Cells("PREC").Value.ToString
            frm.NumericUpDown1.Text = LNG.GetString("Base")
            frm.NumericUpDown2.Text = LNG.GetString("Precision")
        End If
        frm.TextBox2.Enabled = False

        frm.ShowDialog()
        If strNextQuery.Length > 0 Then
            ExcNQ(strNextQuery)
            If SDFConn.State = ConnectionState.Open Then
                SDFConn.Close()
            End If
            strNextQuery = String.Empty
            RefreshDisplay()
            LoadTableData()
            LoadKeyCon()
        End If
    End Sub

    ''' <summary>
    ''' Alters the column behind the current cell of the table-data grid. It finds that column's row
    ''' in newDS by the header text, then reads the dialog values from the member-column grid at the
    ''' same index.
    ''' </summary>
    Private Sub uxDataGrid_MemberColumn_AlterSpecificColumn(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intIndex As Integer

        Dim intCol As Integer = uxDataGrid_TableData.CurrentCell.ColumnIndex
        Dim fld As String = uxDataGrid_TableData.Columns(intCol).HeaderText
        ' Checks every row, so with duplicate names the last match wins. With no match, intIndex
        ' stays 0 and the first column's row is used.
        For i = 0 To uxDataGrid_MemberColumn.RowCount - 1
            If newDS.Tables(0).Rows(i).Item(3).ToString = fld Then
                intIndex = i
            End If
        Next
        FlushEventQueue()
        Dim frm As New AlterColumn
        frm.TextBox1.Text = strTable
        frm.TextBox1.Enabled = False
        frm.TextBox2.Text = CStr(Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("COLNAME").Value)
        frm.CheckBox1.Checked = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("AUTOINC").Value = "True"
        Dim strType As String = CStr(Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("TYPE").Value)
        If strType = "nvarchar" OrElse strType = "varchar" OrElse strType = "varbinary" OrElse strType = "binary" Then strType &= " ()"
        frm.cboType.Text = strType
        frm.typ.Text = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("DATATYPE").Value.ToString
        If IsDBNull(Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("PREC").Value) Then
            frm.nud1.Text = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("SCALE").Value.ToString
            frm.nud2.Text = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("LCID").Value.ToString
            frm.NumericUpDown1.Text = LNG.GetString("Precision")
            frm.NumericUpDown2.Text = LNG.GetString("Scale")
        Else
            frm.nud1.Text = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("RADIX").Value.ToString
            frm.nud2.Text = Me.uxDataGrid_MemberColumn.Rows(intIndex).Cells("PREC").Value.ToString
            frm.NumericUpDown1.Text = LNG.GetString("Base")
            frm.NumericUpDown2.Text = LNG.GetString("Precision")
        End If
        frm.TextBox2.Enabled = False

        frm.ShowDialog()
        If strNextQuery.Length > 0 Then
            ExcNQ(strNextQuery)
            If SDFConn.State = ConnectionState.Open Then
                SDFConn.Close()
            End If
            strNextQuery = String.Empty
            RefreshDisplay()
            LoadTableData()
            LoadKeyCon()
        End If
    End Sub

    ''' <summary>
    ''' Right-click opens the column menu, and any exception from showing it is ignored.
    ''' </summary>
    Private Sub uxDataGrid_MemberColumn_ShowPopUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Show the Popup if  Mouse Right Was Clicked
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                cttModifyCol.Show(CType(sender, Control), e.Location)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clipboard.SetText throws on an empty selection, and the empty catch turns that into a no-op.
    ''' </summary>
    Private Sub uxTextbox_Output_CopyText(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Clipboard.SetText(uxTextbox_Output.SelectedText)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' When the grid is not auto-sizing all cells, it resizes only the row and column of the
    ''' clicked cell instead.
    ''' </summary>
    Private Sub uxDataGrid_TableData_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Not GlobalBoolean Then
            uxDataGrid_TableData.AutoResizeRow(uxDataGrid_TableData.CurrentCell.RowIndex)
            uxDataGrid_TableData.AutoResizeColumn(uxDataGrid_TableData.CurrentCell.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' When GlobalBoolean is set, every row and column is sized to all its cells. Otherwise columns
    ''' fit only the displayed cells, rows are not auto-sized, and the click handler above sizes
    ''' cells on demand.
    ''' </summary>
    Private Sub SetAutoSizingMode()
        If GlobalBoolean Then
            Me.uxDataGrid_TableData.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
            Me.uxDataGrid_TableData.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Else
            Me.uxDataGrid_TableData.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
            Me.uxDataGrid_TableData.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.None
        End If
    End Sub

    Private Sub uxMenuItem_Control_CutText(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not uxTextbox_ScriptWindow.SelectedText = String.Empty Then
            uxTextbox_ScriptWindow.Cut()
        End If
    End Sub

    Private Sub uxMenuItem_Control_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs)
        uxTextbox_ScriptWindow.SelectAll()
    End Sub

    Private Sub uxMenuItem_Control_Find(ByVal sender As Object, ByVal e As System.EventArgs)
        uxTextbox_ScriptWindow.ShowFindDialog()
    End Sub

    Private Sub uxMenuItem_Control_Replace(ByVal sender As Object, ByVal e As System.EventArgs)
        uxTextbox_ScriptWindow.ShowReplaceDialog()
    End Sub

    ''' <summary>
    ''' The node text is used as the constraint name and the Tag as the table. For example, Tag
    ''' "Orders" and text "FK_A" give ALTER TABLE on Orders with DROP CONSTRAINT FK_A, each passed
    ''' through DressUp.
    ''' </summary>
    Private Sub TreeView1_DeleteKey(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FlushEventQueue()
        Dim strTable As String = TreeView1.SelectedNode.Text
        Dim strTemp As String = CStr(TreeView1.SelectedNode.Tag)
        Dim intRes As MsgBoxResult = MsgBox(LNG.GetString("Are you sure you want to drop key ") & strTable, MsgBoxStyle.YesNo, LNG.GetString("Delete Table"))

        If intRes = MsgBoxResult.Yes Then
            Dim strSql As String = "ALTER TABLE " & DressUp(strTemp) & " DROP CONSTRAINT " & DressUp(strTable)
            ExcNQ(strSql)
            FillTreeView()
            RefreshDisplay()
        End If
    End Sub

    ''' <summary>
    ''' The TABLE_NAME cell goes into DROP CONSTRAINT and the CONSTRAINT_TABLE_NAME cell into ALTER
    ''' TABLE, so the key-constraint grid must give those columns these names.
    ''' </summary>
    Private Sub uxDataGrid_KeyConstraint_DeleteKey(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FlushEventQueue()
        Dim intTempRow As Integer = Me.uxDataGrid_KeyConstraint.CurrentRow.Index
        Dim strTable As String = CStr(Me.uxDataGrid_KeyConstraint.Rows(intTempRow).Cells("TABLE_NAME").Value)
        Dim strTemp As String = CStr(Me.uxDataGrid_KeyConstraint.Rows(intTempRow).Cells("CONSTRAINT_TABLE_NAME").Value)
        Dim intRes As MsgBoxResult = MsgBox(LNG.GetString("Are you sure you want to drop key ") & strTable, MsgBoxStyle.YesNo, LNG.GetString("Delete Table"))

        If intRes = MsgBoxResult.Yes Then
            Dim strSql As String = "ALTER TABLE " & DressUp(strTemp) & " DROP CONSTRAINT " & DressUp(strTable)
            ExcNQ(strSql)
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub

    Private Sub uxDataGrid_KeyConstraint_ShowPopUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Show the Popup if  Mouse Right Was Clicked
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ' Moving the current cell to the clicked cell makes the delete-key command act on
                ' the row that was right-clicked. A click outside the rows gives an index of -1,
                ' which throws, so no menu appears.
                Dim ht As DataGridView.HitTestInfo = sender.HitTest(e.X, e.Y)
                uxDataGrid_KeyConstraint.CurrentCell = uxDataGrid_KeyConstraint.Rows(ht.RowIndex).Cells(ht.ColumnIndex)
                cttUxDataGrid_KeyConstraint.Show(CType(sender, Control), e.Location)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens a script through the file dialog, starting in the folder of the last path saved in the
    ''' history, or in Documents when that is empty. Reds is false while DisplayLineNumbers loads
    ''' the file and is set back to true even after an error.
    ''' </summary>
    Private Sub TreeView1_LoadFromScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim [of] As OpenFileDialog = uxFileOpenDialog_Script
            [of].FileName = String.Empty
            Dim tmpFileDirectory = ObjHistoryMgr.theHistoryData.ScriptFilename
            If tmpFileDirectory = String.Empty Then tmpFileDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\"
            [of].InitialDirectory = tmpFileDirectory
            [of].Title = LNG.GetString("Open Script File")

            [of].Filter = "SQL Files (*.sql)|*.sql|All Files (*.*)|*.*"
            [of].DefaultExt = "sql"

            If [of].ShowDialog() = Windows.Forms.DialogResult.OK Then
                Cursor = Cursors.WaitCursor

                Reds = False
                DisplayLineNumbers([of].FileName)
            End If
            ' The history is saved even when the dialog is cancelled. FileName was cleared above,
            ' so a cancel stores an empty path and the next open starts in Documents.
            ObjHistoryMgr.theHistoryData.ScriptFilename = [of].FileName
            ObjHistoryMgr.theHistoryData.Save()
            [of] = Nothing
            UpdateScriptFileSize()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Cursor = Cursors.Default
        Reds = True
    End Sub

    ''' <summary>
    ''' Shows the size of the file named in the status bar's "Status" item with a binary unit. For
    ''' example, 1536 bytes gives "1.50 KB" and 3145728 gives "3.00 MB". A missing or unreadable
    ''' file leaves the size text empty.
    ''' </summary>
    Friend Sub UpdateScriptFileSize()
        Try
            Dim fi As New FileInfo(uxStatuBar.Items("Status").Text)
            Dim len As Long = fi.Length
            If len < 1024 Then
                uxStatuBar.Items("scriptSizeText").Text = String.Format("{0} bytes", len)
            ElseIf len < 1048576 Then
                uxStatuBar.Items("scriptSizeText").Text = String.Format("{0:0.00} KB", len / 1024)
            ElseIf len < 1073741824 Then
                uxStatuBar.Items("scriptSizeText").Text = String.Format("{0:0.00} MB", len / 1048576)
            ElseIf len < 1099511627776 Then
                uxStatuBar.Items("scriptSizeText").Text = String.Format("{0:0.00} GB", len / 1073741824)
            Else
                uxStatuBar.Items("scriptSizeText").Text = String.Format("{0:0.00} TB", len / 1099511627776)
            End If
        Catch ex As Exception
            uxStatuBar.Items("scriptSizeText").Text = String.Empty
        End Try

        ' Image 9 is shown when no script text has been recorded in GlobalThelastScriptDisplayed,
        ' and image 10 otherwise.
        If GlobalThelastScriptDisplayed Is Nothing OrElse GlobalThelastScriptDisplayed.Length = 0 Then
            Me.uxStatuBar.Items("ScriptSaved").Image = Me.uxImageList_Status.Images(9)
        Else
            Me.uxStatuBar.Items("ScriptSaved").Image = Me.uxImageList_Status.Images(10)
        End If

    End Sub

    Private Sub uxMenuItem_Control_OpenSchemaReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The report opens modeless, so more than one can be open at once.
        Dim frmNewForm As SchemaRpt = New SchemaRpt()
        frmNewForm.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Selects the first node whose text equals the given name. When no node matches, SearchNode
    ''' returns Nothing, which clears the selection.
    ''' </summary>
    Private Sub FindItemInTree(ByVal itm_NodeName As String)
        'This routine will search for our Table name, that has been passed to this procedure, within the Items
        'of our treeView.  If found, the Node of this item will be selected and displayed.


        Me.TreeView1.SelectedNode = SearchNode(itm_NodeName, Me.TreeView1.Nodes)

        Me.TreeView1.Select()

    End Sub


    ''' <summary>
    ''' Searches depth-first in tree order and returns the first node whose text matches, or
    ''' Nothing. A node's children are searched only when its own text does not match, so with
    ''' duplicate names the one highest and first in the tree wins.
    ''' </summary>
    Private Function SearchNode(ByVal Node As String,
                                    ByVal oNodesColl As TreeNodeCollection) As TreeNode
        'This function is used in a recursive fashion to locate an item, ie: Table name.  
        Dim oFoundNode As TreeNode = Nothing

        'This function is recursive to allow us to search for items in deep nodes
        'without requiring delving tree structure.
        For Each oTn As TreeNode In oNodesColl
            'In order for this procedure to work, you MUST make sure that the tables AND procedures are unique.

            If oTn.Text = Node Then
                oFoundNode = oTn
            ElseIf oTn.GetNodeCount(False) > 0 Then
                oFoundNode = SearchNode(Node, oTn.Nodes)
            End If
            If oFoundNode IsNot Nothing Then 'we use exit for as this quits any for loops, were-as return also quits function procedures
                Exit For
            End If
        Next
        Return oFoundNode
    End Function


End Class
