Imports System.Reflection
Imports SDFviewer

' The export, import, report and plan screens, opened the way the main window's handlers open them,
' on files the tests write. No database can be opened here (the engine names are hidden), so what
' needs one ends in the code's own messages, which Answering closes.
Public Class ExportImportTests
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sdfviewer-exportimport")

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    <Fact>
    Public Sub ScriptExportListsTheTablesAndWritesWhatItHas()
        Dim target As String = Path.Combine(Folder, "script.txt")
        File.Delete(target)
        Dim listed As New List(Of String)
        WithMainForm(Sub(main)
                         AppHelpers.TableNames = New String() {"Orders"}
                         AppHelpers.DatabaseType = "4.0"
                         Dim seen = Answering(Sub() RunHandler(main, "OpenAboutDialog"),
                                              Sub(f)
                                                  Dim export = TryCast(f, ExportForm3)
                                                  If export Is Nothing Then f.Close() : Return
                                                  listed.AddRange(export.PageList.CheckedItems.Cast(Of String))
                                                  export.PathTextBox.Text = target
                                                  export.SummaryCheck.Checked = False
                                                  Later(f, AddressOf export.btnSave.PerformClick)
                                              End Sub)
                         Assert.Contains(AppHelpers.Resources.GetString("EXPORT_DONE"), seen)
                     End Sub)
        Assert.Equal(New String() {"Orders"}, listed)
        ' Only the table's opening tag could be built: its column list needs the database.
        Assert.Contains("Orders", File.ReadAllText(target))
    End Sub

    <Fact>
    Public Sub ScriptExportDisablesSaveWhenThePathIsCleared()
        Dim saveEnabled As Boolean = True
        WithMainForm(Sub(main)
                         AppHelpers.TableNames = New String() {"Orders"}
                         AppHelpers.DatabaseType = "4.0"
                         Answering(Sub() RunHandler(main, "OpenAboutDialog"),
                                   Sub(f)
                                       Dim export = TryCast(f, ExportForm3)
                                       If export Is Nothing Then f.Close() : Return
                                       export.PathTextBox.Text = Path.Combine(Folder, "script.txt")
                                       export.PathTextBox.Text = String.Empty
                                       saveEnabled = export.btnSave.Enabled
                                       f.Close()
                                   End Sub)
                     End Sub)
        Assert.False(saveEnabled)
    End Sub

    <Fact>
    Public Sub DelimiterFormGivesTheChosenDelimiterToTheTextExport()
        Dim chosen As String = Nothing
        OnUi(Sub()
                 ' As ExportTableToFile asks for the delimiter (its file dialog filter is hidden,
                 ' so the export itself stops there).
                 Answering(Sub()
                               If Global.SDFviewer.My.MyProject.Forms.OptionForm.ShowDialog() = DialogResult.OK Then
                                   chosen = Global.SDFviewer.My.MyProject.Forms.OptionForm.GetSelectedOption()
                               End If
                               Global.SDFviewer.My.MyProject.Forms.OptionForm.Close()
                           End Sub,
                           Sub(f)
                               DirectCast(f, OptionForm).OptionsComboBox.SelectedItem = ","
                               DirectCast(f, OptionForm).OkButton.PerformClick()
                           End Sub)
             End Sub)
        Assert.Equal(",", chosen)
    End Sub

    <Fact>
    Public Sub TextExportQuotesAValueWithALoneLineBreak()
        ' The export itself stops at its hidden file dialog filter, so the quoting of its values is
        ' called directly. The value holds a lone CR: under Mono a lone LF is the line break itself.
        Dim quoted As String = Nothing
        WithMainForm(Sub(main)
                         quoted = CStr(GetType(MainForm).GetMethod("QuoteExportValue", BindingFlags.NonPublic Or BindingFlags.Instance).
                                           Invoke(main, New Object() {"a" & vbCr & "b", ";"}))
                     End Sub)
        Dim quote As String = CallerValidator.brl(319868436)
        Assert.Equal(quote & "a" & vbCr & "b" & quote & ";", quoted)
    End Sub

    <Fact>
    Public Sub XmlExportWritesTheGridRows()
        Dim target As String = Path.Combine(Folder, "grid.xml")
        File.Delete(target)
        WithMainForm(Sub(main)
                         FillGrid(main)
                         Answering(Sub() RunHandler(main, "ExportToXml"), Sub(f) TypeFileName(f, target))
                     End Sub)
        Dim rows = XDocument.Load(target).Root.Elements("SubRecord").ToList()
        Assert.Equal("Ann", rows(0).Element("Name").Value)
        Assert.Equal("B,ob", rows(1).Element("Name").Value)
    End Sub

    ''' <summary>
    ''' Exports the grid, as prepare leaves the main window, to fileName through the export's own
    ''' handler and returns the document's root; the export must end without its "could not be
    ''' written" message. The export file setting is put back and the file deleted.
    ''' </summary>
    Private Function ExportedXmlRoot(ByVal fileName As String, ByVal prepare As Action(Of MainForm)) As XElement
        Dim target As String = Path.Combine(Folder, fileName)
        Dim exportFile As String = SettingsAccess.Settings.ExpFilename
        Try
            Dim seen As List(Of String) = Nothing
            WithMainForm(Sub(main)
                             prepare(main)
                             seen = Answering(Sub() RunHandler(main, "ExportToXml"), Sub(f) TypeFileName(f, target))
                         End Sub)
            Assert.DoesNotContain(seen, Function(m) m.StartsWith(AppHelpers.Resources.GetString("1002")))
            Return XDocument.Load(target).Root
        Finally
            SettingsAccess.Settings.ExpFilename = exportFile
            SettingsAccess.Settings.Save()
            File.Delete(target)
        End Try
    End Function

    <Fact>
    Public Sub XmlExportOfQueryResultsKeepsTheQueryAndTheColumnHeaders()
        Dim root As XElement = ExportedXmlRoot("query.xml", Sub(main)
                                                                FillGrid(main)
                                                                main.GetRecordsGrid().Columns(0).HeaderText = "Unit (kg)"
                                                                main.GetRecordsGrid().Columns(1).HeaderText = "2nd"
                                                                main.GetStatusLabel2().Text = AppHelpers.Resources.GetString("1003")
                                                                main.QueryTextBox.Text = "SELECT 1 -- note"
                                                            End Sub)
        Assert.Equal("SQLTable", root.Name.LocalName)
        Assert.Contains("note", root.Nodes().OfType(Of XComment).Single().Value)
        Dim headers = root.Element("SubRecord").Elements().Select(Function(x) Xml.XmlConvert.DecodeName(x.Name.LocalName))
        Assert.Equal(New String() {"Unit_(kg)", "2nd"}, headers)
    End Sub

    <Fact>
    Public Sub XmlExportOfATableWithoutRowsWritesAnEmptyDocument()
        Dim root As XElement = ExportedXmlRoot("empty.xml", Sub(main)
                                                                Dim table As New DataTable
                                                                table.Columns.Add("Name", GetType(String))
                                                                Dim grid As DataGridView = main.GetRecordsGrid()
                                                                grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                                                                grid.DataSource = table
                                                                ' As a table opened from the tree leaves them (query results leave another status).
                                                                main.CurrentFileName = "2019 Sales (old)"
                                                                main.GetStatusLabel2().Text = ": " & main.CurrentFileName
                                                            End Sub)
        ' The whole name is encoded, so the digits after the prefix stay as they are.
        Assert.Equal(Xml.XmlConvert.EncodeLocalName("sdfviewtable2019_Sales_(old)"), root.Name.LocalName)
        Assert.Empty(root.Elements("SubRecord"))
    End Sub

    <Fact>
    Public Sub ExcelExportEndsInItsMessageWithoutExcel()
        WithMainForm(Sub(main)
                         FillGrid(main)
                         Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                         Dim seen = Answering(Sub() RunHandler(main, "ExportToExcel"))
                         Assert.Single(seen)
                         Assert.StartsWith(AppHelpers.Resources.GetString("1083"), seen(0))
                         Assert.Equal(culture, Threading.Thread.CurrentThread.CurrentCulture)
                     End Sub)
    End Sub

    <Fact>
    Public Sub ImportShowsTheColumnsOfACsvFile()
        Dim source As String = Path.Combine(Folder, "people.csv")
        File.WriteAllLines(source, {"Id;Name", "1;Ann", "2;Bob", "3"})
        Dim grid As List(Of String()) = Nothing
        WithMainForm(Sub(main)
                         ImportFromFolder(source)
                         Answering(Sub() RunHandler(main, "ShowHelpDialog"),
                                   Sub(f)
                                       Dim import = TryCast(f, ImportForm)
                                       If import Is Nothing Then TypeFileName(f, source) : Return
                                       Later(f, Sub()
                                                    import.BrowseButton.PerformClick()
                                                    grid = Cells(import.PreviewGrid)
                                                End Sub)
                                   End Sub)
                     End Sub)
        Assert.Equal(New String() {"Id", "Name"}, grid(1))
        Assert.Equal(New String() {"2", "Bob"}, grid(3))
        Assert.Equal(New String() {"3", Nothing}, grid(4))
    End Sub

    <Fact>
    Public Sub ImportShowsTheColumnsOfAnXmlFile()
        Dim source As String = Path.Combine(Folder, "people.xml")
        File.WriteAllText(source, "<people><person><Id>1</Id><Name>Ann</Name></person><person><Id>2</Id><Name>Bob</Name></person></people>")
        Dim grid As List(Of String()) = Nothing
        WithMainForm(Sub(main)
                         ImportFromFolder(source)
                         Answering(Sub() RunHandler(main, "ShowNewItemDialog"),
                                   Sub(f)
                                       Dim import = TryCast(f, ImportForm)
                                       If import Is Nothing Then TypeFileName(f, source) : Return
                                       Later(f, Sub()
                                                    import.BrowseButton.PerformClick()
                                                    grid = Cells(import.PreviewGrid)
                                                End Sub)
                                   End Sub)
                     End Sub)
        Assert.Equal(New String() {"Id", "Name"}, grid(1))
        Assert.Equal(New String() {"1", "Ann"}, grid(2))
    End Sub

    <Fact>
    Public Sub ImportOfAnExcelSheetEndsInItsMessageWithoutExcel()
        Dim source As String = Path.Combine(Folder, "people.xlsx")
        File.WriteAllText(source, String.Empty)
        Dim seen As List(Of String) = Nothing
        Dim caption As String = Nothing
        WithMainForm(Sub(main)
                         ImportFromFolder(source)
                         seen = Answering(Sub() RunHandler(main, "ShowDetailsDialog"),
                                          Sub(f)
                                              Dim import = TryCast(f, ImportForm)
                                              If import Is Nothing Then TypeFileName(f, source) : Return
                                              Later(f, Sub()
                                                           import.BrowseButton.PerformClick()
                                                           caption = import.Text
                                                       End Sub)
                                          End Sub)
                     End Sub)
        Assert.Equal(ResourceStrings.GetString("Text"), caption)
        Assert.Contains("Cannot create ActiveX component.", seen)
    End Sub

    <Fact>
    Public Sub AccessImportEndsInTheEngineMessageWithoutAConnection()
        Dim source As String = Path.Combine(Folder, "shop.mdb")
        File.WriteAllText(source, String.Empty)
        Dim connection As Object = "unset"
        Dim exportEnabled As Boolean = True
        WithMainForm(Sub(main)
                         Dim seen = Answering(Sub() RunHandler(main, "OnOpenOptionsClick"),
                                              Sub(f)
                                                  Dim access = TryCast(f, SchemaExportForm)
                                                  If access Is Nothing Then f.Close() : Return
                                                  access.DatabasePathTextBox.Text = source
                                                  Later(f, Sub()
                                                               access.ConnectButton.PerformClick()
                                                               connection = GetType(SchemaExportForm).GetField("oleDBConn", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(access)
                                                               exportEnabled = access.ExportButton.Enabled
                                                           End Sub)
                                              End Sub)
                         Assert.Contains(seen, Function(m) m.StartsWith("No Access database engine"))
                     End Sub)
        Assert.Null(connection)
        Assert.False(exportEnabled)
    End Sub

    <Fact>
    Public Sub ReportKeepsItsGeneralPartSavesItAndPrintsOnePage()
        Dim target As String = Path.Combine(Folder, "report.rtf")
        File.Delete(target)
        WithMainForm(Sub(main)
                         Answering(Sub() RunHandler(main, "OpenViewerForm"))
                         Dim report As SystemReportForm = Application.OpenForms.OfType(Of SystemReportForm).Single()
                         Try
                             Assert.Contains("Database File: ", report.ReportTextBox.Text)
                             Answering(Sub() report.SaveButton.PerformClick(), Sub(f) TypeFileName(f, target))
                             Assert.StartsWith("{\rtf", File.ReadAllText(target))
                             Assert.False(PrintOnePage(report, "PrintTextBox_PrintPage"))
                         Finally
                             report.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub PlanViewerShowsSavesAndPrintsTheXml()
        Dim target As String = Path.Combine(Folder, "plan.xml")
        File.Delete(target)
        Dim plan As String = "<plan><step id=""1""/></plan>"
        OnUi(Sub()
                 Dim viewer As New XmlViewerForm
                 viewer.SetXmlContent(plan)
                 viewer.Show()
                 Try
                     Assert.Contains("  <step id=""1"" />", viewer.XmlTextBox.Text)
                     Answering(Sub() viewer.SaveButton.PerformClick(), Sub(f) TypeFileName(f, target))
                     Assert.Equal(plan, File.ReadAllText(target))
                     Assert.False(PrintOnePage(viewer, "PrintPage"))
                 Finally
                     viewer.Close()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub PlanViewerWithXmlThatDoesNotParse_ReportsIt_AndCtrlCCopiesNothing()
        OnUi(Sub()
                 Dim viewer As New XmlViewerForm
                 viewer.SetXmlContent("<plan>")
                 Dim seen = Answering(AddressOf viewer.Show)
                 Try
                     Assert.Single(seen)
                     Assert.Equal(String.Empty, viewer.XmlTextBox.Text)
                     viewer.GetType().GetMethod("QuickCopyKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer, New Object() {viewer, New KeyEventArgs(Keys.Control Or Keys.C)})
                 Finally
                     viewer.Close()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub EveryScreenShowsItsControlsInsideItsWindowWithoutOverlap()
        OnUi(Sub()
                 ' The script export lists the tables of an open database.
                 AppHelpers.TableNames = New String() {"Orders"}
                 AppHelpers.DatabaseType = "4.0"
                 Try
                     For Each screen As Form In New Form() {New ExportForm, New ExportForm3, New OptionForm, New ImportForm, New SchemaExportForm, New SystemReportForm, New XmlViewerForm}
                         Answering(Sub()
                                       screen.Show()
                                       Application.DoEvents()
                                   End Sub)
                         Try
                             CheckLayout(screen)
                         Finally
                             screen.Close()
                         End Try
                     Next
                 Finally
                     AppHelpers.TableNames = Nothing
                     AppHelpers.DatabaseType = Nothing
                     Global.SDFviewer.My.MyProject.Forms.MainForm = Nothing
                 End Try
             End Sub)
    End Sub

    ' Runs a page of the form's print handler on a bitmap (no printer is installed here) and
    ' returns whether the handler asks for another page.
    Private Shared Function PrintOnePage(ByVal form As Form, ByVal handler As String) As Boolean
        Using page As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(page)
            Dim e As New System.Drawing.Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New System.Drawing.Printing.PageSettings())
            form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {Nothing, e})
            Return e.HasMorePages
        End Using
    End Function

    Private Shared Sub CheckLayout(ByVal parent As Control)
        Dim shown = parent.Controls.Cast(Of Control).Where(Function(c) c.Visible).ToList()
        For Each c As Control In shown
            Assert.True(parent.ClientRectangle.Contains(c.Bounds), parent.Name & "." & c.Name & " lies outside " & parent.Name)
            Assert.False(shown.Any(Function(o) o IsNot c AndAlso o.Bounds.IntersectsWith(c.Bounds)), parent.Name & "." & c.Name & " overlaps another control")
            If Not TypeOf c Is DataGridView AndAlso Not TypeOf c Is NumericUpDown Then CheckLayout(c)
        Next
    End Sub

    ' The main window the handlers belong to (not shown: the handlers run without it on screen).
    ' Exceptions that escape a handler on the UI thread fail the test.
    Private Shared Sub WithMainForm(ByVal test As Action(Of MainForm))
        Dim escaped As New List(Of Exception)
        Dim record As New Threading.ThreadExceptionEventHandler(Sub(sender, e) escaped.Add(e.Exception))
        OnUi(Sub()
                 Dim main As MainForm = Global.SDFviewer.My.MyProject.Forms.MainForm
                 AddHandler Application.ThreadException, record
                 Try
                     test(main)
                 Finally
                     RemoveHandler Application.ThreadException, record
                     AppHelpers.TableNames = Nothing
                     AppHelpers.DatabaseType = Nothing
                     Global.SDFviewer.My.MyProject.Forms.MainForm = Nothing
                 End Try
             End Sub)
        Assert.Empty(escaped)
    End Sub

    ' Clicks that open further dialogs run once the answer has returned and no other dialog (such
    ' as a message of the form's Load) is open, so that Answering sees the dialogs they open; the
    ' dialog is closed afterwards in any case.
    Private Shared Sub Later(ByVal dialog As Form, ByVal action As Action)
        WhenReady(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(o) o IsNot dialog AndAlso o.Modal AndAlso o.Visible),
                  Sub()
                      Try
                          action()
                      Finally
                          If Not dialog.IsDisposed Then dialog.Close()
                      End Try
                  End Sub)
    End Sub

    ' The open dialog starts in the folder of the last import: the test's own folder, which Mono's
    ' dialog lists at once (closing it while a large folder is still being listed hangs Mono).
    Private Shared Sub ImportFromFolder(ByVal source As String)
        Global.SDFviewer.My.MySettings.Default.ImportFilename = source
    End Sub

    Private Shared Sub FillGrid(ByVal main As MainForm)
        Dim table As New DataTable
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.Rows.Add(1, "Ann")
        table.Rows.Add(2, "B,ob")
        ' Mono's DataGridView cannot bind while its columns size to the displayed cells (the new
        ' row has no cells yet when the first column comes), so the binding is made without it.
        Dim grid As DataGridView = main.GetRecordsGrid()
        Dim sizing As DataGridViewAutoSizeColumnsMode = grid.AutoSizeColumnsMode
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        grid.DataSource = table
        grid.AutoSizeColumnsMode = sizing
    End Sub

    Private Shared Function Cells(ByVal grid As DataGridView) As List(Of String())
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()).ToList()
    End Function

    ' Types the file name into an open or save dialog (Mono's own form, also when the code keeps
    ' no reference to the dialog) and presses its button. Any other window (a message box) is
    ' closed.
    Private Shared Sub TypeFileName(ByVal dialog As Form, ByVal fileName As String)
        Dim controls = Descendants(dialog)
        Dim accept As Button = controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Save" OrElse b.Text = "Open")
        If accept Is Nothing Then dialog.Close() : Return
        controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        accept.PerformClick()
    End Sub

    Private Shared Function Descendants(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(Descendants(c))
        Next
        Return all
    End Function
End Class
