' Implements the main form's startup sequence and its two exports of the records grid. When the
' form is first shown, it reopens the stored database if one is set, checks the license, and then
' either adjusts the menus or asks the user to register. It then attaches autocompletion to the
' query box. The Excel export drives Excel through late-bound COM under invariant culture, writes
' the grid into a single sheet and saves it in a format chosen from Excel's version and the picked
' extension. The XML export writes one element per grid row with one child per column. Both
' exports share the save dialog, remember the last file in settings and open the result
' afterwards.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports SQLTextBoxNS
Imports System.Runtime.InteropServices

Partial Public NotInheritable Class MainForm
    Inherits Form

    ''' <summary>
    ''' Runs on Shown rather than Load, so the form is already visible when message boxes and
    ''' dialogs appear. The order matters: database restore first, then the license check (which may
    ''' close the form), then autocomplete setup.
    ''' </summary>
    Private Sub OnFormLoad2(sender As Object, e As EventArgs) Handles Me.Shown

        ' A resource message is shown only when the install mode is standalone and the machine's
        ' domain differs from the fixed name.
        If NativeMethods.GetInstallationMode() = "Standalone" AndAlso NativeMethods.GetDomainName() <> "BRITERIA" Then MessageBox.Show(AppHelpers.Resources.GetString("1001"),
                                                                                         AppHelpers.Resources.GetString("1056"),
                                                                                         MessageBoxButtons.OK)

        ' The stored database is reopened only when a path is set and the file still exists. The
        ' backup option is handled before the connection is made.
        If AppHelpers.DatabasePath <> String.Empty Then
            If System.IO.File.Exists(AppHelpers.DatabasePath) Then
                HandleBackupOption()

                Try
                    AppHelpers.ConnectToDatabase(AppHelpers.DatabasePath)

                    ' Only these three database types are accepted. Any other type clears the path
                    ' and password, so the rest of the form behaves as if no database were open.
                    If AppHelpers.DatabaseType = "MonthlyStats" OrElse AppHelpers.DatabaseType = "MetricsAndDemographics" OrElse AppHelpers.DatabaseType = "ReadingsWaste" Then
                        RebuildTree()
                        ResetView()
                        LoadColumnGrids()
                    Else

                        AppHelpers.DatabasePath = String.Empty
                        AppHelpers.DatabasePassword = String.Empty

                    End If
                Catch

                    ' A failed connection is treated like an unsupported type: path and password
                    ' are cleared.
                    AppHelpers.DatabasePath = String.Empty
                    AppHelpers.DatabasePassword = String.Empty
                Finally

                    ' Runs on every outcome, so the status item chosen by CallerValidator.brl
                    ' shows either the open path or an empty string.
                    StatusStrip1.Items(CallerValidator.brl(319821103)).Text = AppHelpers.DatabasePath
                End Try
            End If
        End If

        UpdateFileSizeLabel()

        Call AppHelpers.CheckLicense()

        If AppHelpers.LicenseState = 1 Then
            ' Takes two characters at offset 11 of StatusMessage as a number, so the message must
            ' be at least 13 characters long or Substring throws. Val yields 0 for non-digits,
            ' which also opens the dialog.
            If CInt(Val(AppHelpers.StatusMessage.Substring(11, 2))) < 12 Then

                Dim NewName As New AboutForm()
                NewName.MessageLabel.Text = AppHelpers.StatusMessage
                NewName.ShowDialog()

            End If

            ' The window title becomes the status message followed by a fixed suffix.
            Text = "" + AppHelpers.StatusMessage + " SDF View-er"

        End If

        ' A licence state of 2 hides these two menu entries. MenuEntry42 is the help link handled
        ' below.
        If AppHelpers.LicenseState = 2 Then
            MenuEntry41.Visible = False
            MenuEntry42.Visible = False
        End If

        If AppHelpers.LicenseState = 0 Then
            ' With no licence, the registration dialog runs first. The name and key it saved in
            ' settings are then copied back before the licence is checked a second time.
            Dim Registration As New RegistrationForm()
            Registration.ShowDialog()

            AppHelpers.RegisteredName = SettingsAccess.Settings.Name
            AppHelpers.RegistrationKey = SettingsAccess.Settings.KeyString

            Call AppHelpers.CheckLicense()

            ' If registration still did not produce a licence, the user is told and the form is
            ' closed.
            If AppHelpers.LicenseState = 0 Then
                MessageBox.Show(String.Format(AppHelpers.Resources.GetString("1067"), Environment.NewLine) & Environment.NewLine & Environment.NewLine &
                                AppHelpers.Resources.GetString("1063") & " SDF View-er ®Lanrevik.", AppHelpers.Resources.GetString("1062"),
                                MessageBoxButtons.OK)
                Close()
            End If

            If AppHelpers.LicenseState = 2 Then
                MenuEntry41.Visible = False
                MenuEntry42.Visible = False
                MenuSeparator08.Visible = False
            End If

        End If

        ' Suggestions appear once two characters have been typed. Each word in _autocompleteWords
        ' becomes one item.
        _autocompleteMenu = New AutocompleteMenu(QueryTextBox) With {.MinFragmentLength = 2}

        Dim items = New List(Of AutocompleteItem)

        For Each Vocabulary In _autocompleteWords
            items.Add(New AutocompleteItem(Vocabulary))
        Next

        _autocompleteMenu.Items.SetAutocompleteItems(items)
    End Sub

    ''' <summary>
    ''' Shell execution opens HelpFile.pdf, relative to the current working directory, with whatever
    ''' program is associated with PDF files. Any failure, such as a missing file or no viewer, is
    ''' shown as a message.
    ''' </summary>
    Private Sub OpenHelpLink(sender As Object, e As EventArgs) Handles MenuEntry42.Click
        Try
            With New Process()
                .StartInfo.UseShellExecute = True
                .StartInfo.FileName = "HelpFile.pdf"
                .Start()
            End With
        Catch ex As Exception
            Call MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub ExportToExcel(sender As Object, e As EventArgs) Handles MenuEntry18.Click
        Dim VIn As Integer
        Dim VEx As String
        Dim Vn As Long
        Dim Vwbk, Vwsh As Object
        Dim VFN As String
        Dim Vn2 As Long
        Dim VApp As Object
        Dim VPath As String
        Dim VerIn As Integer

        ' Invariant culture is set before any COM call and restored on every exit path below, so
        ' numbers and dates cross into Excel in one fixed format.
        Try
            AppHelpers.UseInvariantCulture()

            VApp = CreateObject("Excel.Application")

            ' Vwbk first holds the Workbooks collection and is then replaced by the new workbook.
            ' One worksheet is added to it.
            Vwbk = VApp.Workbooks
            Vwbk = VApp.Workbooks.Add

            Vwsh = Vwbk.Worksheets.Add

            Application.DoEvents()

            ' VerIn later decides which file formats are offered and how the workbook is saved.
            VerIn = Vwbk.Application.Version
        Catch ex As Exception
            ' Reached when Excel cannot be started or automated. References are dropped and
            ' collected before leaving, because there is nothing to quit.
            MessageBox.Show(AppHelpers.Resources.GetString("1083") + Environment.NewLine + Environment.NewLine + ex.Message,
                            AppHelpers.Resources.GetString("1086"), MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)

            AppHelpers.RestoreCulture()

            VApp = Nothing
            Vwbk = Nothing
            Vwsh = Nothing
            GC.Collect()
            Exit Sub
        End Try

        VPath = SettingsAccess.Settings.ExpFilename

        ' If GetDirectoryName throws, VPath keeps the full stored name. If it returns Nothing, the
        ' next check still falls back, because in VB Nothing compares equal to String.Empty.
        Try
            VPath = Path.GetDirectoryName(VPath)
        Catch
        End Try

        If VPath = String.Empty Then VPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        GetExportDialog.InitialDirectory = VPath
        GetExportDialog.FileName = CurrentFileName

        ' Excel versions below 9 are refused, and the opened workbook and application are shut
        ' down.
        If Val(Vwbk.Application.Version) < 9 Then
            MessageBox.Show(AppHelpers.Resources.GetString("1083"), AppHelpers.Resources.GetString("1086"), MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Vwbk.Close(SaveChanges:=False)
            Call VApp.Quit()
            AppHelpers.RestoreCulture()
            Exit Sub
        End If

        ' Excel below version 12 is offered only .xls. Newer versions get four formats, with .xlsx
        ' as the default.
        If VerIn < 12 Then
            GetExportDialog.DefaultExt = "xls"
            GetExportDialog.Filter = "Excel 97-2003 Workbook (*.xls)|*.xls"
        Else
            GetExportDialog.DefaultExt = "xlsx"
            GetExportDialog.Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm|Excel Binary Workbook (*.xlsb)|*.xlsb|Excel 97-2003 Workbook (*.xls)|*.xls"
        End If

        GetExportDialog.OverwritePrompt = False

        If GetExportDialog.ShowDialog() <> DialogResult.Cancel Then
            SettingsAccess.Settings.ExpFilename = GetExportDialog.FileName
            Call SettingsAccess.Settings.Save()

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Try
                ' In query mode the sheet name is fixed. Otherwise it is derived from
                ' CurrentFileName with known prefixes and the title suffix removed.
                Select Case GetStatusLabel2.Text
                    Case AppHelpers.Resources.GetString("1003")
                        VEx = "FromSQL" + AppHelpers.Resources.GetString("1005")

                    Case Else

                        VEx = CurrentFileName
                        VEx = VEx.Replace("CamaLog:", String.Empty)
                        VEx = VEx.Replace("SDFViewLog:", String.Empty)
                        VEx = VEx.Replace("Camalog", String.Empty)
                        VEx = VEx.Replace("SDFView", String.Empty)
                        VEx = VEx.Replace("Camalog:", String.Empty)
                        VEx = VEx.Replace("SDFViewLog_", String.Empty)
                        VEx = VEx.Replace(" SDF View-er", String.Empty)

                        ' Keeps the sheet name within Excel's 31-character limit. For example, a
                        ' 40-character name becomes its first 28 characters plus "...", which is
                        ' exactly 31.
                        If VEx.Length > 31 Then VEx = VEx.Substring(0, 28) + "..."

                        If VEx.Length = 0 Then VEx = "FromSQL" + AppHelpers.Resources.GetString("1004")

                End Select

                Vwsh.Name = VEx

                ' Every sheet except the new one is deleted. Walking down from the count keeps the
                ' remaining indices valid. Index 0 and any sheet Excel refuses to delete throw,
                ' and that error is ignored.
                VIn = Vwbk.sheets.count

                For Vn = VIn To 0 Step -1
                    Try

                        If Vwbk.Worksheets(Vn).Name <> VEx Then
                            Vwbk.Worksheets(Vn).Delete()
                        End If
                    Catch

                    End Try
                Next

                Cursor = Cursors.WaitCursor
                ProgressBar1.Visible = True
                ProgressBar1.Maximum = GetRecordsGrid.ColumnCount - 1

                For VIn = 0 To GetRecordsGrid.ColumnCount - 1
                    ProgressBar1.Value = VIn

                    ' Row 1 holds the headers and data starts at row 2. Excel cells are 1-based,
                    ' so grid column VIn goes to sheet column VIn + 1.
                    Vwsh.Cells(1, VIn + 1).Value = GetRecordsGrid.Columns(VIn).HeaderText

                    ' Dates are formatted as dd/MM/yyyy only while they are written out. The loop
                    ' end below puts back the format held in AppHelpers.DateTimeDisplayFormat, and both steps
                    ' are skipped when that is empty.
                    If AppHelpers.DateTimeDisplayFormat <> String.Empty Then
                        If GetRecordsGrid.Columns(VIn).ValueType.Name.ToString = "DateTime" Then _
                            GetRecordsGrid.Columns(VIn).DefaultCellStyle.Format = "dd/MM/yyyy"
                    End If


                    Dim VIsDat = GetRecordsGrid.Columns(VIn).ValueType.Name.ToString = "DateTime"
                    Dim VIsNum = GetRecordsGrid.Columns(VIn).ValueType.Name.ToString = "Double"

                    ' The test reads row 0, so the grid must have at least one row. Columns whose
                    ' first cell formats as a byte array keep their header but get no data.
                    If GetRecordsGrid.Rows(0).Cells(VIn).FormattedValueType.ToString <> "System.Byte[]" _
                        AndAlso GetRecordsGrid.Rows(0).Cells(VIn).FormattedValueType.ToString <> String.Empty _
                        Then

                        For Vn = 0 To GetRecordsGrid.RowCount - 1

                            If VIsDat Then

                                Try
                                    ' Dates are written as their formatted text, using the
                                    ' temporary dd/MM/yyyy format set above.
                                    Vwsh.Cells(Vn + 2, VIn + 1).Value = GetRecordsGrid.Rows(Vn).Cells(VIn).FormattedValue
                                Catch
                                End Try

                            Else

                                If VIsNum Then

                                    Try
                                        ' A leading apostrophe makes Excel store the Double as
                                        ' text. Under invariant culture the concatenation uses a
                                        ' dot as decimal separator, so 3.5 is written as '3.5.
                                        Vwsh.Cells(Vn + 2, VIn + 1).Value = "'" & GetRecordsGrid.Rows(Vn).Cells(VIn).Value
                                    Catch
                                        Vwsh.Cells(Vn + 2, VIn + 1).Value = "'" &
                                                                             GetRecordsGrid.Rows(Vn).Cells(VIn).Value.
                                                                                 ToString
                                    End Try

                                Else

                                    Try
                                        ' Any other value is handed to Excel as is. If Excel
                                        ' rejects it, its string form is written instead.
                                        Vwsh.Cells(Vn + 2, VIn + 1).Value = GetRecordsGrid.Rows(Vn).Cells(VIn).Value
                                    Catch
                                        Vwsh.Cells(Vn + 2, VIn + 1).Value = GetRecordsGrid.Rows(Vn).Cells(VIn).Value.
                                            ToString
                                    End Try

                                End If

                            End If


                        Next
                    End If

                    If AppHelpers.DateTimeDisplayFormat <> String.Empty Then
                        If GetRecordsGrid.Columns(VIn).ValueType.Name.ToString = "DateTime" Then _
                        GetRecordsGrid.Columns(VIn).
                            DefaultCellStyle.Format = AppHelpers.DateTimeDisplayFormat
                    End If


                Next

                ProgressBar1.Visible = False
                Cursor = Cursors.Default

                Vwsh.Cells.Select()

                VFN = String.Empty
                ' Vn2 is passed as the SaveAs FileFormat. Before version 12 the extension is
                ' always forced to .xls. Afterwards it follows the chosen file's extension, and an
                ' unlisted extension gets the same value as .xls.
                Select Case VerIn
                    Case < 12
                        VFN = ".xls"
                        Vn2 = -4143
                    Case Else
                        VFN = System.IO.Path.GetExtension(GetExportDialog.FileName)

                        Select Case VFN
                            Case ".xls"
                                Vn2 = 56
                            Case ".xlsm"
                                Vn2 = 51
                            Case ".xlsx"
                                Vn2 = 52
                            Case ".xlsb"
                                Vn2 = 50
                            Case Else
                                Vn2 = 56
                        End Select
                End Select

                With Vwbk
                    ' The path's extension is replaced by VFN, so the saved file always matches
                    ' the format used. The workbook is then closed without saving a second time.
                    .SaveAs(System.IO.Path.ChangeExtension(GetExportDialog.FileName, VFN), FileFormat:=Vn2)
                    .Close(SaveChanges:=False)
                End With

                Call VApp.Quit()

                ' COM references are released after Quit, sheet first and application last, so the
                ' Excel process is not kept alive by this form.
                Marshal.ReleaseComObject(Vwsh)
                Marshal.ReleaseComObject(Vwbk)
                Marshal.ReleaseComObject(VApp)
            Catch ex As Exception
                MessageBox.Show(AppHelpers.Resources.GetString("1002") + Environment.NewLine + Environment.NewLine + ex.Message,
                                AppHelpers.Resources.GetString("1086"), MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            Finally

                ' Runs after both success and failure, so culture and references are always reset.
                AppHelpers.RestoreCulture()

                VApp = Nothing
                Vwbk = Nothing
                Vwsh = Nothing
                GC.Collect()

            End Try

            Cursor = Cursors.Default

            Try
                ' Tries to open the exported file with its associated program even after an export
                ' error. A failure to open is ignored.
                Diagnostics.Process.Start(GetExportDialog.FileName)
            Catch

            End Try
        Else
            ' On cancel, the workbook that was created is closed unsaved and Excel is shut down.
            Vwbk.Close(SaveChanges:=False)
            Call VApp.Quit()
            AppHelpers.RestoreCulture()
        End If

    End Sub

    Private Sub ExportToXml(sender As Object, e As EventArgs) Handles MenuEntry19.Click
        Dim VPath As String
        Dim Vwrite As XmlTextWriter
        Dim VI2 As Integer

        VPath = SettingsAccess.Settings.ExpFilename

        Try
            VPath = Path.GetDirectoryName(VPath)
        Catch
        End Try

        If VPath = String.Empty Then VPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        GetExportDialog.InitialDirectory = VPath
        GetExportDialog.FileName = CurrentFileName
        GetExportDialog.DefaultExt = "xml"
        GetExportDialog.Filter = "XML Files (*.xml)|*.xml"
        GetExportDialog.OverwritePrompt = False

        If GetExportDialog.ShowDialog() <> DialogResult.Cancel Then
            SettingsAccess.Settings.ExpFilename = GetExportDialog.FileName
            Call SettingsAccess.Settings.Save()

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Vwrite = Nothing

            Try
                ' The file is written in UTF-16 and indented by four spaces.
                ' WriteStartDocument(True) marks the document as standalone.
                Vwrite = New XmlTextWriter(GetExportDialog.FileName, Encoding.Unicode) With {
                    .Formatting = Formatting.Indented,
                    .Indentation = 4
                }

                Vwrite.WriteStartDocument(True)

                Select Case GetStatusLabel2.Text
                    Case AppHelpers.Resources.GetString("1003")
                        Vwrite.WriteStartElement("SQLTable")
                        ' The query text is kept as an XML comment. Each hyphen is followed by a
                        ' space because a comment may not contain "--", so "a--b" becomes "a- -
                        ' b".
                        Vwrite.WriteComment(QueryTextBox.Text.Replace("-", "- "))
                    Case Else
                        Vwrite.WriteStartElement(SanitizeElementName("sdfviewtable" + CurrentFileName))
                End Select

                Cursor = Cursors.WaitCursor
                ProgressBar1.Visible = True
                ' The last grid row is not exported; both the progress maximum (never below 0) and
                ' the loop stop at RowCount - 2.
                ProgressBar1.Maximum = Math.Max(0, GetRecordsGrid.RowCount - 2)

                ' Each grid row becomes one SubRecord element. For example, with RowCount 5 the
                ' loop runs over rows 0 to 3.
                For IRow = 0 To GetRecordsGrid.RowCount - 2
                    ProgressBar1.Value = IRow

                    Vwrite.WriteStartElement("SubRecord")

                    For VI2 = 0 To GetRecordsGrid.ColumnCount - 1

                        ' As in the Excel export, the byte-array test uses row 0. Binary columns
                        ' get no element at all.
                        If GetRecordsGrid.Rows(0).Cells(VI2).FormattedValueType.ToString <> "System.Byte[]" _
                            Then
                            Vwrite.WriteStartElement(SanitizeElementName(GetRecordsGrid.Columns(VI2).HeaderText))

                            Try
                                ' A cell whose formatted value cannot be written as a string
                                ' becomes an empty element instead of stopping the export.
                                Vwrite.WriteString(GetRecordsGrid.Rows(IRow).Cells(VI2).FormattedValue)
                            Catch
                                Vwrite.WriteString(String.Empty)
                            End Try

                            Vwrite.WriteEndElement()
                        End If
                    Next

                    Vwrite.WriteEndElement()
                Next

                Vwrite.WriteEndElement()

                ProgressBar1.Visible = False
                Cursor = Cursors.Default

                Vwrite.WriteEndDocument()
            Catch ex As Exception
                MessageBox.Show(AppHelpers.Resources.GetString("1002") + Environment.NewLine + Environment.NewLine + ex.Message,
                                AppHelpers.Resources.GetString("1086"), MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            Finally
                ' Closing in Finally flushes and releases the file even when writing failed part
                ' way.
                If Vwrite IsNot Nothing Then Vwrite.Close()
            End Try

            Cursor = Cursors.Default

            Try
                Diagnostics.Process.Start(GetExportDialog.FileName)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Spaces are replaced, for example "Order Date" becomes "Order_Date", and other characters
    ''' not allowed in an XML name are encoded.
    ''' </summary>
    Private Function SanitizeElementName(ByVal Vnst As String) As String
        ' Replacing spaces first gives readable underscores instead of _x0020_ escapes. A leading
        ' digit is still escaped, so "1st Name" becomes "_x0031_st_Name".
        Return XmlConvert.EncodeLocalName(Vnst.Replace(" "c, "_"c))
    End Function

    ''' <summary>
    ''' Opens RegionSelectorForm as a modal dialog.
    ''' </summary>
    Private Sub ShowAboutDialog(sender As Object, e As EventArgs) Handles MenuEntry44.Click
        Dim Aut = New RegionSelectorForm()
        Aut.ShowDialog()
    End Sub

End Class
