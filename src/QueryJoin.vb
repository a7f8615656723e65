''' <summary>
''' Edits one join between two of the selected tables and stores it in an AppHelpers.TableInfos
''' entry: the one at JoinIndex, or a new entry appended when JoinIndex is -1. The caller fills the
''' table combos with LoadTables. Choosing a table reloads that side's column combo through the
''' shared ColNames buffer and clears that side's column list. Columns are then added, removed and
''' reordered in LeftCols and RightCols, and after each change the parameterless
''' CBtable2_SelectedIndexChanged enables OK only when both tables are named and both lists hold the
''' same nonzero count. OK writes the join into the entry's fields, while Delete only flags the
''' entry through IsNullable.
''' </summary>
Public Class QueryJoin
    ''' <summary>
    ''' Column names of whichever table was loaded last; both sides share it, so each table change
    ''' overwrites it and it is read right after LoadColnames fills it.
    ''' </summary>
    Private ColNames() As String
    ''' <summary>
    ''' Entry in AppHelpers.TableInfos being edited; -1 means OK appends a new entry. Delete indexes
    ''' with it directly, so there it must name an existing entry.
    ''' </summary>
    Public JoinIndex As Integer = -1


    ''' <summary>
    ''' Writes the join into the entry's fields: DataType holds the operator text, DefaultValue the
    ''' join kind, Description and Expression the left and right table names, and KeyColumns and
    ''' ForeignColumns the columns in list order, so position x on the left pairs with position x on
    ''' the right.
    ''' </summary>
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim IndexToUse As Integer
        If JoinIndex > -1 Then
            IndexToUse = JoinIndex
        Else
            ' Grows the array by one and keeps existing entries; e.g. an upper bound of 2 gives
            ' index 3 and a four-entry array.
            IndexToUse = AppHelpers.TableInfos.GetUpperBound(0) + 1
            ReDim Preserve AppHelpers.TableInfos(IndexToUse)
        End If

        ' False marks a live join; Delete sets it to True instead of removing the entry.
        AppHelpers.TableInfos(IndexToUse).IsNullable = False
        AppHelpers.TableInfos(IndexToUse).DataType = CBoperator.Text

        ' Neither box gives INNER, only the first LEFT, only the second RIGHT, both FULL; the four
        ' tests cover every combination, so exactly one assignment runs.
        If ChkTable1.Checked = False And ChkTable2.Checked = False Then
            AppHelpers.TableInfos(IndexToUse).DefaultValue = "INNER"
        End If
        If ChkTable1.Checked = True And ChkTable2.Checked = False Then
            AppHelpers.TableInfos(IndexToUse).DefaultValue = "LEFT"
        End If
        If ChkTable1.Checked = False And ChkTable2.Checked = True Then
            AppHelpers.TableInfos(IndexToUse).DefaultValue = "RIGHT"
        End If
        If ChkTable1.Checked = True And ChkTable2.Checked = True Then
            AppHelpers.TableInfos(IndexToUse).DefaultValue = "FULL"
        End If
        AppHelpers.TableInfos(IndexToUse).Description = CBtable1.Text
        AppHelpers.TableInfos(IndexToUse).Expression = CBtable2.Text
        Dim x As Integer
        ' ReDim without Preserve replaces any earlier column arrays, so editing an existing join
        ' rebuilds them wholly from the lists.
        ReDim AppHelpers.TableInfos(IndexToUse).KeyColumns(LeftCols.Items.Count - 1)
        For x = 0 To LeftCols.Items.Count - 1
            AppHelpers.TableInfos(IndexToUse).KeyColumns(x) = CStr(LeftCols.Items(x))
        Next
        ReDim AppHelpers.TableInfos(IndexToUse).ForeignColumns(RightCols.Items.Count - 1)
        For x = 0 To RightCols.Items.Count - 1
            AppHelpers.TableInfos(IndexToUse).ForeignColumns(x) = CStr(RightCols.Items(x))
        Next
        Me.Close()
    End Sub
    ''' <summary>
    ''' Both combos get the same names from AppHelpers.SelectedTables; if that is Nothing, both stay
    ''' empty.
    ''' </summary>
    Public Sub LoadTables()
        CBtable1.Items.Clear()
        CBtable2.Items.Clear()
        If AppHelpers.SelectedTables Is Nothing = False Then
            For Each t As String In AppHelpers.SelectedTables
                CBtable1.Items.Add(t)
                CBtable2.Items.Add(t)
            Next
        End If
    End Sub
    Private Sub LoadColnames(ByVal TableName As String)
        ' The main form supplies the table's column names; the result may be Nothing, which both
        ' loaders check before using it.
        ColNames = My.Forms.MainForm.GetColumnValues(TableName)
    End Sub
    Private Sub CBtable1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtable1.SelectedIndexChanged
        LoadLeftCols()
    End Sub
    ''' <summary>
    ''' Clears LeftCols because columns picked for the previous table no longer apply. The checkbox
    ''' caption becomes the Lsrc resource text followed by the table name.
    ''' </summary>
    Public Sub LoadLeftCols()
        LoadColnames(CBtable1.Text)
        If (ColNames Is Nothing = False) Then
            CBcolumn1.Items.Clear()
            For Each c As String In ColNames
                CBcolumn1.Items.Add(c)
            Next
            CBcolumn1.SelectedIndex = 0
        End If
        LeftCols.Items.Clear()
        ChkTable1.Text = AppHelpers.Resources.GetString("Lsrc") & CBtable1.Text
        ' Clearing LeftCols can unbalance the two lists, so OK enablement is recomputed.
        CBtable2_SelectedIndexChanged()
    End Sub

    Private Sub CBtable2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtable2.SelectedIndexChanged
        loadRightCols()

    End Sub
    ''' <summary>
    ''' Mirrors LoadLeftCols for CBtable2, CBcolumn2, RightCols and ChkTable2.
    ''' </summary>
    Public Sub loadRightCols()
        LoadColnames(CBtable2.Text)
        If (ColNames Is Nothing = False) Then
            CBcolumn2.Items.Clear()
            For Each c As String In ColNames
                CBcolumn2.Items.Add(c)
            Next
            CBcolumn2.SelectedIndex = 0
        End If
        RightCols.Items.Clear()
        ChkTable2.Text = AppHelpers.Resources.GetString("Lsrc") & CBtable2.Text
        CBtable2_SelectedIndexChanged()
    End Sub

    Private Sub ButAddLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddLeft.Click
        ' Duplicates are not checked. The new item becomes the selection, so Remove, Up and Down
        ' act on it.
        LeftCols.Items.Add(CBcolumn1.Text)
        LeftCols.SelectedIndex = LeftCols.Items.Count - 1
        ButRemLeft.Enabled = True
        ' Reordering needs at least two items, so Up and Down are enabled only from the second
        ' column on.
        If LeftCols.Items.Count > 1 Then
            ButUPLeft.Enabled = True
            ButDownLeft.Enabled = True
        Else
            ButUPLeft.Enabled = False
            ButDownLeft.Enabled = False
        End If
        CBtable2_SelectedIndexChanged()
    End Sub

    Private Sub ButAddRt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddRt.Click
        RightCols.Items.Add(CBcolumn2.Text)
        RightCols.SelectedIndex = RightCols.Items.Count - 1
        ButRemRt.Enabled = True
        If RightCols.Items.Count > 1 Then
            ButUpRt.Enabled = True
            ButDownRt.Enabled = True
        Else
            ButUpRt.Enabled = False
            ButDownRt.Enabled = False
        End If
        CBtable2_SelectedIndexChanged()
    End Sub

    Private Sub ButRemLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButRemLeft.Click
        ' Button states follow the new count; e.g. removing one of two items leaves one, which
        ' keeps Remove enabled but disables Up and Down.
        If LeftCols.SelectedIndex > -1 Then
            LeftCols.Items.RemoveAt(LeftCols.SelectedIndex)
            If LeftCols.Items.Count > 0 Then
                ButRemLeft.Enabled = True
            Else
                ButRemLeft.Enabled = False
            End If

            If LeftCols.Items.Count > 1 Then
                ButUPLeft.Enabled = True
                ButDownLeft.Enabled = True
            Else
                ButUPLeft.Enabled = False
                ButDownLeft.Enabled = False
            End If
            CBtable2_SelectedIndexChanged()
        End If
    End Sub

    Private Sub ButRemRt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButRemRt.Click
        If RightCols.SelectedIndex > -1 Then
            RightCols.Items.RemoveAt(RightCols.SelectedIndex)
            If RightCols.Items.Count > 0 Then
                ButRemRt.Enabled = True
            Else
                ButRemRt.Enabled = False
            End If

            If RightCols.Items.Count > 1 Then
                ButUpRt.Enabled = True
                ButDownRt.Enabled = True
            Else
                ButUpRt.Enabled = False
                ButDownRt.Enabled = False
            End If
            CBtable2_SelectedIndexChanged()
        End If
    End Sub

    Private Sub ButUPLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUPLeft.Click
        ' Moves a single selected left column up one place. Index < 1 covers both no selection
        ' (-1) and the top item (0); e.g. index 2 is removed, reinserted at 1, and the selection
        ' follows it. Reordering changes which right column each left column pairs with.
        If LeftCols.SelectedItems.Count > 1 Then Exit Sub
        Dim Index As Integer = LeftCols.SelectedIndex
        If Index < 1 Then Exit Sub
        Dim T As String = LeftCols.SelectedItem.ToString
        LeftCols.Items.RemoveAt(Index)
        LeftCols.Items.Insert(Index - 1, T)
        LeftCols.SelectedIndex = Index - 1
    End Sub

    ''' <summary>
    ''' Same upward move applied to RightCols, run by the right Up button.
    ''' </summary>
    Private Sub ButDownRt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUpRt.Click
        If RightCols.SelectedItems.Count > 1 Then Exit Sub
        Dim Index As Integer = RightCols.SelectedIndex
        If Index < 1 Then Exit Sub
        Dim T As String = RightCols.SelectedItem.ToString
        RightCols.Items.RemoveAt(Index)
        RightCols.Items.Insert(Index - 1, T)
        RightCols.SelectedIndex = Index - 1
    End Sub
    Private Sub ButDownLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDownLeft.Click
        If LeftCols.SelectedItems.Count > 1 Then Exit Sub
        Dim Index As Integer = LeftCols.SelectedIndex
        ' Index > Count - 2 keeps the last item in place; e.g. with 3 items, index 2 exits while
        ' index 1 moves to 2.
        If Index > LeftCols.Items.Count - 2 Or Index < 0 Then Exit Sub
        Dim T As String = LeftCols.SelectedItem.ToString
        LeftCols.Items.RemoveAt(Index)
        LeftCols.Items.Insert(Index + 1, T)
        LeftCols.SelectedIndex = Index + 1
    End Sub

    ''' <summary>
    ''' Same downward move applied to RightCols.
    ''' </summary>
    Private Sub ButDownRt_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDownRt.Click
        If RightCols.SelectedItems.Count > 1 Then Exit Sub
        Dim Index As Integer = RightCols.SelectedIndex
        If Index > RightCols.Items.Count - 2 Or Index < 0 Then Exit Sub
        Dim T As String = RightCols.SelectedItem.ToString
        RightCols.Items.RemoveAt(Index)
        RightCols.Items.Insert(Index + 1, T)
        RightCols.SelectedIndex = Index + 1
    End Sub
    ''' <summary>
    ''' OK needs both table names, at least one column on each side and equal counts; e.g. 2 left
    ''' and 1 right column keep it disabled until a second right column is added.
    ''' </summary>
    Private Sub CBtable2_SelectedIndexChanged()
        If CBtable1.Text.Length > 0 And CBtable2.Text.Length > 0 Then
            If LeftCols.Items.Count > 0 And RightCols.Items.Count > 0 Then
                If LeftCols.Items.Count = RightCols.Items.Count Then
                    ButOK.Enabled = True
                Else
                    ButOK.Enabled = False
                End If
            Else
                ButOK.Enabled = False
            End If
        Else
            ButOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Add is enabled only while the chosen column has non-empty text.
    ''' </summary>
    Private Sub CBcolumn1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBcolumn1.SelectedIndexChanged
        If CBcolumn1.Text.Length > 0 Then
            ButAddLeft.Enabled = True
        Else
            ButAddLeft.Enabled = False
        End If
    End Sub

    Private Sub CBcolumn2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBcolumn2.SelectedIndexChanged
        If CBcolumn2.Text.Length > 0 Then
            ButAddRt.Enabled = True
        Else
            ButAddRt.Enabled = False
        End If
    End Sub

    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        ' Flags the entry instead of removing it, so other entries keep their positions in
        ' TableInfos.
        AppHelpers.TableInfos(JoinIndex).IsNullable = True
        Me.Close()
    End Sub
End Class
