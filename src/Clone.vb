' Copies an existing table's structure under a new name, optionally with its rows, and re-creates
' its primary key on the copy. OK passes the typed name, the shared GftDataBase.ExistingtableName
' and the data checkbox to CloneTable. CloneTable builds one script whose statements are joined by
' ";" plus a newline. It then splits the script back on that separator and sends each non-empty
' statement to GftDataBase.ExcNQ in turn. The shared Progress flag is reset before the loop and
' checked before each statement, so the remaining statements are skipped once it becomes True.
Imports System.Text


Public Class Clone


    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ExistingTableName = String.Empty
        Me.Close()
    End Sub
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        CloneTable(TxtNewTableName.Text, GftDataBase.ExistingtableName, ChkData.Checked)
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Sub CloneTable(ByVal newTableName As String, ByVal existingTableName As String, ByVal addData As Boolean)
        Dim qry As New StringBuilder
        ' Both the table name and the constraint name are wrapped in double quotes as quoted
        ' identifiers.
        qry.Append("CREATE TABLE """ + newTableName + """ (")
        Dim coldetails() As String = GftDataBase.GetScriptDetails(existingTableName)
        For i As Integer = 0 To coldetails.GetUpperBound(0)
            qry.Append(coldetails(i) + ", ")
        Next
        ' Each column definition was followed by ", ", so this strips the separator after the last
        ' one.
        qry.Remove(qry.Length - 2, 2)
        qry.Append(");" + Environment.NewLine)
        If addData = True Then
            ' The same ";" plus newline separator is passed in so that the row statements split
            ' apart at the same boundaries as the rest of the script.
            Dim data() As String = GftDataBase.GetData(existingTableName, ";" + Environment.NewLine, newTableName, String.Empty, String.Empty)
            If data.Length > 0 Then
                For i As Integer = 0 To data.GetUpperBound(0)
                    qry.Append(data(i))
                    qry.Append(Environment.NewLine)
                Next
            End If
        End If
        Dim colName() As String = GftDataBase.GetkeyDetails(existingTableName)
        If colName.Length > 0 Then
            ' The constraint name is derived from the new table, so "Orders2" gets "PK_Orders2".
            qry.Append("ALTER TABLE """ + newTableName + """ ADD CONSTRAINT ""PK_" + newTableName + """ PRIMARY KEY (")
            For i As Integer = 0 To colName.GetUpperBound(0)
                qry.Append(colName(i) + ", ")
            Next
            qry.Remove(qry.Length - 2, 2)
            qry.Append(");" + Environment.NewLine)
        End If

        Try
            Dim str As String
            ' The script ends with ");" and a newline, so the split leaves a trailing empty
            ' element, which the length check below skips.
            Dim line() As String = Split(qry.ToString, ";" + Environment.NewLine)
            Me.Cursor = Cursors.WaitCursor
            Progress = False
            For I As Integer = 0 To line.GetUpperBound(0)
                If Progress Then
                    Exit For
                End If
                str = line(I).Trim
                If str.Length > 0 Then
                    GftDataBase.ExcNQ(str)
                End If
            Next
            Frm_ToolStripStatusLabel.Invalidate()

        Catch ex As Exception
            MessageBox.Show(ex.Message, SDFViewer.GetString("Error Executing SQL Statement."), _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TxtNewTableName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNewTableName.TextChanged
        ' At least two characters are needed, so a one-character name leaves OK disabled.
        If TxtNewTableName.TextLength > 1 Then
            ButOK.Enabled = True
        Else
            ButOK.Enabled = False
        End If
    End Sub
End Class
