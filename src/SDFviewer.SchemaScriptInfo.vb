' Toolbar handlers open the index, column and relation designers; each dialog leaves a script in a
' shared field, and a non-empty script is run through ExcNQ. After that run the connection is
' closed, the field is cleared, and the tree or key lists are reloaded. The Get functions query
' information_schema through GetSelData into the shared DataSet bdx and turn its rows into text
' for the schema compare: column definitions, key lists, index and constraint statements, and
' insert statements. Each call refills bdx, so only the latest call's rows are there, and any
' exception is shown in a message box and returns Nothing. Option Strict Off lets the code compare
' late-bound Item values directly with True, -1 or "YES".
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Data.Common
Imports System.Text
Imports OpenNETCF.Desktop.Communication
Imports SQLTextBox
Imports Microsoft.SqlServer.Management.Smo
Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

#Region "Designer stuff"
    
#End Region

#Region "Variables"    
    ''' <summary>
    ''' Shared by every schema function here; each one refills it through GetSelData and reads only
    ''' Tables(0).
    ''' </summary>
    Private bdx As DataSet
#End Region

#Region "Designer stuff"
    ''' <summary>
    ''' Opens the index designer, seeding it from the selected tree node so the dialog starts on the
    ''' right table and column.
    ''' </summary>
    Private Sub AddColumnToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmIndex As New IndexDesigner

        ' A level-2 node under the localized Indexes node supplies the name through its own text.
        ' At level 3 the parent's text is used, and the node's Tag becomes ColName.
        If tvwSchema.SelectedNode.Level = 2 AndAlso tvwSchema.SelectedNode.Parent.Text = LocRM.GetString("strIndexes") Then
            bdr = tvwSchema.SelectedNode.Text
            frmIndex.txtTextboxColumnName.Text = bdr
        End If
        If tvwSchema.SelectedNode.Level = 3 Then
            bdr = tvwSchema.SelectedNode.Parent.Text
            frmIndex.txtTextboxColumnName.Text = bdr
            frmIndex.ColName = CStr(tvwSchema.SelectedNode.Tag)
        End If
        frmIndex.ShowDialog()
        ' The dialog returns its result only through mSchemaModScript2; an empty string skips
        ' execution and the refresh.
        If mSchemaModScript2.Length > 0 Then
            ExcNQ(mSchemaModScript2)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            ' Cleared after running so a later dialog that builds nothing does not execute the
            ' same script again.
            mSchemaModScript2 = String.Empty
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the tree-driven handler above, this takes the name straight from bdr and reloads only
    ''' the key list, not the tree.
    ''' </summary>
    Private Sub tspAddIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AccessInstalled()
        Dim frmIndex As New IndexDesigner
        frmIndex.txtTextboxColumnName.Text = bdr
        frmIndex.ShowDialog()
        If mSchemaModScript2.Length > 0 Then
            ExcNQ(mSchemaModScript2)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            mSchemaModScript2 = String.Empty
            LoadKeyCon()
        End If
    End Sub

    Private Sub AddNewColumnToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AccessInstalled()
        Dim frmColumn As New ColumnDesigner
        frmColumn.cboTableName.Text = bdr
        ' Nullable starts checked, so a new column allows nulls unless the user changes it.
        frmColumn.chkNullable.Checked = True
        frmColumn.ShowDialog()
        If mColScript.Length > 0 Then
            ExcNQ(mColScript)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            ' Reset so the script is not run twice; the tree and display are then reloaded to show
            ' the new column.
            mColScript = String.Empty
            FillTreeView()
            RefreshDisplay()
        End If
    End Sub
    Private Sub DeleteColumnToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AccessInstalled()
        ' With a single row in the structure grid, removing the column is offered as dropping the
        ' whole table, followed by a full refresh.
        If dgrdStructure.Rows.Count = 1 Then
            If MsgBox(LocRM.GetString("msg0007") & bdr, MsgBoxStyle.YesNo, LocRM.GetString("msg0008")) = MsgBoxResult.Yes Then
                ExcNQ("Drop Table " & QuoteCheck(bdr))
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                FillTreeView()
                RefreshDisplay()
                Exit Sub
            End If
        Else
            ' Otherwise the column to drop is the one under the current cell of the data grid,
            ' identified by its header text.
            Dim colIndex As Integer = dgrdmain.CurrentCell.ColumnIndex
            Dim colName As String = dgrdmain.Columns.Item(colIndex).HeaderText
            If MsgBox(LocRM.GetString("msg0009") & colName, MsgBoxStyle.YesNo, LocRM.GetString("msg0008")) = MsgBoxResult.Yes Then
                DeleteField(QuoteCheck(bdr), QuoteCheck(colName))
                LoadTableData()
                LoadKeyCon()
            End If
        End If
    End Sub
    Private Sub tspAddRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmRelation As New RelationDesigner
        frmRelation.ComboBox1.Text = bdr
        frmRelation.ShowDialog()
        ' Any exception from running BuildingScript is swallowed, which leaves the script
        ' uncleared and skips the refresh.
        Try
            If BuildingScript.Length > 0 Then
                ExcNQ(BuildingScript)
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                BuildingScript = String.Empty
                FillTreeView()
                LoadKeyCon()
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "Get script Info for the schema compare"

    ''' <summary>
    ''' Each entry is the column name, two spaces, the type and a trailing apostrophe. For example,
    ''' a decimal column Price with precision 18 and scale 2 gives "Price  decimal(18,2)'". Rows
    ''' come sorted by column name, and a table with no columns yields a zero-length array. This
    ''' function does not call AccessInstalled or GetPasswordIfEncripted first.
    ''' </summary>
    Public Function GetTVcols(ByVal mTableName As String) As String()
        Try
            ' Single quotes in the table name are doubled so the name stays inside the SQL string
            ' literal.
            GetSelData("Select * From information_schema.columns where table_name = '" & Replace(mTableName, "'", "''") & "' order by column_name", bdx)
            Dim mtpResult(bdx.Tables(0).Rows.Count - 1) As String
            Dim mtpDatatype As String
            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                mtpDatatype = CStr(bdx.Tables(0).Rows(mtpCount).Item("DATA_TYPE"))
                ' Text and ntext get the length suffix too, taken from CHARACTER_MAXIMUM_LENGTH.
                If mtpDatatype = "nvarchar" OrElse mtpDatatype = "varchar" OrElse mtpDatatype = "ntext" OrElse mtpDatatype = "text" Then
                    mtpDatatype = mtpDatatype & ("(" & bdx.Tables(0).Rows(mtpCount).Item("CHARACTER_MAXIMUM_LENGTH") & ")")
                End If
                If mtpDatatype = "decimal" Then
                    mtpDatatype = mtpDatatype & ("(" & bdx.Tables(0).Rows(mtpCount).Item("NUMERIC_PRECISION") & "," & bdx.Tables(0).Rows(mtpCount).Item("NUMERIC_SCALE") & ")")
                End If
                mtpResult(mtpCount) = bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME") & "  " & mtpDatatype & "'"
            Next
            GetTVcols = mtpResult
        Catch ex As Exception
            MsgBox(ex.Message.ToString, , LocRM.GetString("msg0005"))
            GetTVcols = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one definition per column in the order name, type, default, nullability, identity.
    ''' For example, a non-null nvarchar column Name of length 50 with no default gives
    ''' QuoteCheck("Name") &amp; " nvarchar(50) Not Null".
    ''' </summary>
    Public Function GetScriptDetails(ByVal mTableName As String) As String()
        Try
            AccessInstalled(SelectedDbPath)
            GetPasswordIfEncripted()
            GetSelData("Select * From information_schema.columns where table_name = '" & Replace(mTableName, "'", "''") & "' order by column_name", bdx)
            Dim mtpResult(bdx.Tables(0).Rows.Count - 1) As String
            Dim strID, strDefault, strScript, mtpDatatype As String
            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                mtpDatatype = CStr(bdx.Tables(0).Rows(mtpCount).Item("DATA_TYPE"))
                If mtpDatatype = "nvarchar" OrElse mtpDatatype = "varchar" OrElse mtpDatatype = "ntext" OrElse mtpDatatype = "text" Then
                    mtpDatatype = mtpDatatype & ("(" & bdx.Tables(0).Rows(mtpCount).Item("CHARACTER_MAXIMUM_LENGTH") & ")")
                End If
                If mtpDatatype = "decimal" Then
                    mtpDatatype = mtpDatatype & ("(" & bdx.Tables(0).Rows(mtpCount).Item("NUMERIC_PRECISION") & "," & bdx.Tables(0).Rows(mtpCount).Item("NUMERIC_SCALE") & ")")
                End If
                ' A nullable column gets " Null " with a trailing space; every other value gives "
                ' Not Null".
                If bdx.Tables(0).Rows(mtpCount).Item("IS_NULLABLE") = "YES" Then
                    strID = " Null "
                Else
                    strID = " Not Null"
                End If

                ' When IDENTITYY is true, whatever SeedIncr holds is appended directly after "
                ' Identity(".
                If bdx.Tables(0).Rows(mtpCount).Item("IDENTITYY") = True Then
                    strDefault = " Identity(" & bdx.Tables(0).Rows(mtpCount).Item("SeedIncr")
                Else
                    strDefault = String.Empty
                End If

                ' A null COLUMN_DEFAULT becomes an empty string through ToString, so only columns
                ' with a default get the Default clause.
                If bdx.Tables(0).Rows(mtpCount).Item("COLUMN_DEFAULT").ToString = String.Empty Then
                    strScript = String.Empty
                Else
                    strScript = " Default (" & bdx.Tables(0).Rows(mtpCount).Item("COLUMN_DEFAULT") & ")"
                End If
                mtpResult(mtpCount) = QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME"))) & " " & mtpDatatype & strScript & strID & strDefault
            Next
            GetScriptDetails = mtpResult
        Catch ex As Exception
            MsgBox(ex.Message.ToString, , LocRM.GetString("msg0005"))
            GetScriptDetails = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Describes one column as a leading space, the type, and optionally the word " Default" and
    ''' the identity text. Neither the default expression nor nullability is included. When no row
    ''' matches, Rows(0) throws, the message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetColumnScript(ByVal mTableName As String, ByVal mColumnName As String) As String
        Try
            AccessInstalled(SelectedDbPath)
            GetPasswordIfEncripted()
            GetSelData("Select * From information_schema.columns where table_name = '" & Replace(mTableName, "'", "''") & "' and column_name = '" & Replace(mColumnName, "'", "''") & "' order by column_name", bdx)
            Dim strDefault, strName As String
            Dim strDatatype As String = CStr(bdx.Tables(0).Rows(0).Item("DATA_TYPE"))
            If strDatatype = "nvarchar" OrElse strDatatype = "varchar" OrElse strDatatype = "ntext" OrElse strDatatype = "text" Then
                strDatatype = strDatatype & ("(" & bdx.Tables(0).Rows(0).Item("CHARACTER_MAXIMUM_LENGTH") & ")")
            End If
            If strDatatype = "decimal" Then
                strDatatype = strDatatype & ("(" & bdx.Tables(0).Rows(0).Item("NUMERIC_PRECISION") & "," & bdx.Tables(0).Rows(0).Item("NUMERIC_SCALE") & ")")
            End If
            If bdx.Tables(0).Rows(0).Item("IDENTITYY") = True Then
                strDefault = " Identity(" & bdx.Tables(0).Rows(0).Item("SeedIncr")
            Else
                strDefault = String.Empty
            End If
            If bdx.Tables(0).Rows(0).Item("COLUMN_DEFAULT").ToString = String.Empty Then
                strName = String.Empty
            Else
                strName = " Default"
            End If
            GetColumnScript = " " & strDatatype & strName & strDefault
        Catch ex As Exception
            MsgBox(ex.Message.ToString, , LocRM.GetString("msg0005"))
            GetColumnScript = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Every row of Constraint_Column_Usage for the table is written as "Primary key (col)",
    ''' whatever its constraint type. The column name is not passed through QuoteCheck.
    ''' </summary>
    Public Function GetkeyDetails(ByVal mTableName As String) As String()
        Try
            AccessInstalled(SelectedDbPath)
            GetPasswordIfEncripted()

            GetSelData("Select * From information_schema.Constraint_Column_Usage where table_name = '" & Replace(mTableName, "'", "''") & "' order by column_name", bdx)

            Dim mtpResult(bdx.Tables(0).Rows.Count - 1) As String
            Dim strColName As String

            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                strColName = CStr(bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME"))
                mtpResult(mtpCount) = "Primary key (" & strColName & ")"
            Next
            GetkeyDetails = mtpResult
        Catch ex As Exception
            MsgBox(ex.Message.ToString, , LocRM.GetString("msg0005"))
            GetkeyDetails = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rows sorted by column name are folded into statements. A row whose ConstraintType is 1
    ''' starts a new entry, and each other row extends the current one. The array is sized to the
    ''' row count, so slots after the last started entry stay Nothing. For example, rows of types 1,
    ''' 2, 1 end with mtpIndexes = 1 and the third slot empty. If the first row is not type 1,
    ''' writing to index -1 throws and the function returns Nothing.
    ''' </summary>
    Public Function GetIndexDetails(ByVal mTableName As String, ByVal mSeperator As String) As String()
        Try
            AccessInstalled(SelectedDbPath)
            GetPasswordIfEncripted()
            ' Empties the rows of every table in bdx before the refill.
            bdx.Clear()
            GetSelData("Select * From information_schema.constraint_column_usage where table_name = '" & Replace(mTableName, "'", "''") & "'  order by column_name", bdx)
            Dim mtpResult(bdx.Tables(0).Rows.Count - 1) As String
            Dim strIdentifier As String
            Dim mtpIndexes As Integer = -1
            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                ' A null ConstraintName takes the index branch; otherwise the row is written as a
                ' with-nocheck primary key constraint.
                If IsDBNull(bdx.Tables(0).Rows(mtpCount).Item("ConstraintName")) Then
                    If Val(bdx.Tables(0).Rows(mtpCount).Item("ConstraintType")) = 1 Then
                        mtpIndexes += 1
                        ' ColOrder -1 prefixes the entry with "Create "; any other value gives a
                        ' single space.
                        If bdx.Tables(0).Rows(mtpCount).Item("ColOrder") = -1 Then
                            strIdentifier = "Create "
                        Else
                            strIdentifier = " "
                        End If
                        mtpResult(mtpIndexes) = strIdentifier & QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("ColName"))) & "  Index " & QuoteCheck(mTableName) & "("
                    Else
                        ' A continuing index row cuts the last two characters from the entry and
                        ' adds a space, then adds its own column and uniqueness word.
                        mtpResult(mtpIndexes) = Mid(mtpResult(mtpIndexes), 1, Len(mtpResult(mtpIndexes)) - 2)
                        mtpResult(mtpIndexes) &= " "
                    End If
                    mtpResult(mtpIndexes) &= QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME"))) & "  "
                    If Val(bdx.Tables(0).Rows(mtpCount).Item("Unique_check")) = 1 Then
                        mtpResult(mtpIndexes) &= "Unique"
                    Else
                        mtpResult(mtpIndexes) &= "Non Unique"
                    End If
                Else
                    If Val(bdx.Tables(0).Rows(mtpCount).Item("ConstraintType")) = 1 Then
                        mtpIndexes += 1
                        mtpResult(mtpIndexes) = "Alter Table " & QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("ConstraintName"))) & " with nocheck Add Constraint [PK_" & QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("ColName"))) & "] primary key("
                    Else
                        ' A continuing constraint row cuts as many characters as the separator is
                        ' long and appends "])" before its column name and comma.
                        mtpResult(mtpIndexes) = Mid(mtpResult(mtpIndexes), 1, Len(mtpResult(mtpIndexes)) - Len(mSeperator))
                        mtpResult(mtpIndexes) &= "])"
                    End If
                    mtpResult(mtpIndexes) &= QuoteCheck(CStr(bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME"))) & ","
                End If
            Next
            Dim mtpCount1 As Integer
            ' Only filled entries, up to mtpIndexes, have each "';" pair replaced with the
            ' separator.
            For mtpCount1 = 0 To mtpIndexes
                mtpResult(mtpCount1) = mtpResult(mtpCount1).Replace("';", mSeperator)
            Next

            GetIndexDetails = mtpResult
        Catch ex As Exception
            MsgBox(ex.Message.ToString, , LocRM.GetString("msg0005"))
            GetIndexDetails = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one insert statement per data row, ending with mSeperator. The target table name and
    ''' one column name can be swapped for new names. Any error is shown and returns Nothing.
    ''' </summary>
    Public Function GetData(ByVal mTableName As String, ByVal mSeperator As String, Optional ByVal optNewTableName As String = "", Optional ByVal oldColName As String = "", Optional ByVal newColName As String = "") As String()
        ' An empty optNewTableName means the inserts target the source table itself.
        If optNewTableName = String.Empty Then optNewTableName = mTableName
        Dim mtpTypes(), mtpRows() As String
        Dim mtpPI As Integer = -1
        Try
            AccessInstalled(SelectedDbPath)
            GetPasswordIfEncripted()
            GetSelData("Select * From information_schema.columns where table_name = '" & Replace(mTableName, "'", "''") & "' order by column_name", bdx)
            mtpTypes = New String(bdx.Tables(0).Rows.Count - 1) {}
            Dim mtpIdentityPosition As Integer = -1
            Dim mtpColName, mtpResultString As String
            Dim mtpDataSet As DataSet

            ' The identity column is found by a non-null Seedincr above zero; if several rows
            ' match, the last one wins, and -1 means there is none.
            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                If (bdx.Tables(0).Rows(mtpCount).Item("Seedincr").Equals(DBNull.Value) = False AndAlso bdx.Tables(0).Rows(mtpCount).Item("Seedincr") > 0) Then mtpIdentityPosition = mtpCount
            Next

            'Begining of the string
            mtpResultString = "Insert into " & QuoteCheck(optNewTableName) & "("
            For mtpCount As Integer = 0 To bdx.Tables(0).Rows.Count - 1
                mtpTypes(mtpCount) = CStr(bdx.Tables(0).Rows(mtpCount).Item("DATA_TYPE"))
                ' Timestamp and identity columns are left out of the column list, and oldColName
                ' is renamed to newColName. For example, columns Id (identity), Name and Stamp
                ' (timestamp) give "Insert into " & QuoteCheck(T) & "([Name]) values (".
                If mtpTypes(mtpCount) <> "timestamp" AndAlso mtpCount <> mtpIdentityPosition Then
                    mtpColName = CStr(bdx.Tables(0).Rows(mtpCount).Item("COLUMN_NAME"))
                    If mtpColName = oldColName Then mtpColName = newColName
                    mtpResultString = mtpResultString & "[" & mtpColName & "],"
                End If
            Next
            ' Removes the trailing comma after the last column name and opens the values list.
            mtpResultString = Mid(mtpResultString, 1, Len(mtpResultString) - 1) & ") values ("

            mtpDataSet = New DataSet
            ' Data is always read from the source table, even when the inserts target a new name.
            GetSelData("Select * From " & QuoteCheck(mTableName), mtpDataSet)
            mtpRows = New String(mtpDataSet.Tables(0).Rows.Count - 1) {}
            For mtpPI = 0 To mtpDataSet.Tables(0).Rows.Count - 1
                mtpRows(mtpPI) = mtpResultString
                For mtpCountColumns As Integer = 0 To mtpTypes.GetUpperBound(0)
                    ' Values are read by column name from the Select * result, and the
                    ' identity and timestamp columns are skipped.
                    If mtpCountColumns <> mtpIdentityPosition AndAlso mtpTypes(mtpCountColumns) <> "timestamp" Then mtpRows(mtpPI) &= getTextInQuotesSqlQry(mtpDataSet.Tables(0).Rows(mtpPI).Item(CStr(bdx.Tables(0).Rows(mtpCountColumns).Item("COLUMN_NAME")))) & ","
                Next
                ' Drops the comma after the last value before closing the values list.
                mtpRows(mtpPI) = Mid(mtpRows(mtpPI), 1, Len(mtpRows(mtpPI)) - 1)

                mtpRows(mtpPI) &= ")" & mSeperator
                ' With an identity column, each insert is preceded by an Alter Column statement
                ' that sets that column's IDENTITY seed to the row's own value with increment 1.
                ' For row Id = 7 and separator ";", this gives "Alter Table <T> Alter Column [Id]
                ' IDENTITY (7,1);Insert into <T>(...) values (...);".
                If mtpIdentityPosition > -1 Then
                    mtpColName = CStr(bdx.Tables(0).Rows(mtpIdentityPosition).Item("COLUMN_NAME"))
                    If mtpColName = oldColName Then mtpColName = newColName
                    mtpRows(mtpPI) = "Alter Table " & QuoteCheck(optNewTableName) & " Alter Column [" & mtpColName & "] IDENTITY (" & mtpDataSet.Tables(0).Rows(mtpPI).Item(CStr(bdx.Tables(0).Rows(mtpIdentityPosition).Item("COLUMN_NAME"))) & ",1)" & mSeperator & mtpRows(mtpPI)
                End If
            Next
            ' A table with no rows returns a zero-length array.
            GetData = mtpRows

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            GetData = Nothing
        End Try
    End Function

#End Region

End Class
