' Builds script text for one table at a time from query results, and lets the user pick the script
' file on this form. BuildUpdateScript appends to _updateString, BuildCreateTable overwrites
' _insertString, and GetInsertStatements returns its text to the caller. Each of these three first
' resets the shared _oDs, assigns query text to _dbconn's Open member and fills _oDs through
' _dbconnfix. Because of this, each call replaces the dataset the previous one read, and the calls
' cannot overlap. BrowseScriptFile stores the chosen file name and enables export once a URL is
' also present.
Imports SDFviewer.c
Imports System.Text

Partial Public Class DiffScript
    Inherits System.Windows.Forms.Form

    Private _dbconn As Object
    Private _dbconnfix As Object

    Private _oDs As DataSet

    Private _updateString As String
    Private _insertString As String


    ''' <summary>
    ''' Rows are read in pairs (i, i+1), so the result table needs an even row count, or Rows(i + 1)
    ''' throws on the last pair.
    ''' </summary>
    Private Sub BuildUpdateScript(ByVal e As String)
        _oDs.Reset()
        _dbconn.Open = "SELECT * FROM " & e & "; SELECT * FROM " & e & " ***---- ;"
        _dbconnfix.Fill(_oDs)

        ' _updateString must already be a string, since Length on Nothing throws; the newline
        ' separates this table's output from earlier output.
        If _updateString.Length > 0 Then _updateString &= Environment.NewLine

        Dim sList1stRs As String = String.Empty
        Dim sList2ndRs As String = String.Empty
        For i As Integer = 0 To _oDs.Tables(0).Rows.Count - 1 Step 2
            ' Pairs with ResultSet above 1 only collect names, which are prepended to the lists.
            ' The next other pair then emits them: after A and B, sList1stRs is ",B,A", and a
            ' following pair C gives "C,B,A".
            If _oDs.Tables(0).Rows(i)("ResultSet") > 1 Then
                sList1stRs = "," & dv(CStr(_oDs.Tables(0).Rows(i + 1)("Name"))) & sList1stRs
                sList2ndRs = "," & dv(CStr(_oDs.Tables(0).Rows(i)("DisplayName"))) & sList2ndRs
            Else
                Dim sDefault As String = dv(CStr(_oDs.Tables(0).Rows(i + 1)("Default")))
                ' A parenthesised default such as "(0)" is quoted as "'(0)'".
                If sDefault.StartsWith("(") AndAlso sDefault.EndsWith(")") Then
                    sDefault = "'" & sDefault & "'"
                End If

                Dim sData As String = CStr(_oDs.Tables(0).Rows(i + 1)("Datatype"))
                _updateString &= vbNullChar & dv(sData) & "(" & sDefault & ")"

                sData = CStr(_oDs.Tables(0).Rows(i)("IsVisible"))
                _updateString &= dv(CStr(_oDs.Tables(0).Rows(i + 1)("Name"))) & sList1stRs & n.nd(-2055771362) & dv(sData) & n.nd(-2055771315)
                _updateString &= dv(CStr(_oDs.Tables(0).Rows(i)("DisplayName"))) & sList2ndRs & ")"

                If _oDs.Tables(0).Rows(i)("Description") <> String.Empty Then
                    _updateString &= " CAPTION '" & _oDs.Tables(0).Rows(i)("Description") & "'"
                Else
                    _updateString &= " CAPTION 'UNKNOWN'"
                End If
                If _oDs.Tables(0).Rows(i)("Vocabulary") <> String.Empty Then
                    _updateString &= " VALIDPROC '" & _oDs.Tables(0).Rows(i)("Vocabulary") & "'"
                Else
                    _updateString &= " VALIDPROC 'UNKNOWN'"
                End If
                _updateString &= "" & Environment.NewLine

                ' The lists are cleared so collected names belong only to the next emitted pair.
                sList1stRs = String.Empty
                sList2ndRs = String.Empty
            End If

        Next
    End Sub

    Private Sub BuildCreateTable(ByVal e As String)
        Dim sb As New StringBuilder
        sb.Append(n.nd(-2055778857) & dv(e) & n.nd(-2055771315))

        _oDs.Reset()
        _dbconn.Open = n.nd(-2055776590) & e & n.nd(-2055772055)
        _dbconnfix.Fill(_oDs)

        Dim sType As String
        Dim sNullable As String
        Dim sIdentity As String
        Dim sKey As String
        ' Each row describes one column, and each adds one fragment to sb.
        For i As Integer = 0 To _oDs.Tables(0).Rows.Count - 1
            sType = CStr(_oDs.Tables(0).Rows(i)(n.nd(-2055776666)))
            ' Only the four listed type names get the length column's value appended to the type
            ' text.
            If sType = n.nd(-2055778476) OrElse sType = n.nd(-2055778464) OrElse sType = n.nd(-2055778433) OrElse sType = n.nd(-2055779188) Then
                sType &= n.nd(-2055771315) & _oDs.Tables(0).Rows(i)(n.nd(-2055779172)) & ")"
            End If

            If _oDs.Tables(0).Rows(i)(n.nd(-2055778546)) = n.nd(-2055776650) Then
                sNullable = n.nd(-2055772138)
            Else
                sNullable = n.nd(-2055772154)
            End If

            ' Identity text is added only when the flag column is True; otherwise it stays empty.
            If _oDs.Tables(0).Rows(i)(n.nd(-2055779113)) = True Then
                sIdentity = n.nd(-2055776384) & _oDs.Tables(0).Rows(i)(n.nd(-2055779073))
            Else
                sIdentity = String.Empty
            End If

            If _oDs.Tables(0).Rows(i)(n.nd(-2055778503)).ToString() = String.Empty Then
                sKey = String.Empty
            Else
                sKey = n.nd(-2055776368)
            End If

            sb.Append(dv(CStr(_oDs.Tables(0).Rows(i)(n.nd(-2055774168)))) & n.nd(-2055772246) & sType & sKey & sNullable & sIdentity & n.nd(-2055771896))
        Next

        ' Drops the last character of the accumulated text before the closing text is added. With
        ' zero rows, this cuts the last character of the opening text instead.
        sb.Remove(sb.Length - 1, 1)
        sb.Append(n.nd(-2055770380) & Environment.NewLine)
        ' _insertString is replaced, not appended to.
        _insertString = sb.ToString()
    End Sub

    Private Function GetInsertStatements(ByVal e As String) As String
        Dim keyIndex As Integer
        Dim sb As New StringBuilder

        _oDs.Reset()
        _dbconn.Open = n.nd(-2055776347) & e & n.nd(-2055772055)
        _dbconnfix.Fill(_oDs)

        Dim columnTypes() As Object
        Dim sInsert As String
        Dim statements() As String
        Dim data As DataSet
        Dim col As Integer

        columnTypes = New Object(_oDs.Tables(0).Rows.Count - 1) {}
        keyIndex = -1
        ' The loop does not exit early, so keyIndex ends as the last row with a non-null key value
        ' above zero, or -1 if none.
        For i As Integer = 0 To _oDs.Tables(0).Rows.Count - 1
            If Not _oDs.Tables(0).Rows(i)(n.nd(-2055778503)).Equals(DBNull.Value) AndAlso _oDs.Tables(0).Rows(i)(n.nd(-2055778503)) > 0 Then
                keyIndex = i
            End If
        Next

        sInsert = n.nd(-2055779910) & dv(e) & n.nd(-2055771315)
        For i As Integer = 0 To _oDs.Tables(0).Rows.Count - 1
            columnTypes(i) = _oDs.Tables(0).Rows(i)(n.nd(-2055778519))
            ' Columns of the excluded type and the key column are left out of the column list. The
            ' same test in the row loop keeps the values aligned with these names.
            If columnTypes(i) <> n.nd(-2055768479) AndAlso i <> keyIndex Then
                sInsert = sInsert & dv(CStr(_oDs.Tables(0).Rows(i)(n.nd(-2055774168)))) & n.nd(-2055771896)
            End If
        Next
        ' Trims the last character of the column list before the closing text is added.
        sInsert = Mid(sInsert, 1, Len(sInsert) - 1) & n.nd(-2055779898)

        data = New DataSet
        _dbconn.Open = n.nd(-2055776481) & dv(e)
        ' The data query fills a separate DataSet, so _oDs still holds the column rows used below.
        _dbconnfix.Fill(data)

        statements = New String(data.Tables(0).Rows.Count - 1) {}
        For rowID As Integer = 0 To data.Tables(0).Rows.Count - 1
            statements(rowID) = sInsert
            ' Data column col is matched with _oDs row col, so the data query's column order must
            ' follow the row order of the first query.
            For col = 0 To columnTypes.GetUpperBound(0)
                If col <> keyIndex AndAlso columnTypes(col) <> n.nd(-2055768479) Then
                    statements(rowID) &= dr(data.Tables(0).Rows(rowID)(col)) & n.nd(-2055771896)
                End If
            Next
            ' Trims the last character of the value list before the closing text is added.
            statements(rowID) = Mid(statements(rowID), 1, Len(statements(rowID)) - 1)
            statements(rowID) &= n.nd(-2055770380)

            If statements(rowID).Contains(n.nd(-2055776476)) Then
                statements(rowID) = statements(rowID).Replace(n.nd(-2055776476), n.nd(-2055776451))
            End If
            If statements(rowID).Contains(n.nd(-2055776457)) Then
                statements(rowID) = statements(rowID).Replace(n.nd(-2055776457), n.nd(-2055776448))
            End If
            If statements(rowID).Contains(n.nd(-2055771924)) Then
                statements(rowID) = statements(rowID).Replace(n.nd(-2055771924), n.nd(-2055776422))
            End If

            ' When a key column exists, each row gets an extra line before it. That line is built
            ' from the key column's name and this row's key value.
            If keyIndex > -1 Then
                statements(rowID) = vbNullChar & dv(e) & n.nd(-2055771930) & dv(CStr(_oDs.Tables(0).Rows(keyIndex)(n.nd(-2055774168)))) & n.nd(-2055776427) & data.Tables(0).Rows(rowID)(keyIndex) & n.nd(-2055776410) & Environment.NewLine & statements(rowID)
            End If
        Next

        ' With no data rows, statements has length zero and an empty string is returned.
        If statements.Length > 0 Then
            For i As Integer = 0 To statements.GetUpperBound(0)
                sb.Append(statements(i) & Environment.NewLine)
            Next
        End If

        Return sb.ToString()
    End Function

    Private Sub BrowseScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sfile As String = h.eh().ScriptFilename
        ' An empty stored name falls back to the user's Personal folder as the starting directory.
        If sfile = String.Empty Then sfile = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        With _saveFileDialog
            .InitialDirectory = sfile
            .DefaultExt = "sdf"
            .Filter = dl.GetString(n.nd(-2055777139))
            .OverwritePrompt = True

            ' Any result other than Cancel saves the file name at once.
            If .ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                h.eh().ScriptFilename = .FileName
                h.eh().Save()

                _scriptFileBox.Text = .FileName

                ' Export is enabled only when a URL is also filled in.
                If _boxUrl.Text.Length > 0 Then _exportFileBtn.Enabled = True
            Else
                _scriptFileBox.Text = String.Empty
            End If

        End With

    End Sub

    Private Function hasItInThisList(ByVal e As String, ByVal retStr As StringBuilder) As Boolean
        Dim bExists As Boolean

        ' Returns True only when e occurs in retStr at an index above zero; a match at index 0
        ' returns False.
        If retStr.ToString.IndexOf(e) > 0 Then
            bExists = True
        Else
            bExists = False
        End If

        Return bExists
    End Function

End Class
