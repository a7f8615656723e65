' Compares the object names returned by two database connections and sorts them into names found
' only on the first side (aryTable), only on the second side (aryView), and pairs treated as the
' same object (aryRel). DiffTable first pairs identical names, then pairs leftover names through
' id lookups and column values, and finally scores every leftover pair by comparing row contents
' with compareone. Each pairing removes both names from the leftover lists through
' RemoveFromArray, so a name joins at most one pair. The other helpers run single queries over the
' same connections, or look up a partner name in aryRel, so DiffTable must fill aryRel before
' GetRelatedName is used.
Option Explicit On
Imports System.Data.SqlClient
Imports ADODB
Imports System.Text
Imports System.Security.Cryptography
Imports ADOX

Partial Public Class DiffScript
    Inherits Form

    ''' <summary>
    ''' Declared as Object, so Execute is bound at run time; every query sets its text on _dbConn or
    ''' _dbConnView and then fills a DataSet through _dbConnTable or _dbConnProc.
    ''' </summary>
    Private _dbConnTable As Object
    Private _dbConnView As Object
    Private _dbConnProc As Object
    ''' <summary>
    ''' Names seen only in the first result, stored from index 1 up; index 0 is a placeholder, so an
    ''' upper bound of 0 means the list is empty.
    ''' </summary>
    Private aryTable() As String
    Private aryView() As String
    ''' <summary>
    ''' Each pair occupies one column from index 1: row 0 holds the first-side name and row 1 the
    ''' second-side name, while column 0 stays unset.
    ''' </summary>
    Private aryRel(,) As String
    Private Sub DiffTable()


        Dim ArrTable1(), ArrTable2() As String
        Dim ds1, ds2 As New DataSet()
        Dim RowCount1, RowCount2, RowIndex2, RowIndex1 As Integer

        _dbConn.ConnectionString = "<query1>"
        _dbConnView.ConnectionString = "<query1>"

        Me._dbConnTable.Execute(ds1)

        Me._dbConnProc.Execute(ds2)


        RowCount1 = ds1.Tables(0).Rows.Count
        RowCount2 = ds2.Tables(0).Rows.Count

        ' ReDim gives RowCount + 1 slots, so each array ends with one Nothing entry; with 3 rows,
        ' index 3 stays Nothing.
        ReDim ArrTable1(RowCount1)
        ReDim ArrTable2(RowCount2)

        For RowIndex1 = 0 To RowCount1 - 1
            ArrTable1(RowIndex1) = CStr(ds1.Tables(0).Rows(RowIndex1).Item("name"))
        Next

        For RowIndex2 = 0 To RowCount2 - 1
            ArrTable2(RowIndex2) = CStr(ds2.Tables(0).Rows(RowIndex2).Item("name"))
        Next

        ' Except and Intersect work as sets, so duplicate names collapse, and the trailing Nothing
        ' that sits in both arrays never lands in either one-sided list.
        Dim OnlyInFirstPath = ArrTable1.Except(ArrTable2)
        Dim OnlyInSecondPath = ArrTable2.Except(ArrTable1)

        ' Resetting all three fields makes each call start from empty lists instead of adding to a
        ' previous run.
        ReDim aryTable(0)
        ReDim aryView(0)
        ReDim aryRel(2, 0)

        ' Filling starts at 1 to keep slot 0 as the placeholder, growing the array by one per
        ' name.
        Dim Index As Integer = 1
        For Each t In OnlyInFirstPath
            ReDim Preserve aryTable(Index)
            aryTable(Index) = t
            Index += 1
        Next
        Index = 1
        For Each t In OnlyInSecondPath
            ReDim Preserve aryView(Index)
            aryView(Index) = t
            Index += 1
        Next

        'check relation
        Dim ArrFileID8 = ArrTable2.Intersect(ArrTable1)

        ' Names present on both sides become pairs of identical names; the shared trailing Nothing
        ' equals vbNullString in a VB string comparison and is skipped.
        Index = 1
        For Each t In ArrFileID8
            If t = vbNullString Then

            Else
                ReDim Preserve aryRel(2, Index)
                aryRel(0, Index) = CStr(t)
                aryRel(1, Index) = CStr(t)
                Index += 1
            End If
        Next


        ' Further matching runs only when both sides still have unpaired names, since a pair needs
        ' one name from each side.
        If Me.aryTable.GetUpperBound(0) > 0 AndAlso Me.aryView.GetUpperBound(0) > 0 Then

            ' Reset clears the earlier tables so Tables(0) refers to the new result.
            ds1.Reset()
            ds2.Reset()

            _dbConn.ConnectionString = "<query2>"
            _dbConnView.ConnectionString = "<query2>"

            _dbConnTable.Execute(ds1)

            _dbConnProc.Execute(ds2)

            RowCount1 = ds1.Tables(0).Rows.Count
            RowCount2 = ds2.Tables(0).Rows.Count


            Dim ArrayFileName1(RowCount1) As String
            Dim ArrayFileName2(RowCount2) As String


            For RowIndex1 = 0 To RowCount1 - 1
                ArrayFileName1(RowIndex1) = CStr(ds1.Tables(0).Rows(RowIndex1).Item("nameid"))
            Next


            For RowIndex2 = 0 To RowCount2 - 1
                ArrayFileName2(RowIndex2) = CStr(ds2.Tables(0).Rows(RowIndex2).Item("nameid"))
            Next

            ' Only the nameid values returned by both sides feed the next query; FileID1 again
            ' keeps slot 0 as a placeholder.
            ArrFileID8 = ArrayFileName2.Intersect(ArrayFileName1)
            Index = 1

            Dim FileID1(0) As String
            For Each tfileid7 In ArrFileID8
                If tfileid7 = vbNullString Then

                Else
                    ReDim Preserve FileID1(Index)
                    FileID1(Index) = tfileid7
                    Index = Index + 1
                End If
            Next

            If FileID1.GetUpperBound(0) > 0 Then

                Dim tmpSQLViewDel1 As String = String.Empty, tmpSQLViewDel2 As String = String.Empty, tmpSql As String = String.Empty
                For i = 1 To FileID1.GetUpperBound(0)
                    ' Each item is wrapped as ''X'", and the last two characters are cut
                    ' afterwards, so A and B give ''A'",''B'.
                    tmpSQLViewDel1 &= "''" & FileID1(i) & "'"","
                Next
                ' Trimmed without a length check because the test above guarantees at least one
                ' item.
                tmpSQLViewDel1 = Mid(tmpSQLViewDel1, 1, Len(tmpSQLViewDel1) - 2)

                For i = 1 To aryView.GetUpperBound(0)
                    tmpSQLViewDel2 &= "''" & aryView(i) & "'"","
                Next

                If (tmpSQLViewDel2.Length > 2) Then
                    tmpSQLViewDel2 = Mid(tmpSQLViewDel2, 1, Len(tmpSQLViewDel2) - 2)
                End If

                For i = 1 To aryTable.GetUpperBound(0)
                    tmpSql &= "''" & aryTable(i) & "'"","
                Next
                If (tmpSql.Length > 2) Then
                    tmpSql = Mid(tmpSql, 1, Len(tmpSql) - 2)
                End If

                ds1.Reset()
                ds2.Reset()

                ' Both queries share the common id list, but the first lists the leftover
                ' first-side names and the second lists the leftover second-side names.
                _dbConn.ConnectionString = "<query3a>" & tmpSQLViewDel1 & "<query3b>" & tmpSql & "<query3c>" & tmpSql & "<query3d>"
                _dbConnView.ConnectionString = "<query3a>" & tmpSQLViewDel1 & "<query3b>" & tmpSQLViewDel2 & "<query3c>" & tmpSQLViewDel2 & "<query3d>"

                _dbConnTable.Execute(ds1)

                _dbConnProc.Execute(ds2)

                RowCount1 = ds1.Tables(0).Rows.Count
                RowCount2 = ds2.Tables(0).Rows.Count

                ' Rows are paired by position, so this step relies on both results having the same
                ' count and order, and it is skipped when either count is zero or the counts
                ' differ.
                If RowCount1 = RowCount2 AndAlso RowCount1 > 0 Then
                    For rowIndex = 0 To RowCount1 - 1
                        If ds1.Tables(0).Rows(rowIndex).Item("<column1>") = ds2.Tables(0).Rows(rowIndex).Item("<column1>") Then
                            ' A pair is recorded only when both names are still unpaired; removing
                            ' them at once stops a later row from reusing either name.
                            If ds1.Tables(0).Rows(rowIndex).Item("<column2>") <> ds2.Tables(0).Rows(rowIndex).Item("<column2>") AndAlso Array.IndexOf(Me.aryTable, ds1.Tables(0).Rows(rowIndex).Item("<column2>")) <> -1 AndAlso Array.IndexOf(Me.aryView, ds2.Tables(0).Rows(rowIndex).Item("<column2>")) <> -1 Then
                                ' GetUpperBound(1) + 1 appends a new column after the last pair.
                                Dim relIndex As Integer = Me.aryRel.GetUpperBound(1) + 1
                                ReDim Preserve Me.aryRel(2, relIndex)
                                Me.aryRel(0, relIndex) = CStr(ds1.Tables(0).Rows(rowIndex).Item("<column2>"))
                                Me.aryRel(1, relIndex) = CStr(ds2.Tables(0).Rows(rowIndex).Item("<column2>"))
                                aryTable = RemoveFromArray(aryTable, CStr(ds1.Tables(0).Rows(rowIndex).Item("<column2>")))
                                aryView = RemoveFromArray(aryView, CStr(ds2.Tables(0).Rows(rowIndex).Item("<column2>")))
                            End If
                            ' Same rule as above, applied to the third column.
                            If ds1.Tables(0).Rows(rowIndex).Item("<column3>") <> ds2.Tables(0).Rows(rowIndex).Item("<column3>") AndAlso Array.IndexOf(Me.aryTable, ds1.Tables(0).Rows(rowIndex).Item("<column3>")) <> -1 AndAlso Array.IndexOf(Me.aryView, ds2.Tables(0).Rows(rowIndex).Item("<column3>")) <> -1 Then
                                Dim relIndex As Integer = Me.aryRel.GetUpperBound(1) + 1
                                ReDim Preserve Me.aryRel(2, relIndex)
                                Me.aryRel(0, relIndex) = CStr(ds1.Tables(0).Rows(rowIndex).Item("<column3>"))
                                Me.aryRel(1, relIndex) = CStr(ds2.Tables(0).Rows(rowIndex).Item("<column3>"))
                                aryTable = RemoveFromArray(aryTable, CStr(ds1.Tables(0).Rows(rowIndex).Item("<column3>")))
                                aryView = RemoveFromArray(aryView, CStr(ds2.Tables(0).Rows(rowIndex).Item("<column3>")))
                            End If
                        End If
                    Next
                End If

            End If

            ' Every remaining first-side name is tried against every remaining second-side name,
            ' running two queries per pair, so 3 by 4 leftovers cost 12 query pairs.
            If Me.aryTable.GetUpperBound(0) > 0 AndAlso Me.aryView.GetUpperBound(0) > 0 Then

                ' Candidate pairs are collected from column 1, with the score as text in row 2.
                Dim tmpArray(2, 0) As String, tmpIndex As Integer

                tmpIndex = 0
                Dim UpperBound1 = Me.aryTable.GetUpperBound(0)

                Dim rel As Integer
                Dim matchCount As Integer

                For i = 1 To UpperBound1

                    For j = 1 To Me.aryView.GetUpperBound(0)

                        ds1.Reset()
                        ds2.Reset()

                        _dbConn.ConnectionString = "<query4a>" & aryTable(i) & "<query4b>"
                        _dbConnView.ConnectionString = "<query4a>" & aryView(j) & "<query4b>"

                        _dbConnTable.Execute(ds1)

                        _dbConnProc.Execute(ds2)

                        RowCount1 = ds1.Tables(0).Rows.Count
                        RowCount2 = ds2.Tables(0).Rows.Count

                        ' The smaller row count is the denominator, so a 4-row result against a
                        ' 3-row result needs more than 1.5 matching rows.
                        If RowCount1 > RowCount2 Then
                            rel = RowCount2
                        Else
                            rel = RowCount1
                        End If

                        matchCount = 0
                        ' Every row pair sharing a basenameid is checked with compareone, so one
                        ' row can match several others; with 2 matches over rel 3 the score is
                        ' 0.667.
                        For x = 0 To RowCount1 - 1
                            For y = 0 To RowCount2 - 1
                                If ds1.Tables(0).Rows(x).Item("basenameid") = ds2.Tables(0).Rows(y).Item("basenameid") Then
                                    If Me.compareone(ds1.Tables(0).Rows(x), ds2.Tables(0).Rows(y)) Then
                                        matchCount += 1
                                    End If

                                End If
                            Next
                        Next

                        ' Division here is floating point, so when either side has no rows 0 / 0
                        ' gives NaN, the test is false and no candidate is made.
                        If matchCount / rel > 0.5 Then
                            'put key of table and view into relation array here
                            tmpIndex += 1
                            ReDim Preserve tmpArray(2, tmpIndex)
                            tmpArray(0, tmpIndex) = aryTable(i)
                            tmpArray(1, tmpIndex) = aryView(j)
                            ' The invariant culture writes a period as the decimal mark, which Val
                            ' reads back correctly in the sort below.
                            tmpArray(2, tmpIndex) = (matchCount / rel).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        End If

                    Next

                Next

                If tmpIndex > 0 Then
                    ' Swapping whenever entry i outscores entry j, for every i and j, leaves the
                    ' list in descending order; 0.6 then 0.9 becomes 0.9 then 0.6.
                    If tmpIndex > 1 Then
                        For i = 1 To tmpIndex
                            For j = 1 To tmpIndex
                                Dim value1 = Val(tmpArray(2, i))
                                Dim value2 = Val(tmpArray(2, j))
                                If (value1 > value2) Then
                                    Dim temp1 As String, temp2 As String, temp3 As String
                                    temp1 = (tmpArray(0, i))
                                    temp2 = (tmpArray(1, i))
                                    temp3 = (tmpArray(2, i))

                                    tmpArray(0, i) = tmpArray(0, j)
                                    tmpArray(1, i) = tmpArray(1, j)
                                    tmpArray(2, i) = tmpArray(2, j)

                                    tmpArray(0, j) = temp1
                                    tmpArray(1, j) = temp2
                                    tmpArray(2, j) = temp3

                                End If
                            Next
                        Next
                    End If

                    ' Walking from the highest score, a candidate is taken only if both names are
                    ' still unpaired, so each name goes to its best-scoring partner first.
                    For i = 1 To tmpIndex
                        'check if table or view has relation but not added into aryrel
                        If Array.IndexOf(Me.aryTable, tmpArray(0, i)) <> -1 AndAlso Array.IndexOf(Me.aryView, tmpArray(1, i)) <> -1 Then
                            Dim j As Integer = Me.aryRel.GetUpperBound(1) + 1
                            ReDim Preserve Me.aryRel(2, j)
                            Me.aryRel(0, j) = CStr(tmpArray(0, i))
                            Me.aryRel(1, j) = CStr(tmpArray(1, i))
                            'remove them out from table and view
                            aryTable = RemoveFromArray(aryTable, CStr(tmpArray(0, i)))
                            aryView = RemoveFromArray(aryView, CStr(tmpArray(1, i)))

                        End If

                    Next

                End If


            End If
        End If

    End Sub

    ''' <summary>
    ''' ArrayList.Remove drops only the first equal entry and does nothing if none exists; slot 0
    ''' survives, so removing one name lowers the upper bound by one.
    ''' </summary>
    Private Function RemoveFromArray(ByVal arr As Array, ByVal item As String)
        Dim ls As ArrayList = New ArrayList(arr)
        Call ls.Remove(item)
        Return ls.ToArray(GetType(System.String))

    End Function
    ''' <summary>
    ''' Compares two rows column by column through their text forms, returning False at the first
    ''' difference and True when all columns agree, or when there are none; r2 needs at least as
    ''' many columns as r1.
    ''' </summary>
    Private Function compareone(ByVal r1 As DataRow, ByVal r2 As DataRow) As Boolean

        Dim s1, s2 As String
        For i = 0 To r1.ItemArray.GetUpperBound(0)
            ' A byte array's ToString gives its type name, so this test spots binary columns and
            ' compares their byte lists instead.
            If r1.Item(i).ToString = "System.Byte[]" Then
                s1 = GetMd5Hash(CType(r1.Item(i), Byte()))
                s2 = GetMd5Hash(CType(r2.Item(i), Byte()))
            Else
                s1 = r1.Item(i).ToString()
                s2 = r2.Item(i).ToString()

            End If
            If (s1 <> s2) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Orders two rows by the first differing column up to index, where -1 means all columns;
    ''' Greater or Less follows the string comparison of the text forms, and 0 is returned when all
    ''' checked columns match.
    ''' </summary>
    Private Function comparetwo(ByVal r1 As DataRow, ByVal r2 As DataRow, ByVal index As Integer) As SortEnum

        If (index = -1) Then
            index = r1.ItemArray.GetUpperBound(0)
        End If

        Dim s1, s2 As String
        For i = 0 To index
            If r1.Item(i).ToString = "System.Byte[]" Then
                s1 = GetMd5Hash(CType(r1.Item(i), Byte()))
                s2 = GetMd5Hash(CType(r2.Item(i), Byte()))
            Else
                s1 = r1.Item(i).ToString()
                s2 = r2.Item(i).ToString()

            End If
            If (s1 <> s2) Then
                If (s1 > s2) Then Return SortEnum.Greater
                Return SortEnum.Less
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Joins the decimal byte values with commas, so bytes 1 and 255 give "1,255" and an empty
    ''' array gives an empty string; the capacity fits three digits and a comma per byte.
    ''' </summary>
    Private Function GetMd5Hash(ByVal input() As Byte) As String
        If input.Length = 0 Then
            Return String.Empty
        Else
            Dim sBuilder As New StringBuilder(input.Length * 4)
            For Each by As Byte In input
                sBuilder.Append(by.ToString()).Append(","c)
            Next
            ' Drops the trailing comma left by the loop.
            sBuilder.Length -= 1
            Return sBuilder.ToString()
        End If

    End Function

    ''' <summary>
    ''' OfType flattens aryRel row by row and skips the unset column 0, so first-side names come
    ''' first and a name at position p sits in column p + 1; a name not found gives -1 and returns
    ''' the unset aryRel(1, 0).
    ''' </summary>
    Private Function GetRelatedName(ByVal name As String) As String
        Dim position As Integer = Array.IndexOf(aryRel.OfType(Of String)().ToArray(), name)
        Return aryRel(1, position + 1)
    End Function

    ''' <summary>
    ''' Returns the definition from the first row of the result, or an empty string when the query
    ''' returns no rows.
    ''' </summary>
    Private Function GetContentOfRoutine(ByVal s As String, ByVal s2 As String) As String

        Dim ds As New DataSet

        _dbConn.ConnectionString = "<query5a>" & s & "<query5b>" & s2 & "''"

        _dbConnTable.Execute(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            Return CStr(ds.Tables(0).Rows(0).Item("definition"))
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Each row becomes "nameid^def"; the array has one extra trailing Nothing slot, and Nothing is
    ''' returned when there are no rows.
    ''' </summary>
    Private Function GetConstraint(ByVal s As String) As Array

        Dim ds As New DataSet

        _dbConn.ConnectionString = "<query6a>" & s & "<query6b>" & s & "<query6c>"

        _dbConnTable.Execute(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            Dim tmpary(ds.Tables(0).Rows.Count) As String
            For i = 0 To ds.Tables(0).Rows.Count - 1
                tmpary(i) = ds.Tables(0).Rows(i).Item("nameid") & "^" & ds.Tables(0).Rows(i).Item("def")
            Next
            Return tmpary
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds one text fragment per result row, prefixing nullable columns with the table and
    ''' column name plus NULL, then appending the namevar value.
    ''' </summary>
    Private Function GetColumn(ByVal table As String) As String

        Dim ds As New DataSet

        _dbConnView.ConnectionString = "<query7a>" & table & "<query7b>"

        _dbConnProc.Execute(ds)

        Dim s As String = String.Empty
        Dim i = ds.Tables(0).Rows.Count

        If (i > 0) Then
            For index = 0 To i - 1
                If Val(ds.Tables(0).Rows(index).Item("is_nullable")) = 1 Then
                    s &= "   " & Utilities.dv(table) & "." & Utilities.dv(CStr(ds.Tables(0).Rows(index).Item("name"))) & " NULL,"
                Else
                    s &= "   "
                End If
                s &= Utilities.dv(CStr(ds.Tables(0).Rows(index).Item("namevar")))

            Next

            ' The closing parenthesis and newline are added only when rows exist, so no rows gives
            ' an empty string.
            s = s & ")" & Environment.NewLine

        End If

        Return s

    End Function

End Class
