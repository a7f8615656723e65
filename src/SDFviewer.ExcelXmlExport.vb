' Writes the contents of DataGridView1 either to a new Excel workbook through late-bound COM
' automation or to an indented UTF-16 XML file, and also handles the delete-table, clone-table and
' add-column commands for the table selected in TreeView1. Both exports take the start folder from
' the last path in My.Settings.ExpFilename, suggest bdr as the file name, store the chosen path
' back, and then try to open the saved file. Each Excel attempt is wrapped in BeginExcelSession
' and EndExcelSession. QuitExcel is the shorter teardown used when the user stops before any data
' is written. The table commands read bdr from the selected node and then rebuild the tree and
' refresh the display.
Imports System.Xml
Imports System.Text
Imports System.Data.SqlClient
Imports System.io

Partial Public Class SDFviewer

    Inherits Form
    ''' <summary>
    ''' Name of the table selected in the tree. Exports use it as the suggested file name and as the
    ''' sheet or root element name, and the table commands set it from TreeView1.SelectedNode.
    ''' </summary>
    Friend bdr As String


    ''' <summary>
    ''' Checks the Excel version, asks for a target file, writes a header row plus one row per grid
    ''' row into a single worksheet, saves in a format chosen from the version and extension, then
    ''' releases the COM objects.
    ''' </summary>
    Private Sub ExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) ' export to excel click

        Dim xlApp As Object
        Dim xlBook As Object
        Dim xlSheet As Object
        Dim i As Integer
        Dim j As Long
        Dim sheetName As String
        Dim version As Integer
        Dim folder As String
        ' If Excel cannot be started, the session is ended and the references are dropped before
        ' returning, so no half-built automation objects are left behind.
        Try
            BeginExcelSession()
            xlApp = CreateObject(LoadString(-2055787564), String.Empty)
            xlBook = xlApp.Workbooks
            xlBook = xlApp.Workbooks.Add
            xlSheet = xlBook.Worksheets.Add
            Application.DoEvents()
            version = CInt(xlBook.Application.Version)
        Catch ex As Exception
            MsgBox(LangRes.GetString(LoadString(-2055792869)) & LoadString(-2055740195) & ex.Message, MsgBoxStyle.Exclamation, LangRes.GetString(LoadString(-2055771863)))
            EndExcelSession()
            xlApp = Nothing
            xlBook = Nothing
            xlSheet = Nothing
            GC.Collect()
            Return
        End Try

        ' The folder of the last export is used as the start directory. If GetDirectoryName
        ' throws, the raw setting is kept, and an empty result falls back to the user's Documents
        ' folder.
        folder = My.Settings.ExpFilename
        Try
            folder = System.IO.Path.GetDirectoryName(folder)
        Catch
        End Try
        If folder = String.Empty Then folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        SaveFileDialog1.InitialDirectory = folder
        SaveFileDialog1.FileName = bdr
        ' Versions below 9 are refused and Excel is shut down. Versions below 12 get one default
        ' extension and filter, and later versions get another.
        If Val(xlBook.Application.Version) < 9 Then
            MsgBox(LangRes.GetString(LoadString(-2055792869)), MsgBoxStyle.Exclamation, LangRes.GetString(LoadString(-2055771863)))
            QuitExcel(xlApp, xlBook, xlSheet)
            Return
        Else
            If version < 12 Then
                SaveFileDialog1.DefaultExt = LoadString(-2055749632)
                SaveFileDialog1.Filter = LoadString(-2055749606)
            Else
                SaveFileDialog1.DefaultExt = LoadString(-2055749567)
                SaveFileDialog1.Filter = LoadString(-2055749540)
            End If
        End If
        SaveFileDialog1.OverwritePrompt = False
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            QuitExcel(xlApp, xlBook, xlSheet)
            Return
        End If

        ' The chosen path is saved before the export runs, so the next export starts in this
        ' folder even if this one fails.
        My.Settings.ExpFilename = SaveFileDialog1.FileName
        My.Settings.Save()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()


        Try
            'rename the table name 
            If TextBox1.Text = LangRes.GetString(LoadString(-2055795890)) Then
                sheetName = LoadString(-2055749149) & LangRes.GetString(LoadString(-2055796474))
            Else
                sheetName = bdr
                sheetName = sheetName.Replace(LoadString(-2055787596), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055786895), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055749131), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055749363), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055766155), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055773969), String.Empty)
                sheetName = sheetName.Replace(LoadString(-2055770440), String.Empty)
                ' Longer names are cut. For example, a 40-character name becomes its first 30
                ' characters plus a fixed suffix, because the sheet name is limited in length.
                If sheetName.Length > 31 Then sheetName = Mid(sheetName, 1, 30) & LoadString(-2055749371)
                If sheetName.Length = 0 Then sheetName = LoadString(-2055749149) & LangRes.GetString(LoadString(-2055796207))
            End If
            xlSheet.Name = sheetName

            ' Every sheet except the renamed one is deleted, walking from the highest index down.
            ' Any single delete that throws is ignored.
            i = CInt(xlBook.Worksheets.Count)
            For j = i To 0 Step -1
                Try
                    If xlBook.Worksheets(j).Name <> sheetName Then xlBook.Worksheets(j).Delete()
                Catch

                End Try
            Next


            Me.Cursor = Cursors.WaitCursor

            ProgressBar1.Visible = True
            ProgressBar1.Maximum = DataGridView1.ColumnCount - 1

            'start fill the values in
            For i = 0 To DataGridView1.ColumnCount - 1
                ProgressBar1.Value = i
                ' Cells are 1-based, so grid column i goes to sheet column i+1. Row 1 holds the
                ' header and grid row j goes to sheet row j+2.
                xlSheet.Cells(1, i + 1).Value = DataGridView1.Columns(i).HeaderText
                If NumberFormat <> String.Empty Then
                    If DataGridView1.Columns(i).ValueType.Name.ToString = LoadString(-2055748549) Then DataGridView1.Columns(i).DefaultCellStyle.Format = LoadString(-2055749321)
                End If

                Dim boolNumeric As Boolean = DataGridView1.Columns(i).ValueType.Name.ToString = LoadString(-2055748549)
                Dim boolDate As Boolean = DataGridView1.Columns(i).ValueType.Name.ToString = LoadString(-2055749292)
                ' The column's type is judged from row 0. When that type name matches the excluded
                ' one or is empty, only the header is written and the column's data is skipped.
                If DataGridView1.Rows(0).Cells(i).FormattedValueType.ToString <> LoadString(-2055748701) AndAlso DataGridView1.Rows(0).Cells(i).FormattedValueType.ToString <> String.Empty Then
                    For j = 0 To DataGridView1.RowCount - 1
                        If boolNumeric Then
                            Try
                                xlSheet.Cells(j + 2, i + 1).Value = DataGridView1.Rows(j).Cells(i).FormattedValue
                            Catch
                            End Try
                        ElseIf boolDate Then
                            Try
                                ' Date values are written with a fixed text prefix. If the
                                ' concatenation throws, the prefix is joined to the value's
                                ' ToString instead.
                                xlSheet.Cells(j + 2, i + 1).Value = LoadString(-2055772055) & DataGridView1.Rows(j).Cells(i).Value
                            Catch
                                xlSheet.Cells(j + 2, i + 1).Value = LoadString(-2055772055) & DataGridView1.Rows(j).Cells(i).Value.ToString
                            End Try
                        Else
                            Try
                                xlSheet.Cells(j + 2, i + 1).Value = DataGridView1.Rows(j).Cells(i).Value
                            Catch
                                xlSheet.Cells(j + 2, i + 1).Value = DataGridView1.Rows(j).Cells(i).Value.ToString
                            End Try
                        End If
                    Next
                End If
                If NumberFormat <> String.Empty Then
                    If DataGridView1.Columns(i).ValueType.Name.ToString = LoadString(-2055748549) Then DataGridView1.Columns(i).DefaultCellStyle.Format = NumberFormat
                End If
            Next
            ProgressBar1.Visible = False
            Me.Cursor = Cursors.Default
            xlSheet.Columns.AutoFit()
            Dim ext As String = String.Empty
            Dim fileFormat As Long
            ' Before version 12 the extension and file format are forced. From version 12 on, the
            ' format follows the extension the user typed, and an unknown extension falls back to
            ' the same format as the first case. The chosen extension is applied to the path by
            ' ChangeExtension at the SaveAs call.
            If version < 12 Then
                ext = LoadString(-2055787945)
                fileFormat = -4143
            Else
                ext = System.IO.Path.GetExtension(SaveFileDialog1.FileName)
                Select Case ext
                    Case LoadString(-2055787945)
                        fileFormat = 56
                    Case LoadString(-2055787934)
                        fileFormat = 51
                    Case LoadString(-2055787906)
                        fileFormat = 52
                    Case LoadString(-2055787638)
                        fileFormat = 50
                    Case Else
                        fileFormat = 56
                End Select
            End If

            With xlBook
                .SaveAs(System.IO.Path.ChangeExtension(SaveFileDialog1.FileName, ext), FileFormat:=fileFormat)
                .Close(SaveChanges:=False)
            End With

            'release excel app
            xlApp.Quit()
            ' The sheet, workbook and application references are released after Quit. The Finally
            ' block then clears the variables and runs GC.Collect so the Excel process has no .NET
            ' references holding it open.
            Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
            Runtime.InteropServices.Marshal.ReleaseComObject(xlBook)
            Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        Catch ex As Exception
            MsgBox(LangRes.GetString(LoadString(-2055795938)) & LoadString(-2055740195) & ex.Message, MsgBoxStyle.Exclamation, LangRes.GetString(LoadString(-2055771863)))
        Finally
            EndExcelSession()
            xlApp = Nothing
            xlBook = Nothing
            xlSheet = Nothing
            GC.Collect()
        End Try

        Cursor = Cursors.Default
        Try
            ' Opens the saved file with its associated program. A failure here is ignored, since
            ' the export is already complete.
            Process.Start(SaveFileDialog1.FileName)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Writes one element per grid row under a single root, with one child element per column
    ''' holding the cell's formatted text.
    ''' </summary>
    Private Sub ExportToXml_Click(ByVal sender As Object, ByVal e As EventArgs) ' export as xml click
        Dim folder As String = My.Settings.ExpFilename
        Try
            folder = System.IO.Path.GetDirectoryName(folder)
        Catch
        End Try
        If folder = String.Empty Then folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        SaveFileDialog1.InitialDirectory = folder
        SaveFileDialog1.FileName = bdr
        SaveFileDialog1.DefaultExt = LoadString(-2055788870)
        SaveFileDialog1.Filter = LoadString(-2055745859)
        SaveFileDialog1.OverwritePrompt = False
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then Return

        My.Settings.ExpFilename = SaveFileDialog1.FileName
        My.Settings.Save()
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim writer As XmlTextWriter = Nothing

        Try
            writer = New XmlTextWriter(SaveFileDialog1.FileName, System.Text.Encoding.Unicode) With {.Formatting = Formatting.Indented, .Indentation = 4}
            writer.WriteStartDocument(True)

            ' When TextBox1 shows the localized text that is being compared, the root gets a fixed
            ' name and TextBox2's text goes in as an XML comment. Otherwise the root is named from
            ' a prefix plus the table name.
            If TextBox1.Text = LangRes.GetString(LoadString(-2055795890)) Then
                writer.WriteStartElement(LoadString(-2055745815))
                Dim comment As String = TextBox2.Text
                ' XML comments may not contain "--" or end with "-". One Replace pass can leave
                ' new pairs, so it repeats. For example, "a---b" becomes "a- --b" and then "a- -
                ' -b". A trailing "-" gets a space added.
                Do While comment.Contains("--")
                    comment = comment.Replace("--", "- -")
                Loop
                If comment.EndsWith("-") Then comment &= " "
                writer.WriteComment(comment)
            Else
                writer.WriteStartElement(XmlConvert.EncodeLocalName(LoadString(-2055745808) & ReplaceSpaces(bdr)))
            End If

            Cursor = Cursors.WaitCursor
            ProgressBar1.Visible = True
            ' Math.Max keeps the progress maximum at zero or above when the grid has fewer than
            ' two rows.
            ProgressBar1.Maximum = Math.Max(0, DataGridView1.RowCount - 2)
            ' Rows run only to RowCount - 2, so the grid's final row is not written.
            For row As Integer = 0 To DataGridView1.RowCount - 2
                ProgressBar1.Value = row
                writer.WriteStartElement(LoadString(-2055746024))
                For col As Integer = 0 To DataGridView1.ColumnCount - 1
                    If DataGridView1.Rows(0).Cells(col).FormattedValueType.ToString <> LoadString(-2055748701) Then
                        ' Element names come from the headers with spaces turned into underscores;
                        ' characters not allowed in an XML name are encoded.
                        writer.WriteStartElement(XmlConvert.EncodeLocalName(ReplaceSpaces(DataGridView1.Columns(col).HeaderText)))
                        Try
                            ' If reading or writing the formatted value throws, an empty element
                            ' is written instead, so every row keeps the same set of child
                            ' elements.
                            writer.WriteString(DataGridView1.Rows(row).Cells(col).FormattedValue)
                        Catch
                            writer.WriteString(String.Empty)
                        End Try
                        writer.WriteEndElement()
                    End If
                Next
                writer.WriteEndElement()
            Next

            writer.WriteEndElement()
            ProgressBar1.Visible = False
            Cursor = Cursors.Default
            writer.WriteEndDocument()
        Catch ex As Exception
            MsgBox(LangRes.GetString(LoadString(-2055795938)) & LoadString(-2055740195) & ex.Message, MsgBoxStyle.Exclamation, LangRes.GetString(LoadString(-2055771863)))
        Finally
            ' The writer is closed on both success and failure, which releases the output file
            ' before Process.Start tries to open it.
            If writer IsNot Nothing Then writer.Close()

        End Try
        Cursor = Cursors.Default
        Try
            Process.Start(SaveFileDialog1.FileName)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Turns only space characters into underscores, so "My Table" becomes "My_Table". Callers
    ''' still pass the result through XmlConvert.EncodeLocalName for any other characters not
    ''' allowed in a name.
    ''' </summary>
    Private Function ReplaceSpaces(ByVal text As String) As String
        Dim result As String = text.Replace(" "c, "_"c)
        Return result
    End Function


    ''' <summary>
    ''' Closes the workbook without saving, quits Excel and releases the three COM references. Any
    ''' failure during this is ignored, and EndExcelSession and GC.Collect always run.
    ''' </summary>
    Private Sub QuitExcel(ByVal xlApp As Object, ByVal xlBook As Object, ByVal xlSheet As Object)
        Try
            xlBook.Close(SaveChanges:=False)
            xlApp.Quit()
            Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
            Runtime.InteropServices.Marshal.ReleaseComObject(xlBook)
            Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        Catch
        End Try
        EndExcelSession()
        GC.Collect()
    End Sub


    ''' <summary>
    ''' Shows the language form modally.
    ''' </summary>
    Private Sub SetLanguage_Click(ByVal sender As Object, ByVal e As EventArgs) '' set language
        Dim frm = New Language()
        frm.ShowDialog()
    End Sub


    Private Sub DeleteTable_Click(ByVal sender As Object, ByVal e As EventArgs) ''delete table 
        ' Acts only on a level-2 node whose parent carries the localized label being compared,
        ' which is where table nodes sit in the tree.
        If TreeView1.SelectedNode.Level <> 2 Then Return
        If TreeView1.SelectedNode.Parent.Text <> LangRes.GetString(LoadString(-2055796215)) Then Return
        bdr = TreeView1.SelectedNode.Text
        If MsgBox(LangRes.GetString(LoadString(-2055796330)) & bdr, MsgBoxStyle.YesNo, LangRes.GetString(LoadString(-2055796339))) = MsgBoxResult.Yes Then
            ' With unsaved edits, the user may save them first. The dirty flag and the save and
            ' delete-row menu items are cleared either way, so answering No discards the edits.
            If boolDirty Then
                If MsgBox(LangRes.GetString(LoadString(-2055768434)), MsgBoxStyle.YesNo, LangRes.GetString(LoadString(-2055768423))) = MsgBoxResult.Yes Then UpdateDatabase()
                boolDirty = False
                SaveChngToolStripMenuItem.Enabled = False
                DeleteRowToolStripMenuItem.Enabled = False
            End If
            ' Runs a statement built from a fixed prefix and the quoted table name, then closes
            ' the connection if it is open and rebuilds the tree and display.
            ExcNQ(LoadString(-2055798014) & QuoteName(bdr))
            If Conn.State = ConnectionState.Open Then Conn.Close()
            FillTreeView()
            RefreshDisplay()
            Label1.Text = LangRes.GetString(LoadString(-2055796019))
            TextBox1.Text = LangRes.GetString(LoadString(-2055796207)) & LoadString(-2055787596) 'sets table name default text 
        End If
    End Sub


    ''' <summary>
    ''' After the Clone dialog closes, the tree is rebuilt and the view switches to NewTableName.
    ''' Any failure in these reload steps is ignored, leaving the view as far as it got.
    ''' </summary>
    Private Sub CloneTable_Click(ByVal sender As Object, ByVal e As EventArgs) ''clone table
        If TreeView1.SelectedNode.Level <> 2 Then Return
        If TreeView1.SelectedNode.Parent.Text <> LangRes.GetString(LoadString(-2055796215)) Then Return
        bdr = TreeView1.SelectedNode.Text
        Dim frm As New Clone
        frm.Text = LangRes.GetString(LoadString(-2055796462)) & bdr
        frm.ShowDialog()
        Try
            FillTreeView()
            bdr = NewTableName
            LoadTableData()
            LoadKeyCon()
            RefreshTableInfo()
            SelectTableNode(bdr)

        Catch
        End Try

    End Sub


    ''' <summary>
    ''' The ColumnDesigner dialog hands back its statement in the shared SQLstring and may also
    ''' leave text in ConstraintSQL. An empty SQLstring means there is nothing to run.
    ''' </summary>
    Private Sub AddColumn_Click(ByVal sender As Object, ByVal e As EventArgs) 'add column

        If TreeView1.SelectedNode.Level <> 2 Then Return
        If TreeView1.SelectedNode.Parent.Text <> LangRes.GetString(LoadString(-2055796215)) Then Return
        CheckTableOpen()
        bdr = TreeView1.SelectedNode.Text ' get the table
        Dim frm As New ColumnDesigner
        frm.Label1.Text = bdr ' set the tablename
        frm.CheckBox1.Checked = True ' check the nullability by default
        frm.ShowDialog()
        If SQLstring.Length = 0 Then Return
        ' When the statement holds one marker but not the other, the marker is removed and the
        ' statement runs. A second statement made from a prefix, the quoted table name and
        ' ConstraintSQL then runs separately. Otherwise SQLstring runs unchanged.
        If SQLstring.Contains(LoadString(-2055768158)) And Not SQLstring.Contains(LoadString(-2055768125)) Then
            SQLstring = SQLstring.Replace(LoadString(-2055768158), String.Empty)
            ExcNQ(SQLstring)
            SQLstring = LoadString(-2055771213) & QuoteName(bdr) & LoadString(-2055771930) & ConstraintSQL
            ExcNQ(SQLstring)
        Else
            ExcNQ(SQLstring)
        End If

        If Conn.State = ConnectionState.Open Then Conn.Close()
        ' Both shared strings are cleared so the next dialog starts empty.
        SQLstring = String.Empty
        ConstraintSQL = String.Empty


        ' The node's index is taken before FillTreeView rebuilds the nodes. The same table node is
        ' then expanded under Nodes(0).Nodes(0), which relies on table order staying the same
        ' after the rebuild.
        Dim nodeIndex As Integer
        If TreeView1.SelectedNode.Level = 3 Then
            nodeIndex = TreeView1.SelectedNode.Parent.Index
        Else
            nodeIndex = TreeView1.SelectedNode.Index
        End If
        FillTreeView()
        TreeView1.Nodes(0).Nodes(0).Nodes(nodeIndex).Expand()
        RefreshDisplay()
        LoadTableData()

    End Sub


End Class
