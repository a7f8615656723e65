''' <summary>
''' Builds a formatted schema report in a rich text box when the form loads, then lets the user save
''' it as an RTF file or close the form. The load handler appends sections in order: file and engine
''' details, index columns, tables and views. Names come from the main form's query methods, labels
''' from LangRM, and the current database from values such as LastDbName and prov. After each block
''' of text it restyles only the range appended since the last block, so headings and body get
''' different fonts and indents. The save handler writes whatever the box holds at that moment.
''' </summary>
Public Class SchemaRpt
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub SchemaRpt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' start marks where the not-yet-styled text begins; each block sets finish to the current
        ' length, styles that range, then moves start to finish so earlier text keeps its
        ' formatting.
        Dim start As Integer = 0
        Dim finish As Integer = 0
        Dim fntRPT As Font
        fntRPT = New System.Drawing.Font("Tahoma", 16, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        RTBschema.AppendText(LangRM.GetString("Report") & vbCrLf)
        finish = RTBschema.Text.Length
        ' Select takes a start and a length; passing the total length as the length runs past the
        ' end, which the box clamps, so the selection covers start through the end of the text.
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        RTBschema.SelectionAlignment = HorizontalAlignment.Center
        RTBschema.SelectionLength = 0
        start = finish

        RTBschema.AppendText(LangRM.GetString("Database File") & vbCrLf)
        fntRPT = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        start = finish
        ' Lines appended from here stay unstyled until the 10-point block after the database info,
        ' which restyles them all at once with a 20-pixel indent.
        RTBschema.AppendText(": " & System.IO.Path.GetFileName(LastDbName) & vbCrLf)

        RTBschema.AppendText(LangRM.GetString("database") & " : " & LastDbName & vbCrLf)

        'prvo vidi koj provider se vo pitanje 
        Dim strProvider As String = String.Empty
        ' Any prov value other than these three leaves the engine name empty, and the database
        ' info block below is then skipped.
        Select Case prov
            Case "3.5"
                strProvider = "Microsoft SQL Server Compact Edition"
            Case "4.0"
                strProvider = "Microsoft SQL Server Compact Edition v4"
            Case "ADO"
                strProvider = "SQL Server Mobile"
        End Select
        RTBschema.AppendText(LangRM.GetString("engine") & " : " & strProvider & vbCrLf)


        'informacii za DB file-ot
        RTBschema.AppendText(LangRM.GetString("md_database") & " : " & CStr(LozinkaDB <> String.Empty) & vbCrLf)
        RTBschema.AppendText(LangRM.GetString("db_version") & " : " & FrmMain.StatusStripMain.Items("TSSLversion").Text & vbCrLf)

        If strProvider = "Microsoft SQL Server Compact Edition v4" OrElse strProvider = "Microsoft SQL Server Compact Edition" Then
            App.CEblock.Open()
            ' The connection is open only around this call; entries with an empty value are
            ' dropped, and keys print in proper case, so "page size" becomes "Page Size", followed
            ' by a tab and the value.
            Dim dbInfo As List(Of KeyValuePair(Of String, String)) = CType(App.CEblock.GetDatabaseInfo(), List(Of KeyValuePair(Of String, String)))
            App.CEblock.Close()
            For Each info As KeyValuePair(Of String, String) In dbInfo
                If info.Value.Length > 0 Then
                    RTBschema.AppendText(StrConv(info.Key, VbStrConv.ProperCase) & vbTab & info.Value & vbCrLf)
                End If
            Next
        End If

        RTBschema.AppendText(vbCrLf)
        ' set indent to 20
        fntRPT = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        RTBschema.SelectionIndent = 20
        start = finish

        RTBschema.AppendText(LangRM.GetString("schema") & vbCrLf)
        fntRPT = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        start = finish

        'izlistaj gi IndexNames i povrzete tabeli
        ' Now list all of the index names
        Dim strIndx() As String = FrmMain.GetIndexes()
        ' GetUpperBound returns -1 for an empty array, so the printed count is 0 and the loop does
        ' not run.
        Dim upperBoundIndx As Integer = strIndx.GetUpperBound(0)
        RTBschema.AppendText(vbCrLf & LangRM.GetString("indexes_in_dbase") & CStr(upperBoundIndx + 1) & vbCrLf)
        fntRPT = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        RTBschema.SelectionIndent = 20
        start = finish
        ' The blank line appended at the end of each pass falls into the next pass's range, so it
        ' takes the next index line's 12-point font.
        For index As Integer = 0 To upperBoundIndx
            RTBschema.AppendText(LangRM.GetString("index") & strIndx(index) & vbCrLf)

            fntRPT = New System.Drawing.Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point)
            finish = RTBschema.Text.Length
            RTBschema.Select(start, finish)
            RTBschema.SelectionFont = fntRPT
            start = finish

            ' Get all of the coumns names for the index
            Dim strCols() As String = FrmMain.GetColNames(strIndx(index))
            Dim strTVcols() As String = FrmMain.GetTVcols(strIndx(index))
            For col As Integer = 0 To strCols.GetUpperBound(0)
                If FrmMain.IsPrimaryKey(strIndx(index), strCols(col)) = True Then
                    RTBschema.AppendText(LangRM.GetString("primary_key") & " : " & strTVcols(col) & vbCrLf)
                Else
                    RTBschema.AppendText(LangRM.GetString("column") & " : " & strTVcols(col) & vbCrLf)
                End If
            Next
            ' set indent to 20
            fntRPT = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
            finish = RTBschema.Text.Length
            RTBschema.Select(start, finish)
            RTBschema.SelectionFont = fntRPT
            RTBschema.SelectionIndent = 20
            start = finish

            RTBschema.AppendText(vbCrLf)
        Next

        ' Now list all of the table names
        RTBschema.AppendText(vbCrLf & LangRM.GetString("tables") & vbCrLf)

        fntRPT = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        start = finish

        Dim strtable() As String = FrmMain.GetTableNames()
        Dim upperBoundTable As Integer = strtable.GetUpperBound(0)

        For tbl As Integer = 0 To upperBoundTable
            ' Each entry is a name and a type joined by Chr(255); parts(1) is read, so every entry
            ' must contain that separator, and only the type "System Table" gets the system label.
            Dim parts As String() = Split(strtable(tbl), Chr(255), -1, CompareMethod.Binary)
            If parts(1) = "System Table" Then
                RTBschema.AppendText(LangRM.GetString("system_table") & " : " & parts(0) & vbCrLf)
            Else
                RTBschema.AppendText(LangRM.GetString("table") & " : " & parts(0) & vbCrLf)
            End If
        Next

        ' set indent to 20
        fntRPT = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        RTBschema.SelectionIndent = 20
        start = finish

        ' Now list all of the views
        RTBschema.AppendText(vbCrLf & LangRM.GetString("views") & vbCrLf)

        fntRPT = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        start = finish

        Dim strView() As String = FrmMain.GetViews()
        Dim upperBoundView As Integer = strView.GetUpperBound(0)
        For views As Integer = 0 To upperBoundView
            ' Only the name before Chr(255) is shown for views.
            Dim parts As String() = Split(strView(views), Chr(255), -1, CompareMethod.Binary)
            RTBschema.AppendText(LangRM.GetString("view") & " : " & parts(0) & vbCrLf)
        Next

        ' set indent to 20
        fntRPT = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
        finish = RTBschema.Text.Length
        RTBschema.Select(start, finish)
        RTBschema.SelectionFont = fntRPT
        RTBschema.SelectionIndent = 20
        start = finish

        ' Tab stops are applied to the whole text so the tab between a database info key and its
        ' value lines up across lines.
        RTBschema.SelectAll()
        'ovie dve to pomagaat posebno ako kopiras text za drugo so tab.-ti
        'inaku pri tab. nemoze na msword da iskopira
        RTBschema.SelectionTabs = New Integer() {20, 220}
        RTBschema.AcceptsTab = True

        'Stavi go na pocetok kursorot
        RTBschema.Select(0, 0)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        With SaveFD
            .Title = LangRM.GetString("save_schema_file")
            .FileName = String.Empty
            .Filter = LangRM.GetString("rtf_file")
            .DefaultExt = "rtf"
            ' Cancel returns without writing; otherwise SaveFile with only a path writes the
            ' contents in rich text format.
            If .ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            Else
                RTBschema.SaveFile(.FileName)
            End If
        End With
    End Sub
    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub
End Class
