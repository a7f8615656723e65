''' <summary>
''' Lets the user pick an Excel workbook, a delimited text file or an XML file, loads its cells into
''' a 1-based two-dimensional array, and maps each source column onto a column of a chosen database
''' table before inserting the rows. Every loader writes into Sheets, and FillGrid copies Sheets
''' into DGV, whose row 0 holds one combo box per source column listing the table's columns plus
''' "None". Col and LastCol come from the table selected in CBtable and must be filled before
''' FillGrid builds those combo boxes. OKFlag stays True until a grid has been filled, so the sheet,
''' separator and skip-rows handlers do not reload while the form is still being set up.
''' ButImport_Click then turns the mapping row into a parameterized INSERT and runs it once per grid
''' row through List.
''' </summary>
Public Class Import

    ''' <summary>
    ''' Path of the chosen source file; the separator handler rereads it to reload the same text
    ''' file.
    ''' </summary>
    Dim FName As String
    ''' <summary>
    ''' While True, the sheet, separator and skip-rows handlers return at once; FillGrid clears it
    ''' after a fill, and FillSheets holds it True while it fills CBsheet so that filling does not
    ''' trigger a reload.
    ''' </summary>
    Dim OKFlag As Boolean = True
    ''' <summary>
    ''' Loaded data, indexed (row, column) with data starting at index 1 in both dimensions;
    ''' FillGrid never reads index 0 of either.
    ''' </summary>
    Dim Sheets As Array
    Dim FirstRow As Integer
    ''' <summary>
    ''' Choices offered in each mapping combo box: Col(0) is "None" and Col(1) to Col(LastCol) are
    ''' the selected table's column names.
    ''' </summary>
    Dim Col() As String
    ''' <summary>
    ''' Index of the last entry in Col, which equals the number of table columns.
    ''' </summary>
    Dim LastCol As Integer
    ''' <summary>
    ''' Path of the temporary copy of an Excel workbook; later sheet switches read from it and the
    ''' form deletes it on closing. The code below writes it as TempFix, which is the same field
    ''' because VB names are case-insensitive.
    ''' </summary>
    Dim tempfix As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    '###############################################################################################################


    Private Sub ButBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButBrowse.Click
        FName = My.Settings.ImportFilename
        ' With no saved path, the trailing separator makes GetDirectoryName return the Documents
        ' folder itself rather than its parent.
        If FName = String.Empty Then FName = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & IO.Path.DirectorySeparatorChar
        OpenFD.InitialDirectory = IO.Path.GetDirectoryName(FName)
        OpenFD.FileName = String.Empty


        ' The filter follows the form's caption, which the branches below rewrite once the file
        ' type is known.
        Select Case Me.Text

            Case Cres.GetString("LoadCSV")
                OpenFD.Filter = "FilesCSV"

            Case Cres.GetString("LoadTXT")
                OpenFD.Filter = "FilesTXT"

            Case Cres.GetString("LoadDat")
                OpenFD.Filter = "FilesXML"

        End Select


        If OpenFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        FName = OpenFD.FileName
        TxtLoc.Text = FName
        ' Saving the path makes the next browse start in the same folder.
        My.Settings.ImportFilename = FName
        My.Settings.Save()

        ButBrowse.Enabled = False
        ' Lets the disabled button repaint before the slow load below starts.
        Application.DoEvents()

        Select Case System.IO.Path.GetExtension(FName)

            Case ".xls", ".xlsx"

                Me.Cursor = Cursors.WaitCursor

                Me.Text = Cres.GetString("LoadCSV")
                Label4.Text = Cres.GetString("LoadSheet") + ":"
                CBsep.Visible = False
                CBsheet.Visible = True

                ' GetTempFileName creates an empty .tmp file; it is deleted, the name gets the
                ' source's extension, and the workbook is copied there, so every Excel read after
                ' this uses the copy.
                TempFix = IO.Path.GetTempFileName
                IO.File.Delete(TempFix)
                TempFix = TempFix.Replace(".tmp", System.IO.Path.GetExtension(FName))
                System.IO.File.Copy(FName, TempFix, True)
                FillSheets(TempFix)
                ' FillSheets leaves the list empty when the workbook could not be read or has no
                ' sheets, so the load stops here and browsing is allowed again.
                If CBsheet.Items.Count = 0 Then
                    Me.Cursor = Cursors.Default
                    ButBrowse.Enabled = True
                    Exit Sub
                End If

                ' Reads the first sheet, whose name FillSheets already put into CBsheet.Text.
                Sheets = GetDataFromExcel(TempFix, CBsheet.Text)

                FillGrid()

            Case ".csv", ".txt"

                Me.Cursor = Cursors.WaitCursor

                Me.Text = Cres.GetString("LoadTXT")
                Label4.Text = Cres.GetString("Seperator") + ":"
                CBsheet.Visible = False
                CBsep.Visible = True

                ' GetDataFromText maps the separator text currently in CBsep to the real
                ' delimiter.
                Sheets = GetDataFromText(FName, CBsep.Text)

                FillGrid()

            Case ".xml"

                Me.Cursor = Cursors.WaitCursor

                Me.Text = Cres.GetString("LoadDat")
                CBsheet.Visible = False
                CBsep.Visible = False
                Label4.Text = String.Empty
                Sheets = GetDataFromXML(FName)

                FillGrid()

        End Select

    End Sub

    ''' <summary>
    ''' Opens the workbook through late-bound Excel automation, lists its sheet names in CBsheet and
    ''' selects the first one.
    ''' </summary>
    Private Sub FillSheets(ByVal FileName As String)

        Dim xlsApp As Object
        Dim xlsBook As Object

        Try
            ' Holding OKFlag True while items are added and CBsheet.Text is set stops
            ' CBsheet_SelectedIndexChanged from reading a sheet before the workbook is closed.
            OKFlag = True
            CBsheet.Items.Clear()

            xlsApp = CreateObject("Excel.Application", "")
            xlsBook = xlsApp.workbooks
            xlsApp.Visible = False

            xlsBook = GetObject(FileName)

            Dim SheetCount As Integer = xlsBook.Sheets.Count
            ' Excel's Sheets collection is 1-based.
            For I = 1 To SheetCount
                CBsheet.Items.Add(xlsBook.Sheets(I).Name.ToString)
            Next
            OKFlag = True

            ' With no sheets, Items(0) throws, and the Catch clears the list, which the caller
            ' treats as failure.
            CBsheet.Text = CBsheet.Items(0).ToString
            ' A single-sheet workbook gives nothing to choose, so the box is disabled.
            CBsheet.Enabled = CBsheet.Items.Count > 1

            xlsBook.Close(False)
            xlsApp.Quit()
            ' From here on, sheet changes may trigger reloads.
            OKFlag = False

            System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsBook)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsApp)

        Catch ex As Exception
            MessageBox.Show(ex.Message, Cres.GetString("ErrorInImport"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            OKFlag = True
            CBsheet.Items.Clear()
            ' Quits the Excel instance started above so it does not keep running after an error.
            If xlsApp IsNot Nothing Then xlsApp.Quit()

        Finally

            'Clean Up
            xlsApp = Nothing
            xlsBook = Nothing
            ' Dropping the references and forcing a collection lets the runtime release the COM
            ' objects still held after an error.
            GC.Collect()

        End Try
    End Sub

    ''' <summary>
    ''' Returns the sheet's used range as Excel's value array, 1-based in rows and columns, or
    ''' Nothing after showing an error; the grid is hidden and emptied first, and FillGrid shows it
    ''' again.
    ''' </summary>
    Public Function GetDataFromExcel(ByVal FileName As String, ByVal Sheet As String) As Array
        Dim xlsSheet As Object
        DGV.Visible = False
        DGV.RowCount = 1
        DGV.ColumnCount = 1

        Try
            Dim xlsApp As Object
            Dim xlsBook As Object

            xlsApp = CreateObject("Excel.Application", "")
            xlsBook = xlsApp.workbooks
            xlsApp.Visible = False

            ' GetObject with a file path opens that workbook in Excel.
            xlsBook = GetObject(FileName)


            Try
                xlsSheet = xlsBook.Worksheets(Sheet)

                If CLng(xlsSheet.UsedRange.Columns.Count) > 0 Then
                    ' The Return still runs the Finally below, so the workbook is closed without
                    ' saving and Excel quits before the values reach the caller.
                    Return xlsSheet.UsedRange.value
                Else
                    Return Nothing
                End If
            Finally
                xlsBook.Close(False)
                xlsApp.Quit()
                ' xlsSheet is Nothing when Worksheets(Sheet) threw, for example for a sheet name
                ' that does not exist.
                If xlsSheet IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsSheet)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsBook)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsApp)
            End Try


        Catch ex As Exception
            MessageBox.Show(ex.Message, Cres.GetString("ErrorInImport"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Parses a delimited text file into the same 1-based (row, column) layout Excel returns, so
    ''' FillGrid handles both alike. It returns Nothing for an empty file name, and also without any
    ''' message for any error other than a malformed line.
    ''' </summary>
    Public Function GetDataFromText(ByVal FileName As String, ByVal Sep As String) As Array
        DGV.Visible = False
        DGV.RowCount = 1
        DGV.ColumnCount = 1

        Try

            ' The placeholder texts <TAB> and <SPACE> stand for those separators, and an empty
            ' separator falls back to a space.
            If Sep = String.Empty Then Sep = " "
            If Sep = "<TAB>" Then Sep = vbTab
            If Sep = "<SPACE>" Then Sep = " "
            ' VB compares a String with Nothing as with an empty string, so an empty path also
            ' returns Nothing.
            If FileName <> Nothing Then

                ' Built as (field, line) because ReDim Preserve can grow only the last dimension;
                ' lines are numbered from 1, so line index 0 stays unused.
                Dim StrArr(1, 1) As Object

                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                    MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(Sep)
                    Dim CurrentRow As String()
                    Dim IMax, JMax As Integer
                    IMax = 0
                    JMax = 0

                    While Not MyReader.EndOfData
                        Try
                            CurrentRow = MyReader.ReadFields()
                            ' The first line fixes the field count. Extra fields on later lines
                            ' are dropped, and a shorter line leaves its missing fields empty.
                            If JMax = 0 Then
                                IMax = CurrentRow.GetUpperBound(0)
                                ReDim StrArr(IMax, 1)
                            End If

                            JMax = JMax + 1
                            ReDim Preserve StrArr(IMax, JMax)

                            For I = 0 To Math.Min(IMax, CurrentRow.GetUpperBound(0))
                                StrArr(I, JMax) = CurrentRow(I)
                            Next I
                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                            ' The malformed line is reported and skipped, and parsing continues
                            ' with the next line.
                            MsgBox(String.Format(Cres.GetString("LineError"), ex.Message))
                        End Try
                    End While

                End Using

                ' Transposes into (line, field + 1). Example: lines "a,b,c" and "d,e" give IMax 2
                ' and JMax 2, so RetStrArr(2, 3) holds a, b, c in row 1 and d, e, Nothing in row
                ' 2. An empty file leaves StrArr at its first (1, 1) size and yields one empty row
                ' of two cells.
                Dim RetStrArr(StrArr.GetUpperBound(1), StrArr.GetUpperBound(0) + 1) As Object
                For J = 1 To StrArr.GetUpperBound(1)
                    For I = 0 To StrArr.GetUpperBound(0)
                        RetStrArr(J, I + 1) = StrArr(I, J)
                    Next
                Next

                Return RetStrArr

            Else
                Return Nothing
            End If

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the file with DataSet.ReadXml and returns only its first table. Row 1 of the result
    ''' holds the column captions and the rows after it hold the data, so the captions show as the
    ''' first grid row and can be dropped with the skip-rows control.
    ''' </summary>
    Public Function GetDataFromXML(Loc As String) As Array
        Dim ds As New DataSet
        Try
            ' DTDs are parsed, but with no XmlResolver no external entity or DTD file is fetched.
            Dim ReaderSettings As New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Parse, .XmlResolver = Nothing}
            Using Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(Loc, ReaderSettings)
                ds.ReadXml(Reader)
            End Using
            ' Example: a table of 3 rows and 2 columns gives St(4, 2), with captions in row 1 and
            ' data in rows 2 to 4. A file that yields no table makes Tables(0) throw, which is
            ' reported and returns Nothing.
            Dim St(ds.Tables(0).Rows.Count + 1, ds.Tables(0).Columns.Count) As Object

            For I = 0 To ds.Tables(0).Columns.Count - 1
                St(1, I + 1) = ds.Tables(0).Columns(I).Caption
                For J = 0 To ds.Tables(0).Rows.Count - 1
                    St(J + 2, I + 1) = ds.Tables(0).Rows(J).Item(I)
                Next
            Next

            Return St
        Catch ex As Exception
            MessageBox.Show(ex.Message, Cres.GetString("ErrorInImport"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies Sheets into DGV below the mapping row and rebuilds that row's combo boxes from Col,
    ''' which resets every mapping to its default.
    ''' </summary>
    Private Sub FillGrid()

        Dim UB, LB As Int64
        Dim ColCount As Integer

        Try

            Me.Cursor = Cursors.WaitCursor

            If Not Sheets Is Nothing Then
                UB = Sheets.GetUpperBound(0)
                ' Column data starts at index 1, so the upper bound equals the column count.
                ColCount = Sheets.GetUpperBound(1)

                ' Shrinking to one row first discards every row left from an earlier load.
                DGV.RowCount = 1
                DGV.ColumnCount = ColCount
                ' Row 0 holds the mapping, then one row follows per kept source row, then one last
                ' row that stays empty and is not imported. Example: UB 10 with 2 rows skipped
                ' gives 10 rows; source rows 3 to 10 land in grid rows 1 to 8, and row 9 stays
                ' empty.
                DGV.RowCount = 2 + UB - NUDIgnoreRows.Value
                For J = 1 To ColCount
                    For LB = NUDIgnoreRows.Value + 1 To UB
                        DGV.Rows(LB - NUDIgnoreRows.Value).Cells(J - 1).Value = Sheets(LB, J)
                    Next
                Next

            End If

            DGV.Visible = True
            DGV.Refresh()

            ' When Sheets is Nothing, ColCount is 0 and no combo boxes are built.
            For I = 0 To ColCount - 1

                DGV.Columns(I).HeaderCell.Value = "MergeDest" + CStr(I)
                ' Sorting is disabled so the mapping row stays at index 0.
                DGV.Columns(I).SortMode = DataGridViewColumnSortMode.NotSortable

                Dim ComboBoxCell As New DataGridViewComboBoxCell
                For K = 0 To LastCol
                    ComboBoxCell.Items.Add(Col(K))
                Next
                DGV(I, 0) = ComboBoxCell
                If I < LastCol Then
                    DGV(I, 0).Value = Col(I + 1)
                Else
                    DGV(I, 0).Value = "None"
                End If
            Next

            ' Only from here on do the sheet, separator and skip-rows handlers reload.
            OKFlag = False

            ButImport.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, Cres.GetString("ErrorInImport"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Rereads the chosen sheet from the temporary copy; it does nothing while FillSheets is
    ''' filling the list.
    ''' </summary>
    Private Sub CBsheet_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBsheet.SelectedIndexChanged
        If OKFlag Then Exit Sub

        Sheets = GetDataFromExcel(TempFix, CBsheet.Text)
        FillGrid()

    End Sub

    ''' <summary>
    ''' Refilling the grid resets the mappings, so the chosen destinations are saved first and
    ''' written back afterwards. The column count stays the same because Sheets is not reloaded.
    ''' </summary>
    Private Sub NUDIgnoreRows_valuechanged(ByVal sender As Object, ByVal e As EventArgs) Handles NUDIgnoreRows.ValueChanged

        If OKFlag Then Exit Sub
        Dim ColNames(DGV.Columns.Count() - 1) As String
        Try


            For I = 0 To DGV.Columns.Count() - 1
                ColNames(I) = CStr(DGV.Rows(0).Cells(I).Value)
            Next

            FillGrid()

            For I = 0 To DGV.Columns.Count() - 1
                DGV.Rows(0).Cells(I).Value = ColNames(I)
            Next

        Catch tEX As Exception
            MsgBox(tEX.Message.ToString, MsgBoxStyle.OkOnly, Cres.GetString("ErrorInImport"))
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Cancelling suppresses the grid's default error dialog, for example when a combo box cell
    ''' holds a value that is not among its items.
    ''' </summary>
    Private Sub DGV_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DGV.DataError
        e.Cancel = True
    End Sub

    Private Sub Import_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        My.Settings.ImportSize = Me.Size
        Try
            ' Removes the temporary workbook copy; the error is ignored when no copy was made or
            ' it cannot be deleted.
            IO.File.Delete(TempFix)

        Catch tEX As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Restores the saved size, fills CBtable from Tables and selects a table, which runs
    ''' CBtable_SelectedIndexChanged and fills Col. With no tables, the form reports it and closes.
    ''' </summary>
    Private Sub Import_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Me.Size = My.Settings.ImportSize

        Try
            CBtable.Items.Clear()
            For Each Info As String In Tables
                CBtable.Items.Add(Info.ToString)
            Next
            If CBtable.Text = Nothing Then
                Try

                    ' Throws when the list is empty, and the Catch turns that into the no-tables
                    ' message.
                    CBtable.SelectedIndex = 0

                Catch

                    MsgBox(Cres.GetString("NoTablesToImport"), MsgBoxStyle.OkOnly, Cres.GetString("ErrorInImport"))
                    Me.Close()

                End Try

            Else
                ' When text is already present, the matching item is selected so that its columns
                ' get loaded.
                For I As Integer = 0 To CBtable.Items.Count - 1
                    If CBtable.Items(I).ToString = CBtable.Text Then CBtable.SelectedIndex = I
                Next
            End If

        Catch tEX As Exception

            MsgBox(tEX.Message.ToString, MsgBoxStyle.OkOnly, Cres.GetString("ErrorInImport"))

        End Try

        ' The icon follows the caption the form was opened with.
        Select Case Me.Text
            Case Cres.GetString("LoadDat")
                Me.Icon = Icon.FromHandle(DirectCast(ImageList1.Images(1), Bitmap).GetHicon)
            Case Cres.GetString("LoadTXT")
                Me.Icon = Icon.FromHandle(DirectCast(ImageList1.Images(2), Bitmap).GetHicon)
            Case Cres.GetString("LoadCSV")
                Me.Icon = Icon.FromHandle(DirectCast(ImageList1.Images(0), Bitmap).GetHicon)
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds Col as None followed by the table's column names, so LastCol ends at the column
    ''' count. It then refills the grid so every combo box offers the new columns.
    ''' </summary>
    Private Sub CBtable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBtable.SelectedIndexChanged
        LastCol = 0
        ReDim Col(0)
        Col(0) = "None"
        Try


            Dim C() As String = List.GetColNames(CBtable.Text)

            For Each Co As String In C
                LastCol += 1
                ReDim Preserve Col(LastCol)
                Col(LastCol) = Co.ToString

            Next

            FillGrid()

        Catch tEX As Exception

            MsgBox(tEX.Message.ToString, MsgBoxStyle.OkOnly, Cres.GetString("ErrorInImport"))
            Exit Sub

        End Try


    End Sub

    ''' <summary>
    ''' Inserts every data row of the grid into the selected table, using row 0 of each remaining
    ''' grid column as its destination column name.
    ''' </summary>
    Private Sub ButImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButImport.Click

        Dim ColType(), ColTypeName() As String
        Dim ColLen() As Integer
        Dim ColTypeEn As SqlDbType
        Dim RowTemp As String
        Dim SetCol As String

        CBsheet.Enabled = False
        CBtable.Enabled = False
        NUDIgnoreRows.Enabled = False
        ButBrowse.Enabled = False
        ButImport.Enabled = False
        DGV.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        ' Columns mapped to None are dropped; walking from the last index down keeps the indexes
        ' still to visit valid.
        For I = DGV.ColumnCount - 1 To 0 Step -1
            If CStr(DGV.Rows(0).Cells(I).Value) = "None" Then
                DGV.Columns.RemoveAt(I)
            End If
        Next

        ' An entry may be a column name followed by a length in square brackets and a type name in
        ' parentheses; both parts are cut out, leaving the bare name to compare with the mapping
        ' row. Example: "Name [50] (NVarChar)" gives length 50 and leaves "Name (NVarChar)", then
        ' gives type NVarChar and leaves "Name".
        ColType = List.GetTVcols(CBtable.Text)
        ReDim ColTypeName(ColType.GetUpperBound(0))
        ReDim ColLen(ColType.GetUpperBound(0))

        Dim LenI, TypeI As Integer

        For I = 0 To ColType.GetUpperBound(0)
            LenI = ColType(I).IndexOf("[")
            TypeI = ColType(I).IndexOf("]")
            If TypeI > LenI Then
                ColLen(I) = CInt(Val(Mid(ColType(I), LenI + 2, TypeI - LenI - 1)))
                ' The removal starts one character before the opening bracket, so the preceding
                ' space goes too, and it ends at the closing bracket.
                ColType(I) = ColType(I).Remove((LenI) - 1, 2 + TypeI - LenI)
            End If
            LenI = ColType(I).IndexOf("(")
            TypeI = ColType(I).IndexOf(")")
            If TypeI > LenI Then
                ColTypeName(I) = Mid(ColType(I), LenI + 2, TypeI - LenI - 1)
                ColType(I) = ColType(I).Remove((LenI) - 1, 2 + TypeI - LenI)
                ' LongBin is not a SqlDbType member, so it is renamed VarBinary for the Enum.Parse
                ' below.
                If ColTypeName(I) = "LongBin" Then ColTypeName(I) = "VarBinary"
            End If
        Next

        ' Index and name of the mapped primary-key column, if any. That column is left out of the
        ' INSERT and handled by reseeding the identity instead; when several key columns are
        ' mapped, only the last is kept.
        Dim PrimKeye As Integer = -1
        Dim PrimKeyIn As String = String.Empty

        SetCol = "INSERT INTO [" + WrapSQ(CBtable.Text) + "] ("
        For J = 0 To DGV.ColumnCount - 1
            If List.GetPrimState(CBtable.Text, CStr(DGV.Rows(0).Cells(J).Value)) Then
                PrimKeye = J : PrimKeyIn = CStr(DGV.Rows(0).Cells(J).Value)
            Else
                SetCol &= "[" & DGV.Rows(0).Cells(J).Value & "], "
            End If
        Next
        ' Cuts the trailing ", " before closing the column list.
        SetCol = Mid(SetCol, 1, Len(SetCol) - 2) + ") VALUES ("
        For J = 0 To DGV.ColumnCount - 1
            If J <> PrimKeye Then
                ' Parameter names use the grid column index, so a skipped key column leaves a gap
                ' in the numbering.
                SetCol = SetCol + "@Col" + CStr(J) + ", "
            End If
        Next
        SetCol = Mid(SetCol, 1, Len(SetCol) - 2) + ")"

        List.sqlDirectCmd.Parameters.Clear()

        For J = 0 To DGV.ColumnCount - 1
            If J <> PrimKeye Then

                For K = 0 To ColType.GetUpperBound(0)
                    ' A parameter is added only when a ColType name matches the mapped column;
                    ' Enum.Parse ignores case here.
                    If DGV.Rows(0).Cells(J).Value = ColType(K) Then
                        ColTypeEn = DirectCast([Enum].Parse(ColTypeEn.GetType, ColTypeName(K), True), SqlDbType)

                        If ColLen(K) > 0 Then
                            List.sqlDirectCmd.Parameters.Add("@Col" + CStr(J), ColTypeEn, ColLen(K))
                        Else
                            List.sqlDirectCmd.Parameters.Add("@Col" + CStr(J), ColTypeEn)
                        End If
                    End If
                Next
            End If
        Next

        TSProgress.Maximum = DGV.RowCount - 1
        TSProgress.Visible = True

        ' Row 0 is the mapping row and the last row is the empty one FillGrid leaves, so both are
        ' skipped.
        For I = 1 To DGV.RowCount - 2

            For J = 0 To DGV.ColumnCount - 1
                If J <> PrimKeye Then
                    RowTemp = "@Col" + CStr(J)
                    ' Empty cells, DBNull and the literal text NULL are all sent as database NULL.
                    If Not IsDBNull(DGV.Rows(I).Cells(J).Value) AndAlso _
                        Not String.IsNullOrEmpty(CStr(DGV.Rows(I).Cells(J).Value)) AndAlso _
                        Not DGV.Rows(I).Cells(J).Value = "NULL" Then
                        List.sqlDirectCmd.Parameters(RowTemp).Value = DGV.Rows(I).Cells(J).Value
                    Else
                        For K = 0 To ColType.GetUpperBound(0)
                            If DGV.Rows(0).Cells(J).Value = ColType(K) Then
                                ColTypeEn = DirectCast([Enum].Parse(ColTypeEn.GetType, ColTypeName(K), True), SqlDbType)
                                Exit For
                            End If
                        Next
                        List.sqlDirectCmd.Parameters(RowTemp).Value = DBNull.Value
                    End If
                End If
            Next

            If PrimKeye > -1 Then
                ' Before the insert, the identity seed is set to the row's key value so the
                ' inserted row receives that key. Rows whose key is 0 or less take whatever the
                ' current seed gives.
                If DGV.Rows(I).Cells(PrimKeye).Value > 0 Then
                    List.ExcNQ("ALTER TABLE [" + WrapSQ(CBtable.Text) + "] ALTER COLUMN [" + PrimKeyIn + "] IDENTITY (" + CStr(CDbl(DGV.Rows(I).Cells(PrimKeye).Value)) + ", 1)")
                End If
            End If

            ' A return of 0 is taken as a failed insert.
            If List.ExcNQ(SetCol) = 0 Then
                If MsgBox(Cres.GetString("DoYouWantToCont"), MsgBoxStyle.YesNo, Cres.GetString("ErrorInImport")) = MsgBoxResult.No Then
                    Me.Cursor = Cursors.Default
                    ButImport.Enabled = True
                    CBsheet.Enabled = True
                    CBtable.Enabled = True
                    NUDIgnoreRows.Enabled = True
                    ButBrowse.Enabled = True
                    DGV.Enabled = True

                    ' Rows already inserted are removed, so the failing row comes first in the
                    ' grid. Example: a failure at I = 4 removes rows 1 to 3, and the failing row
                    ' becomes row 1.
                    If I > 1 Then
                        For J = 1 To I - 1
                            DGV.Rows.RemoveAt(1)
                        Next
                    End If
                    CallingForm.Close()
                    Exit Sub
                End If
            End If

            TSProgress.Value = I
            Application.DoEvents()
        Next

        Dim ID As Double = 0
        ' After all rows, the seed is set one past the largest imported key. Example: keys 3, 7
        ' and 5 give a seed of 8.
        If PrimKeye > -1 Then
            For I = 1 To DGV.RowCount - 2
                If DGV.Rows(I).Cells(PrimKeye).Value > ID Then ID = CDbl(DGV.Rows(I).Cells(PrimKeye).Value)
            Next

            List.ExcNQ("ALTER TABLE [" + WrapSQ(CBtable.Text) + "] ALTER COLUMN [" + PrimKeyIn + "] IDENTITY (" + CStr(ID + 1) + ", 1)")
        End If

        CallingForm.Close()
        TSProgress.Visible = False

        ' Clears the parameters on the shared command so statements run later through it do not
        ' carry them.
        List.sqlDirectCmd.Parameters.Clear()
        Me.Cursor = Cursors.Default

        MsgBox(Cres.GetString("ImportDone"), MsgBoxStyle.OkOnly, Cres.GetString("ImportDone"))
        Me.Hide()

        List.LoadTableData()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires on every text change of CBsep and reloads the file with the new separator once a grid
    ''' exists.
    ''' </summary>
    Private Sub SepComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBsep.TextChanged
        If OKFlag Then Exit Sub
        Sheets = GetDataFromText(FName, CBsep.Text)
        FillGrid()
    End Sub

End Class
