''' <summary>
''' this is the form to alter a table column
''' </summary>
Public Class AlterColumn
    ''' <summary>
    ''' new publc AlterColumn
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Clearing the shared pending statement before closing means code that reads
    ''' AppState.PendingSql after the form closes does not find text from an earlier run of
    ''' ButOK_Click.
    ''' </summary>
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        AppState.PendingSql = String.Empty
        Me.Close()

    End Sub

    ''' <summary>
    ''' Recomputes which inputs can be edited each time the type choice changes. The length box
    ''' depends on how the trimmed type text ends, seed and increment depend on an exact type match
    ''' or on Label4's caption, and two specific types lock the form.
    ''' </summary>
    Private Sub CBfield_Type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBfield_Type.SelectedIndexChanged
        If CBfield_Type.Text.Trim.EndsWith(StringTable.Lookup(-2055773473), StringComparison.CurrentCulture) Then
            TxtLen.Enabled = True
        Else
            TxtLen.Enabled = False
        End If
        CBnulls.Enabled = True
        ' One specific type enables seed and increment and resets both to fixed looked-up values.
        ' Otherwise they stay enabled only while Label4 shows the same resource text that the load
        ' handler checks.
        If CBfield_Type.Text = StringTable.Lookup(-2055773481) Then
            TxtSeed.Enabled = True
            TxtInc.Enabled = True
            TxtSeed.Text = StringTable.Lookup(-2055773467)
            TxtInc.Text = StringTable.Lookup(-2055773443)
        ElseIf Label4.Text = AppState.ResManager.GetString(StringTable.Lookup(-2055773451)) Then
            TxtSeed.Enabled = True
            TxtInc.Enabled = True
        Else
            TxtSeed.Enabled = False
            TxtInc.Enabled = False
        End If
        ' After either of these two types is chosen, the type list disables itself, so the user
        ' cannot pick another type in this form, and OK stays disabled.
        If CBfield_Type.Text = StringTable.Lookup(-2055773695) OrElse CBfield_Type.Text = StringTable.Lookup(-2055773667) Then
            CBfield_Type.Enabled = False
            CBnulls.Enabled = False
            ButOK.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Seed and increment as read at load. ButOK_Click compares them with the current boxes to
    ''' decide whether to send a separate statement.
    ''' </summary>
    Dim oldSeed As Integer = 0
    Dim oldIncrement As Integer = 0
    ''' <summary>
    ''' Works in two phases. First it queries the table's metadata and builds several statement
    ''' batches as strings: dependent objects, the key read from the first matching row, and linked
    ''' objects. Then it executes drops, the column change, default and seed changes, and finally
    ''' the recreations. All building finishes before any drop, because the metadata queries read
    ''' objects that the drops remove.
    ''' </summary>
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim rst As DataSet
        Dim SQLST, SQPK, nptable, Sqoldpk, SqlAdd As String
        SQLST = String.Empty
        SqlAdd = String.Empty
        Dim ADD(), dpk() As String
        rst = New DataSet()
        ' tbn is the quoted table name used in every metadata query. CBtableName.Text is quoted
        ' again on its own where statements are built.
        Dim tbn As String = AppState.QuoteName(CBtableName.Text)
        rst.Clear()
        ' The first query returns one row per dependent object, and ADD collects their names. With
        ' zero rows, ReDim gives an empty array with upper bound -1, and the next loop does not
        ' run.
        DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055773655) & tbn & StringTable.Lookup(-2055773571), rst)
        ReDim ADD(rst.Tables(0).Rows.Count - 1)
        For kit As Integer = 0 To rst.Tables(0).Rows.Count - 1
            ADD(kit) = rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055773287))
        Next
        Dim up As Integer = ADD.GetUpperBound(0)
        ' For each name, its rows are read. SQLST accumulates recreation text, and SqlAdd gets one
        ' statement per name. rst is cleared before each query because the same DataSet is reused.
        For cl As Integer = 0 To up
            rst.Clear()
            DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055773270) & ADD(cl) & StringTable.Lookup(-2055773390) & tbn & StringTable.Lookup(-2055773349), rst)
            For kit As Integer = 0 To rst.Tables(0).Rows.Count - 1
                ' A row whose ordinal value is 1 starts a new entry, preceded by the separator if
                ' text already exists. Any other row cuts the last two characters off SQLST and
                ' appends a joining fragment, so later rows extend the current entry.
                If Val(rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055774052))) = 1.0R Then
                    If SQLST.Length > 0 Then SQLST &= StringTable.Lookup(-2055772254)
                    ' A value of -1 in this column chooses between two leading fragments.
                    If rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055774045)) = -1 Then
                        nptable = StringTable.Lookup(-2055774032)
                    Else
                        nptable = StringTable.Lookup(-2055773989)
                    End If
                    SQLST &= nptable & StringTable.Lookup(-2055773969) & rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055773287)) & StringTable.Lookup(-2055773977) & rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055773964)) & StringTable.Lookup(-2055774203)
                Else
                    SQLST = Mid(SQLST, 1, Len(SQLST) - 2)
                    SQLST &= StringTable.Lookup(-2055774177)
                End If
                SQLST &= StringTable.Lookup(-2055773969) & rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055774168)) & StringTable.Lookup(-2055774150)
                ' A per-row flag chooses one of two trailing fragments for each column.
                If Val(rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055774157))) = 1.0R Then
                    SQLST &= StringTable.Lookup(-2055774141)
                Else
                    SQLST &= StringTable.Lookup(-2055774113)
                End If
                ' The separator is added to SqlAdd once per row, before the single statement
                ' appended for the name after the row loop.
                If SqlAdd.Length > 0 Then SqlAdd &= StringTable.Lookup(-2055772254)
            Next
            SqlAdd &= StringTable.Lookup(-2055774100) & tbn & StringTable.Lookup(-2055774082) & AppState.QuoteName(ADD(cl)) & StringTable.Lookup(-2055774090)
        Next
        ' Sqoldpk receives the name from the first row if the query returns one. nptable is reset
        ' here, so it stays empty when there is no row, and the later execution step skips it.
        Sqoldpk = String.Empty
        nptable = String.Empty
        rst.Clear()
        DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055773810) & tbn & StringTable.Lookup(-2055773735), rst)
        If rst.Tables(0).Rows.Count > 0 Then
            Sqoldpk = rst.Tables(0).Rows(0).Item(StringTable.Lookup(-2055773287))
            rst.Clear()
            DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055773939) & Sqoldpk & StringTable.Lookup(-2055773836), rst)
            ' Each column of that object becomes a wrapped item in dpk. nptable joins the items
            ' with a fragment after each one, then Mid removes the last two characters: items a
            ' and b give a, fragment, b, fragment, with the final two characters removed.
            ReDim dpk(rst.Tables(0).Rows.Count - 1)
            For kit As Integer = 0 To rst.Tables(0).Rows.Count - 1
                dpk(kit) = StringTable.Lookup(-2055773969) & rst.Tables(0).Rows(kit).Item(StringTable.Lookup(-2055774168)) & StringTable.Lookup(-2055770440)
            Next
            If dpk.GetUpperBound(0) >= 0 Then
                nptable = StringTable.Lookup(-2055770448) & tbn & StringTable.Lookup(-2055770428) & rst.Tables(0).Rows(0).Item(StringTable.Lookup(-2055773287)) & StringTable.Lookup(-2055770386)
                For kit As Integer = 0 To dpk.GetUpperBound(0)
                    nptable = nptable & dpk(kit) & StringTable.Lookup(-2055774177)
                Next
                nptable = Mid(nptable, 1, Len(nptable) - 2)
                nptable &= StringTable.Lookup(-2055770380)
            End If
        End If


        Dim SqlFk, SqlDropFk As String
        SqlFk = String.Empty
        SqlDropFk = String.Empty

        Dim sq() As String
        rst.Clear()

        ' This query puts the table name in two places. sq collects the names from the result
        ' rows, and each name is queried separately below.
        DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055770611) & tbn & StringTable.Lookup(-2055770163) & tbn & StringTable.Lookup(-2055770979), rst)
        ReDim sq(rst.Tables(0).Rows.Count - 1)
        For Iug As Integer = 0 To rst.Tables(0).Rows.Count - 1
            sq(Iug) = rst.Tables(0).Rows(Iug).Item(StringTable.Lookup(-2055770946))
        Next
        Dim Zxc As Integer = sq.GetUpperBound(0)
        For cl As Integer = 0 To Zxc
            rst.Clear()

            DbLink.Manager().Engine().GetSelData(StringTable.Lookup(-2055770940) & sq(cl) & StringTable.Lookup(-2055770866) & sq(cl) & StringTable.Lookup(-2055771588), rst)
            If SqlFk.Length > 0 Then SqlFk &= StringTable.Lookup(-2055772254)

            Dim i2 As String = String.Empty
            Dim C34 As String = String.Empty
            ' Rows are read in pairs with Step 2, where row i and row i+1 describe the same link.
            ' Rows whose ordinal exceeds 1 only prepend their column names to i2 and C34. A row
            ' with ordinal 1 emits the full statement, placing the accumulated names after its own
            ' column, and then resets both.
            For i As Integer = 0 To rst.Tables(0).Rows.Count - 1 Step 2
                If rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055774052)) > 1 Then
                    i2 = StringTable.Lookup(-2055774177) & AppState.QuoteName(rst.Tables(0).Rows(i + 1).Item(StringTable.Lookup(-2055771254))) & i2
                    C34 = StringTable.Lookup(-2055774177) & AppState.QuoteName(rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055771236))) & C34
                Else
                    Dim ns As String = AppState.QuoteName(rst.Tables(0).Rows(i + 1).Item(StringTable.Lookup(-2055770946)))
                    ' A quoted name that starts and ends with the two looked-up fragments gets
                    ' wrapped once more in the same wrapper used for dpk items.
                    If ns.StartsWith(StringTable.Lookup(-2055771229)) AndAlso ns.EndsWith(StringTable.Lookup(-2055771205)) Then ns = StringTable.Lookup(-2055773969) & ns & StringTable.Lookup(-2055770440)
                    SqlFk &= StringTable.Lookup(-2055771213) & AppState.QuoteName(rst.Tables(0).Rows(i + 1).Item(StringTable.Lookup(-2055771194))) & StringTable.Lookup(-2055771166) & ns & StringTable.Lookup(-2055771383)
                    SqlFk &= AppState.QuoteName(rst.Tables(0).Rows(i + 1).Item(StringTable.Lookup(-2055771254))) & i2 & StringTable.Lookup(-2055771362) & AppState.QuoteName(rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055771358))) & StringTable.Lookup(-2055771315)
                    SqlFk &= AppState.QuoteName(rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055771236))) & C34 & StringTable.Lookup(-2055773473)
                    ' An empty rule value selects a fixed fragment instead of appending the value.
                    ' The same happens for the second rule column below.
                    If rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055771322)) <> String.Empty Then
                        SqlFk &= StringTable.Lookup(-2055771288) & rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055771322))
                    Else
                        SqlFk &= StringTable.Lookup(-2055771270)
                    End If
                    If rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055772027)) <> String.Empty Then
                        SqlFk &= StringTable.Lookup(-2055772009) & rst.Tables(0).Rows(i).Item(StringTable.Lookup(-2055772027))
                    Else
                        SqlFk &= StringTable.Lookup(-2055771975)
                    End If
                    SqlFk &= StringTable.Lookup(-2055774090)
                    i2 = String.Empty
                    C34 = String.Empty
                    ' SqlDropFk receives a matching statement for each link built into SqlFk, so
                    ' every link that is recreated is removed first.
                    If SqlDropFk.Length > 0 Then SqlDropFk &= StringTable.Lookup(-2055772254)
                    SqlDropFk &= StringTable.Lookup(-2055771213) & AppState.QuoteName(rst.Tables(0).Rows(i + 1).Item(StringTable.Lookup(-2055771194))) & StringTable.Lookup(-2055771964) & ns & StringTable.Lookup(-2055774090)
                End If
            Next

        Next
        Dim stm As String
        Dim pw() As String
        ' Each batch is split on a looked-up delimiter, and each nonempty trimmed piece is sent on
        ' its own through ExcNQ. The order here is link statements, then SqlAdd, then the old key,
        ' all before the column change.
        pw = Split(SqlDropFk, StringTable.Lookup(-2055771924))
        For cl As Integer = 0 To pw.GetUpperBound(0)
            stm = pw(cl).Trim
            If stm.Length > 0 Then
                DbLink.Manager().Engine().ExcNQ(stm)
            End If
        Next

        pw = Split(SqlAdd, StringTable.Lookup(-2055771924))
        For cl As Integer = 0 To pw.GetUpperBound(0)
            stm = pw(cl).Trim
            If stm.Length > 0 Then
                DbLink.Manager().Engine().ExcNQ(stm)
            End If
        Next


        If Sqoldpk.Length > 0 Then
            stm = StringTable.Lookup(-2055771213) & tbn & StringTable.Lookup(-2055771964) & AppState.QuoteName(Sqoldpk)
            DbLink.Manager().Engine().ExcNQ(stm)
        End If
        ' Builds the column-change statement: the type text with one fragment removed, a length
        ' only while the length box is enabled, seed and increment for the one type, and a
        ' fragment chosen by CBnulls. Val turns "12a" into 12 and "abc" into 0.
        SQPK = StringTable.Lookup(-2055771213) & AppState.QuoteName(CBtableName.Text) & StringTable.Lookup(-2055771930) & AppState.QuoteName(TxtColName.Text)

        SQPK &= StringTable.Lookup(-2055772246) & CBfield_Type.Text.Replace(StringTable.Lookup(-2055772149), String.Empty)
        If TxtLen.Enabled = True Then SQPK &= StringTable.Lookup(-2055771315) & Val(TxtLen.Text) & StringTable.Lookup(-2055773473)
        If CBfield_Type.Text = StringTable.Lookup(-2055773481) Then
            SQPK &= StringTable.Lookup(-2055771315) & Val(TxtSeed.Text) & StringTable.Lookup(-2055774177) & Val(TxtInc.Text) & StringTable.Lookup(-2055773473)
        End If
        If CBnulls.Checked = False Then
            SQPK &= StringTable.Lookup(-2055772154)

        Else
            SQPK &= StringTable.Lookup(-2055772138)
        End If


        ' The statement is parked in AppState.PendingSql and executed only after the default and
        ' seed statements.
        AppState.PendingSql = SQPK
        ' The default is touched only if its text differs from the load snapshot. Empty text picks
        ' a fixed fragment. For three types, one leading and one trailing fragment are stripped
        ' and single quotes are doubled, so it's becomes it''s. Any other type appends the trimmed
        ' text unchanged.
        If oldDefault <> TxtDefault.Text Then
            SQPK = StringTable.Lookup(-2055771213) & AppState.QuoteName(CBtableName.Text) & StringTable.Lookup(-2055771930) & AppState.QuoteName(TxtColName.Text)
            If TxtDefault.Text.Trim = String.Empty Then
                SQPK &= StringTable.Lookup(-2055772126)
            ElseIf CBfield_Type.Text = StringTable.Lookup(-2055773695) OrElse CBfield_Type.Text = StringTable.Lookup(-2055772106) OrElse CBfield_Type.Text = StringTable.Lookup(-2055772090) Then
                If TxtDefault.Text.StartsWith(StringTable.Lookup(-2055772055)) Then TxtDefault.Text = TxtDefault.Text.Remove(0, 1)
                If TxtDefault.Text.EndsWith(StringTable.Lookup(-2055772055)) Then TxtDefault.Text = TxtDefault.Text.Remove(TxtDefault.Text.Length - 1, 1)
                SQPK &= StringTable.Lookup(-2055772063) & TxtDefault.Text.Trim.Replace("'", "''") & StringTable.Lookup(-2055772055)
            Else
                SQPK &= StringTable.Lookup(-2055772042) & TxtDefault.Text.Trim
            End If
            DbLink.Manager().Engine().ExcNQ(SQPK)
            ' AppState.MainForm.CaricaTab is called after each of these separately executed
            ' statements.
            AppState.MainForm.CaricaTab()
        End If

        If Label4.Text = AppState.ResManager.GetString(StringTable.Lookup(-2055773451)) Then
            ' Val returns a Double, while the snapshot was rounded to an Integer at load. Entering
            ' 12.5 against a stored 12 counts as a change and sends the statement.
            If Val(TxtSeed.Text) <> oldSeed Or Val(TxtInc.Text) <> oldIncrement Then
                SQPK = StringTable.Lookup(-2055771213) & AppState.QuoteName(CBtableName.Text) & StringTable.Lookup(-2055771930) & AppState.QuoteName(TxtColName.Text)
                SQPK &= StringTable.Lookup(-2055771754) & Val(TxtSeed.Text) & StringTable.Lookup(-2055774177) & Val(TxtInc.Text) & StringTable.Lookup(-2055773473)
                DbLink.Manager().Engine().ExcNQ(SQPK)
                AppState.MainForm.CaricaTab()
            End If
        End If

        ' Recreation runs after the column change: first the parked statement, then nptable, then
        ' the SQLST pieces, then the SqlFk links. This roughly reverses the order of the drops.
        If AppState.PendingSql.Length > 0 Then DbLink.Manager().Engine().ExcNQ(AppState.PendingSql)
        If nptable.Length > 0 Then DbLink.Manager().Engine().ExcNQ(nptable)
        pw = Split(SQLST, StringTable.Lookup(-2055771924))
        For cl As Integer = 0 To pw.GetUpperBound(0)
            stm = pw(cl).Trim
            If stm.Length > 0 Then
                DbLink.Manager().Engine().ExcNQ(stm)
            End If
        Next

        pw = Split(SqlFk, StringTable.Lookup(-2055771924))
        For cl As Integer = 0 To pw.GetUpperBound(0)
            stm = pw(cl).Trim
            If stm.Length > 0 Then
                DbLink.Manager().Engine().ExcNQ(stm)
            End If
        Next

        rst = Nothing
        Me.Close()

    End Sub
    Dim oldDefault As String

    ''' <summary>
    ''' Load takes the snapshots that ButOK_Click compares against. When Label4 carries the resource
    ''' text, it locks type, nulls and default and leaves only seed and increment editable.
    ''' </summary>
    Private Sub alterColumn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AppState.PendingSql = String.Empty
        ' For one database version, the item at index 16 is removed, which shifts the index of
        ' every later item down by one.
        If AppState.DbVersion = StringTable.Lookup(-2055771720) Then CBfield_Type.Items.RemoveAt(16)
        ' The snapshot holds whatever TxtDefault contains when Load runs, so the caller has to
        ' fill it before the form is shown.
        oldDefault = TxtDefault.Text 'serve per vedere se qualcosa è stata modificata nel campo diufult
        If Label4.Text = AppState.ResManager.GetString(StringTable.Lookup(-2055773451)) Then
            TxtDefault.Enabled = False
            CBfield_Type.Enabled = False
            CBnulls.Enabled = False
            ' CInt rounds half to even, so 2.5 is stored as 2 and 3.5 as 4.
            oldSeed = CInt(Val(TxtSeed.Text))
            oldIncrement = CInt(Val(TxtInc.Text))
            TxtSeed.Enabled = True
            TxtInc.Enabled = True
        End If
    End Sub
End Class
