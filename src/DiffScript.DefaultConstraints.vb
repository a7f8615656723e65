' Builds script text for the default constraints of one table from catalog rows in tempdb and
' appends each finished statement to the shared scriptText buffer. GenTableScript sets the query
' on the late-bound m_cn, fills through m_ds, then walks the rows in constraint-name order: a row
' whose type is 1 starts a new statement and any other row extends the current one.
Partial Public Class DiffScript
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Late-bound, so m_cn only needs a CommandText property and m_ds a Fill method; the command
    ''' text is set before Fill runs.
    ''' </summary>
    Dim m_cn, m_ds As Object
    ''' <summary>
    ''' A statement is appended only when this buffer does not already contain it, so repeated text
    ''' is written once.
    ''' </summary>
    Dim scriptText As String
    ''' <summary>
    ''' Create scripting syntax for one table
    ''' </summary>
    Private Sub GenTableScript(ByVal TableName As String, ByVal Prefix As String)
        Dim ds As New DataSet
        ' An empty Prefix matches the table in any schema. Single quotes are doubled so both
        ' values stay inside their SQL literals.
        If Prefix = String.Empty Then
            m_cn.CommandText = "Select sql.*, tab.name as tablename from tempdb.sys.sql_modules sql inner join tempdb.sys.default_constraints def on sql.object_id=def.[object_id] inner join tempdb.sys.tables tab on def.parent_object_id=tab.object_id where tab.name='" & Replace(TableName, "'", "''") & "' order by def.name"
        Else
            m_cn.CommandText = "Select sql.*, tab.name as tablename from tempdb.sys.sql_modules sql inner join tempdb.sys.default_constraints def on sql.object_id=def.[object_id] inner join tempdb.sys.tables tab on def.parent_object_id=tab.object_id where tab.name='" & Replace(TableName, "'", "''") & "' and schema_name(tab.schema_id)='" & Replace(Prefix, "'", "''") & "' order by def.name"
        End If
        m_ds.Fill(ds)
        Dim ri As Integer = ds.Tables(0).Rows.Count
        Dim sColName As String = String.Empty
        For i = 0 To ri - 1
            If IsDBNull(ds.Tables(0).Rows(i)("parent_column_id")) Then 'table
                If Val(ds.Tables(0).Rows(i)("type")) = 1 Then 'dropped
                    If sColName.Trim.Length > 0 Then
                        If Not scriptText.Contains(sColName) Then scriptText += sColName
                    End If
                    ' A modify_date of -1 gives a plain Alter Table header; any other value gives
                    ' Drop and Recreate.
                    If ds.Tables(0).Rows(i)("modify_date") = -1 Then
                        sColName = "Alter Table "
                    Else
                        sColName = "Drop and Recreate Table "
                    End If
                    sColName += cSDFviewer.MakeSQLName(ds.Tables(0).Rows(i)("tablename")) & " Drop Constraint " & cSDFviewer.MakeSQLName(TableName) & " " & vbCrLf
                Else
                    ' Drops the two-character line break ending the previous row so this row
                    ' continues the same line: "X" plus CrLf, length 3, becomes "X".
                    sColName = Mid(sColName, 1, Len(sColName) - 2)
                    sColName += " Add  "
                End If
                sColName += cSDFviewer.MakeSQLName(ds.Tables(0).Rows(i)("name")) & " "
                If Val(ds.Tables(0).Rows(i)("with_values")) = 1 Then
                    sColName += " with values "
                Else
                    sColName += " for "
                End If
            Else  'column
                If Val(ds.Tables(0).Rows(i)("type")) = 1 Then 'dropped
                    If sColName.Trim.Length > 0 Then
                        If Not scriptText.Contains(sColName) Then scriptText += sColName
                    End If
                    sColName = "Alter Table " & cSDFviewer.MakeSQLName(TableName) & " Drop Constraint " & ds.Tables(0).Rows(i)("tablename") & vbCrLf
                Else

                    sColName = Mid(sColName, 1, Len(sColName) - 2)
                    sColName += " Add  "
                End If
                sColName += cSDFviewer.MakeSQLName(ds.Tables(0).Rows(i)("name")) & " "
            End If
            sColName += Environment.NewLine
        Next
        ' The last statement is still pending after the loop.
        If sColName.Trim.Length > 0 Then
            If Not scriptText.Contains(sColName) Then scriptText += sColName
        End If
    End Sub
    ''' <summary>
    ''' Errors while opening or reading are swallowed, leaving ds with one empty table named
    ''' "table".
    ''' </summary>
    Private Sub GetDataset(ByVal cmd As Object, ByVal ds As DataSet)
        ds.Tables.Clear()
        ds.Tables.Add("table")
        Try
            cmd.connection.open()
            Using reader As Object = cmd.ExecuteReader
                ds.Tables(0).Load(reader)
            End Using
        Catch ex As Exception

        Finally
            Try
                cmd.connection.close()
            Catch ex As Exception

            End Try
        End Try
    End Sub

End Class
