' Builds and maintains the database explorer tree and grids for the open database file by querying
' INFORMATION_SCHEMA over AppDataState.SQLCONNECT. FillTreeView adds a root node with Tables,
' Views and SPROCS branches. Each table node starts with a dummy child, and
' tvExplorer_BeforeExpand swaps that dummy for column nodes the first time the node expands. The
' Get*Data routines fill a DataSet through the shared late-bound command, adapter and builder
' fields, so calls that use them share and overwrite one command text and adapter configuration.
' The constraint checks open the connection only if needed and close it again afterwards.
Imports System.Text
Imports System.IO

Partial Public Class SDFviewer
  Inherits System.Windows.Forms.Form

#Region " Class member declarations"
  ''' <summary>
  ''' Receives the table-name query result in GetArrayTables and is cleared and refilled on each
  ''' call.
  ''' </summary>
  Private ds As DataSet
  ''' <summary>
  ''' Receives the view query result in GetArrayViews.
  ''' </summary>
  Private dsTbCol As DataSet
  ''' <summary>
  ''' The command, adapter and builder are typed as Object, so every member access on them is
  ''' resolved late at run time.
  ''' </summary>
  Private sqlSelCmd As Object
  Private sqlDataAdptr As Object
  Private sqlCmdBldr As Object
  ''' <summary>
  ''' Holds the names gathered from the tree, each preceded by a line break and separated by
  ''' semicolons: table names from FillTreeView, then column lists appended on each first expand of
  ''' a table.
  ''' </summary>
  Private szQryTerm As String

#End Region

  ''' <summary>
  ''' Rebuilds the whole tree inside BeginUpdate/EndUpdate with a wait cursor. The empty Catch means
  ''' any failure stops filling at that point, leaving the branches added so far, while the cursor
  ''' and update state are still restored.
  ''' </summary>
  Public Sub FillTreeView()
    'Add TABLES node
    Dim TVText As New System.Text.StringBuilder
    Dim nodSQLServer As New TreeNode
    Dim nodTABLES As New TreeNode
    Dim nodTABLE As TreeNode
    Dim arTables As String()
    Dim szTable As String
    Dim indexTable As Integer

    szQryTerm = String.Empty

    Me.Cursor = Cursors.WaitCursor
    Me.tvExplorer.BeginUpdate()
    Try
      tvExplorer.Nodes.Clear()
      ' The root node shows only the file-name part of the connection string.
      nodSQLServer.Text = System.IO.Path.GetFileName(AppDataState.szConnString)
      nodSQLServer.StateImageIndex = 0
      tvExplorer.Nodes.Add(nodSQLServer)

      nodTABLES.Text = LocMan.GetString(TVLabels.szTables)
      nodTABLES.StateImageIndex = 2
      nodTABLES.ImageIndex = 2
      nodTABLES.SelectedImageIndex = 2
      nodSQLServer.Nodes.Add(nodTABLES)

      ' If this returns Nothing, GetUpperBound throws and the Catch ends the fill, so the Views
      ' and SPROCS branches are not added. An empty array has upper bound -1, so the loop simply
      ' runs zero times.
      arTables = GetArrayTables()
      For indexTable = 0 To arTables.GetUpperBound(0)
        szTable = arTables(indexTable)
        TVText.Append(vbCrLf + szTable + ";")
        nodTABLE = New System.Windows.Forms.TreeNode(arTables(indexTable), 1, 1)
        nodTABLE.Tag = arTables(indexTable)
        nodTABLES.Nodes.Add(nodTABLE)
        ' The placeholder child makes the expand glyph appear. tvExplorer_BeforeExpand recognises
        ' it by its text and replaces it with real column nodes.
        nodTABLE.Nodes.Add(New System.Windows.Forms.TreeNode(TVLabels.szDummy))
      Next indexTable
      nodSQLServer.Expand()
      nodTABLES.Expand()

      szQryTerm = TVText.ToString
      If szQryTerm <> String.Empty Then
        ' Drops the trailing semicolon, for example tables A and B give line-break A; line-break
        ' B; and then line-break A; line-break B.
        szQryTerm = Mid(szQryTerm, 1, Len(szQryTerm) - 1)
      End If

      'Add VIEWS node
      Dim nodVIEWS As New TreeNode
      Dim nodVIEW As TreeNode
      Dim arViews As String()

      nodVIEWS.Text = LocMan.GetString(TVLabels.szViews)
      nodVIEWS.StateImageIndex = 3
      nodVIEWS.ImageIndex = 3
      nodVIEWS.SelectedImageIndex = 3
      nodSQLServer.Nodes.Add(nodVIEWS)

      arViews = GetArrayViews()

      For indexTable = 0 To arViews.GetUpperBound(0)
        Dim arTV As String()
        ' Each entry is name, type and definition joined by tabs in GetArrayViews. Index 1 chooses
        ' icon 5 or 4, and the definition goes into Tag.
        arTV = Split(arViews(indexTable), vbTab)
        If arTV(1) = TVLabels.szVIEW Then
          nodVIEW = New System.Windows.Forms.TreeNode(arTV(0), 5, 5)
          nodVIEW.Tag = arTV(2)
          nodVIEWS.Nodes.Add(nodVIEW)
        Else
          nodVIEW = New System.Windows.Forms.TreeNode(arTV(0), 4, 4)
          nodVIEW.Tag = arTV(2)
          nodVIEWS.Nodes.Add(nodVIEW)
        End If
      Next indexTable

      'Add SPROCS node
      Dim nodSPROCS As New TreeNode
      Dim nodSPROC As TreeNode
      Dim arSPROCS As String()

      nodSPROCS.Text = LocMan.GetString(TVLabels.szSPROCS)
      nodSPROCS.StateImageIndex = 8
      nodSPROCS.ImageIndex = 8
      nodSPROCS.SelectedImageIndex = 8
      nodSQLServer.Nodes.Add(nodSPROCS)

      arSPROCS = GetArraySPROCS()

      For indexTable = 0 To arSPROCS.GetUpperBound(0)
        Dim arTV As String()
        ' Each entry is split on a tab: index 0 is the displayed name and index 1 is stored in
        ' Tag.
        arTV = Split(arSPROCS(indexTable), vbTab)
        nodSPROC = New System.Windows.Forms.TreeNode(arTV(0), 8, 8)
        nodSPROC.Tag = arTV(1)
        nodSPROCS.Nodes.Add(nodSPROC)
      Next indexTable

    Catch
    End Try
    Me.tvExplorer.EndUpdate()
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub tvExplorer_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)

    ' Level 2 is a table node: the root is level 0 and the Tables branch is level 1. The
    ' parent-text check against the localized Tables label keeps views and procedures from
    ' matching.
    If e.Node.Level = 2 AndAlso e.Node.Parent.Text.ToString = LocMan.GetString(TVLabels.szTables) Then
      Dim szTab As String = e.Node.Text.ToString
      ' Both lookups run on every expand, even when the columns are already shown. The loop
      ' expects TVCols to line up index for index with arColName.
      Dim arColName As String() = GetColNames(szTab)
      Dim TVCols As String() = GetTVcols(szTab)

      ' display only if not already done
      If e.Node.Nodes(0).Text = TVLabels.szDummy Then
        Dim sbEnum As New System.Text.StringBuilder

        Me.tvExplorer.BeginUpdate()
        Cursor = Cursors.WaitCursor
        Try
        ' Removing the dummy first means later expands fail the dummy-text check and do not add
        ' the columns again.
        e.Node.Nodes.RemoveAt(0)

        For indexCol As Integer = 0 To arColName.GetUpperBound(0)

          sbEnum.Append(vbCrLf + arColName(indexCol) + ";")

          ' Columns in a unique constraint get icon 7 and the others get icon 6. The node text
          ' comes from TVCols, while Tag keeps the bare column name.
          If IsUniqueConstraint(szTab, arColName(indexCol)) Then
            Dim ndTVCOL As New System.Windows.Forms.TreeNode(TVCols(indexCol), 7, 7)
            ndTVCOL.Tag = arColName(indexCol)
            e.Node.Nodes.Add(ndTVCOL)
          Else
            Dim ndTVCOL As New System.Windows.Forms.TreeNode(TVCols(indexCol), 6, 6)
            ndTVCOL.Tag = arColName(indexCol)
            e.Node.Nodes.Add(ndTVCOL)
          End If


        Next indexCol
        Finally
        Me.tvExplorer.EndUpdate()
        Cursor = Cursors.Default
        End Try
        ' Appends a separator and the new column list to szQryTerm, then trims the last character.
        ' For columns X and Y this adds the separator, then line-break X; line-break Y;, and the
        ' trim removes the final semicolon.
        szQryTerm += TVLabels.szComma + sbEnum.ToString

        If szQryTerm <> String.Empty Then
          szQryTerm = Mid(szQryTerm, 1, Len(szQryTerm) - 1)
        End If
      End If
      tvExplorer.SelectedNode = e.Node

    End If

  End Sub

  ''' <summary>
  ''' Counts rows matching a UNIQUE constraint on this table that covers this column, joined again
  ''' to all columns of that constraint. True only for a count of exactly 1, so zero or several rows
  ''' give False. Single quotes are doubled before being placed in the literal.
  ''' </summary>
  Friend Function IsUniqueConstraint(ByVal TableName As String, ByVal ColName As String) As Boolean
    Dim SQL_is_unique_constr As String

    SQL_is_unique_constr = "SELECT COUNT(*) " + _
      "FROM (INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC INNER JOIN INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE CC ON TC.CONSTRAINT_NAME=CC.CONSTRAINT_NAME) " + _
      "INNER JOIN INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE CC2 ON TC.TABLE_CATALOG=CC2.TABLE_CATALOG AND TC.CONSTRAINT_NAME=CC2.CONSTRAINT_NAME " + _
      "WHERE TC.CONSTRAINT_TYPE='UNIQUE' AND TC.TABLE_NAME='" + Replace(TableName, "'", "''") + "' AND CC.COLUMN_NAME='" + Replace(ColName, "'", "''") + "'"

    sqlDirectCmd.Connection = AppDataState.SQLCONNECT
    sqlDirectCmd.CommandType = CommandType.Text
    sqlDirectCmd.CommandText = SQL_is_unique_constr
    Dim iCount As Integer
    Try
      ' The connection is opened only if it is closed, but the Finally closes it whenever it is
      ' open, including a connection that was already open before the call.
      If AppDataState.SQLCONNECT.State <> ConnectionState.Open Then AppDataState.SQLCONNECT.Open()
      iCount = CInt(sqlDirectCmd.ExecuteScalar)
    Finally
      If AppDataState.SQLCONNECT.State = ConnectionState.Open Then AppDataState.SQLCONNECT.Close()
    End Try
    Return iCount = 1
  End Function

  ''' <summary>
  ''' Counts PRIMARY KEY constraint columns named ColName on TableName. As with the unique check,
  ''' only a count of exactly 1 returns True.
  ''' </summary>
  Friend Function IsPrimaryKey(ByVal TableName As String, ByVal ColName As String) As Boolean
    Dim SQL_is_primary_key As String

    SQL_is_primary_key = "SELECT COUNT(*) " + _
      "FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC INNER JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE KC ON TC.CONSTRAINT_NAME=KC.CONSTRAINT_NAME " + _
      "WHERE TC.CONSTRAINT_TYPE='PRIMARY KEY' AND TC.TABLE_NAME='" + Replace(TableName, "'", "''") + "' AND KC.COLUMN_NAME='" + Replace(ColName, "'", "''") + "'"

    sqlDirectCmd.Connection = AppDataState.SQLCONNECT
    sqlDirectCmd.CommandType = CommandType.Text
    sqlDirectCmd.CommandText = SQL_is_primary_key
    Dim iCount As Integer
    Try
      If AppDataState.SQLCONNECT.State <> ConnectionState.Open Then AppDataState.SQLCONNECT.Open()
      iCount = CInt(sqlDirectCmd.ExecuteScalar)
    Finally
      If AppDataState.SQLCONNECT.State = ConnectionState.Open Then AppDataState.SQLCONNECT.Close()
    End Try
    Return iCount = 1
  End Function

  ''' <summary>
  ''' Clears the data source, rows and columns of all five grids, resets and disables the Grid and
  ''' SQL command tab pages, and enables the database and data-transfer menu items.
  ''' </summary>
  Public Sub RefreshDisplay()
    dgData.DataSource = Nothing
    dgData.Rows.Clear()
    dgData.Columns.Clear()
    dgData.Refresh()

    dgTABLE.DataSource = Nothing
    dgTABLE.Rows.Clear()
    dgTABLE.Columns.Clear()
    dgTABLE.Refresh()

    dgVIEW.DataSource = Nothing
    dgVIEW.Rows.Clear()
    dgVIEW.Columns.Clear()
    dgVIEW.Refresh()

    dgSPROC.DataSource = Nothing
    dgSPROC.Rows.Clear()
    dgSPROC.Columns.Clear()
    dgSPROC.Refresh()

    dgSQL.DataSource = Nothing
    dgSQL.Rows.Clear()
    dgSQL.Columns.Clear()
    dgSQL.Refresh()

    tpGrid.Text = LocMan.GetString(TCLabels.szGrid)
    tpSQLcmd.Text = LocMan.GetString(TCLabels.szSQLcmd)
    tpGrid.Enabled = False
    tpSQLcmd.Enabled = False

    MainMenu.Text = LocMan.GetString(MCLabels.szNewMcTable)
    btnRefresh.Visible = True
    Error1.Visible = True

    miOpenDB.Enabled = True
    miBackupRestoreDB.Enabled = True
    miCreateDB.Enabled = True
    miCreateTable.Enabled = True
    miAddCol.Enabled = True
    miDelCol.Enabled = True
    miDropTb.Enabled = True
    miSortonSelect.Enabled = True

    miAddDataFromDB.Enabled = True
    miAddDataFromDevice.Enabled = True
    miDevicetoDB.Enabled = True
    miDBtoDevice.Enabled = True
    miViewSPROC.Enabled = True
    miVerifyLZCmpr.Enabled = True
  End Sub


  ''' <summary>
  ''' Result is stored in AppDataState.ReturnedArray and returned as the same array. On an exception
  ''' it shows a message box and returns Nothing.
  ''' </summary>
  Friend Function GetArrayTables() As String()
    AppDataState.ReturnedArray = Nothing
    Try
      Dim sqlquerystring As String
      sqlquerystring = "SELECT TABLE_NAME From INFORMATION_SCHEMA.TABLES " + _
                                "WHERE (TABLE_TYPE='BASE TABLE') ORDER BY TABLE_NAME"

      GetSelData(sqlquerystring, ds)
      ' ReDim to Count - 1 gives an empty array when there are no rows, for example 3 rows give
      ' indices 0 to 2.
      ReDim AppDataState.ReturnedArray(ds.Tables(0).Rows.Count - 1)
      For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
        AppDataState.ReturnedArray(i) = ds.Tables(0).Rows(i)(0)
      Next
      Return AppDataState.ReturnedArray
    Catch ex As Exception
      MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, LocMan.GetString(MsgBoxCaptions.szError))
      Return Nothing
    End Try
  End Function

  Friend Function GetArrayViews() As String()
    AppDataState.ReturnedViewArray = Nothing
    Try
      Dim sqlquerystring As String
      sqlquerystring = "SELECT TABLE_NAME, TABLE_TYPE, VIEW_DEFINITION FROM INFORMATION_SCHEMA.VIEWS " + _
                             "WHERE (TABLE_TYPE='VIEW') ORDER BY TABLE_NAME"

      GetSelData(sqlquerystring, dsTbCol)
      ' Each element is name, type and definition joined by tabs, the layout that FillTreeView
      ' splits apart.
      ReDim AppDataState.ReturnedViewArray(dsTbCol.Tables(0).Rows.Count - 1)
      For i As Integer = 0 To dsTbCol.Tables(0).Rows.Count - 1
        AppDataState.ReturnedViewArray(i) = dsTbCol.Tables(0).Rows(i)(0) & vbTab & _
              dsTbCol.Tables(0).Rows(i)(1) & vbTab & dsTbCol.Tables(0).Rows(i)(2)
      Next
      Return AppDataState.ReturnedViewArray
    Catch ex As Exception
      MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, LocMan.GetString(MsgBoxCaptions.szError))
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Looks up a UNIQUE constraint by its constraint name rather than by table and column. True only
  ''' when exactly one row matches.
  ''' </summary>
  Public Function IsUniqueConstraint(ByVal Name As String) As Boolean
    Dim SQL_is_unique_constr As String

    SQL_is_unique_constr = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS " + _
      "WHERE CONSTRAINT_TYPE='UNIQUE' AND CONSTRAINT_NAME='" + Replace(Name, "'", "''") + "'"

    sqlDirectCmd.Connection = AppDataState.SQLCONNECT
    sqlDirectCmd.CommandType = CommandType.Text
    sqlDirectCmd.CommandText = SQL_is_unique_constr
    Dim iCount As Integer
    Try
      If AppDataState.SQLCONNECT.State <> ConnectionState.Open Then AppDataState.SQLCONNECT.Open()
      iCount = CInt(sqlDirectCmd.ExecuteScalar)
    Finally
      If AppDataState.SQLCONNECT.State = ConnectionState.Open Then AppDataState.SQLCONNECT.Close()
    End Try
    Return iCount = 1
  End Function

  ''' <summary>
  ''' ds.Clear empties the rows but keeps existing tables. FillSchema with AddWithKey loads key and
  ''' column metadata before Fill, and RefreshSchema makes the builder drop commands built for an
  ''' earlier select. Errors show a message box and leave ds as far as it got.
  ''' </summary>
  Public Sub GetSelectedData(ByVal SelectCmdString As String, ByVal ds As DataSet)
    'This function takes as input a SQL Select Command string and returns the resultset in the specified dataset
    txterror.Text = String.Empty
    Try
      sqlSelCmd.Connection = AppDataState.SQLCONNECT
      sqlSelCmd.CommandType = CommandType.Text
      sqlSelCmd.CommandText = SelectCmdString

      sqlDataAdptr.MissingSchemaAction = MissingSchemaAction.AddWithKey
      ds.Clear()
      sqlDataAdptr.SelectCommand = sqlSelCmd
      sqlCmdBldr.DataAdapter = sqlDataAdptr
      sqlCmdBldr.RefreshSchema()
      sqlDataAdptr.FillSchema(ds, SchemaType.Source)
      sqlDataAdptr.Fill(ds)
    Catch ex As Exception
      MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, LocMan.GetString(MsgBoxCaptions.szError))
    End Try
  End Sub

  Public Sub GetTableData(ByVal TableNameString As String, ByVal ds As DataSet)
    'This function takes as input a Table Name string and returns the resultset in the specified dataset
    txterror.Text = String.Empty
    Try
      sqlSelCmd.Connection = AppDataState.SQLCONNECT
      ' TableDirect treats CommandText as a table name rather than a SQL statement, returning the
      ' whole table.
      sqlSelCmd.CommandType = CommandType.TableDirect
      sqlSelCmd.CommandText = TableNameString

      sqlDataAdptr.MissingSchemaAction = MissingSchemaAction.AddWithKey
      ds.Clear()
      sqlDataAdptr.SelectCommand = sqlSelCmd
      sqlCmdBldr.DataAdapter = sqlDataAdptr
      sqlCmdBldr.RefreshSchema()
      sqlDataAdptr.FillSchema(ds, SchemaType.Source)
      sqlDataAdptr.Fill(ds)
    Catch ex As Exception
      MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, LocMan.GetString(MsgBoxCaptions.szError))
    End Try
  End Sub

  ''' <summary>
  ''' Same fill as GetSelectedData but without attaching or refreshing the command builder.
  ''' GetArrayTables and GetArrayViews use this path.
  ''' </summary>
  Public Sub GetSelData(ByVal SelectCmdString As String, ByVal ds As DataSet)
    'This function takes as input a SQL Select Command string and returns the resultset in the specified dataset
    txterror.Text = String.Empty
    Try
      sqlSelCmd.Connection = AppDataState.SQLCONNECT
      sqlSelCmd.CommandType = CommandType.Text
      sqlSelCmd.CommandText = SelectCmdString

      sqlDataAdptr.MissingSchemaAction = MissingSchemaAction.AddWithKey
      sqlDataAdptr.SelectCommand = sqlSelCmd
      ds.Clear()
      sqlDataAdptr.FillSchema(ds, SchemaType.Source)
      sqlDataAdptr.Fill(ds)
    Catch ex As Exception
      MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, LocMan.GetString(MsgBoxCaptions.szError))
    End Try
  End Sub

  Private Sub SelectDatabaseFile(ByVal FileName As String)
    Dim szInitDir As String
    ' A path longer than one character sets the dialog's folder and prefilled name. Otherwise the
    ' folder comes from DefaultDatabaseLoc, then from the filename setting, then from the user's
    ' Personal folder with a trailing backslash.
    If FileName.Length > 1 Then
      szInitDir = Path.GetDirectoryName(FileName)
      FileName = Path.GetFileName(FileName)
    ElseIf My.Settings.DefaultDatabaseLoc <> String.Empty Then
      szInitDir = My.Settings.DefaultDatabaseLoc
    Else
      szInitDir = My.Settings.filename
      If szInitDir = String.Empty Then
        szInitDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\"
      End If
    End If
    With OpenFileDialog1
      .Title = LocMan.GetString(DlgLabels.szOpenDB)
      .FileName = FileName
      .InitialDirectory = szInitDir
      .Filter = LocMan.GetString(DlgLabels.szSDFFilter)
      .DefaultExt = "sdf"
      ' Any result other than Cancel passes the chosen path to OpenDatabase.
      If .ShowDialog() <> DialogResult.Cancel Then
        OpenDatabase(OpenFileDialog1.FileName)
      End If
    End With
  End Sub

End Class
