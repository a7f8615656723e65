Imports System.Reflection
Imports System.Text
Imports SDFviewer

' New database, copy/compact, options, locale, registration and the About and reminder screens,
' each opened by the main window's own handler and worked through its own buttons.
Public Class DatabaseToolsTests

    <Fact>
    Public Sub NewDatabase_IsCreatedByTheEngineAtTheChosenPath()
        Dim target As String = Path.Combine(Path.GetTempPath(), "new-" & Guid.NewGuid().ToString("N") & ".sdf")
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         Answering(Sub() RunHandler(main, "OnOpenFileClicked"),
                                   Sub(f)
                                       If IsFormOf(main.ExportDialog, f) Then
                                           ChooseFile(main.ExportDialog, target)
                                       ElseIf TypeOf f Is ExportOptionsForm2 Then
                                           Dim dlg = DirectCast(f, ExportOptionsForm2)
                                           ' Create is enabled once the file dialog has returned a new name.
                                           WhenReady(Function() dlg.btnCreate.Enabled, Sub() dlg.btnCreate.PerformClick())
                                       Else
                                           f.Close()
                                       End If
                                   End Sub)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)

            Assert.True(File.Exists(target))
            Assert.Equal("SQLite format 3", Encoding.ASCII.GetString(File.ReadAllBytes(target), 0, 15))
        Finally
            AppHelpers.DatabasePath = String.Empty
            File.Delete(target)
        End Try
    End Sub

    <Fact>
    Public Sub CopyDatabase_EndsInTheCodesOwnMessage()
        Dim source As String = Path.Combine(Path.GetTempPath(), "copy-" & Guid.NewGuid().ToString("N") & ".sdf")
        File.WriteAllBytes(source, New Byte(63) {})
        Dim saveEnabled As Boolean
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         AppHelpers.DatabasePath = source
                         Dim seen = Answering(Sub() RunHandler(main, "HandleViewClick"),
                                              Sub(f)
                                                  Dim dlg = TryCast(f, ExportForm2)
                                                  If dlg Is Nothing Then
                                                      f.Close()
                                                  Else
                                                      saveEnabled = dlg.SaveButton.Enabled
                                                      ' Clicked after this answer returns, so that its message is answered too.
                                                      dlg.BeginInvoke(New Action(Sub()
                                                                                     dlg.SaveButton.PerformClick()
                                                                                     dlg.Close()
                                                                                 End Sub))
                                                  End If
                                              End Sub)
                         ' The screen, then the message for a file of no known engine version.
                         Assert.Equal(2, seen.Count)
                     Finally
                         AppHelpers.DatabasePath = String.Empty
                         CloseMainForm()
                     End Try
                 End Sub)
            Assert.True(saveEnabled)
        Finally
            File.Delete(source)
        End Try
    End Sub

    <Fact>
    Public Sub Options_AreSavedAndAppliedToTheMainWindowAfterARestart()
        Dim saved As New Dictionary(Of String, Object)
        For Each name In {"Autosize", "DateTimeFormat", "Font", "ClearParam", "DefaultDatabaseLoc"}
            saved(name) = SettingsAccess.Settings(name)
        Next
        Dim fontLabelText As String = Nothing
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         Answering(Sub() RunHandler(main, "OpenOptionsDialog"),
                                   Sub(f)
                                       Dim dlg = TryCast(f, SettingsForm)
                                       If dlg Is Nothing Then f.Close() : Return
                                       dlg.AutosizeCheckBox.Checked = True
                                       dlg.DateFormatCombo.Text = "yyyy-MM-dd"
                                       dlg.ClearParamCheckBox.Checked = True
                                       dlg.DatabaseLocationBox.Text = Path.GetTempPath()
                                       ' Font... opens Mono's font dialog: size 11, OK.
                                       Answering(Sub() dlg.FontButton.PerformClick(),
                                                 Sub(fontForm)
                                                     Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                                                     Dim sizes = DirectCast(GetType(FontDialog).GetField("fontsizeListBox", flags).GetValue(dlg.FontSelectionDialog), ListBox)
                                                     sizes.SelectedIndex = sizes.FindStringExact("11")
                                                     DirectCast(GetType(FontDialog).GetField("okButton", flags).GetValue(dlg.FontSelectionDialog), Button).PerformClick()
                                                 End Sub)
                                       fontLabelText = dlg.FontLabel.Text
                                       dlg.SaveButton.PerformClick()
                                   End Sub)
                         Assert.EndsWith("Size: 11", fontLabelText)
                         Assert.Equal(DataGridViewAutoSizeRowsMode.AllCells, main.GetRecordsGrid().AutoSizeRowsMode)
                         Assert.Equal(11.0F, main.QueryTextBox.Font.Size)
                         Assert.Equal(11.0F, SettingsAccess.Settings.Font.Size)
                     Finally
                         CloseMainForm()
                     End Try

                     ' A new main window reads the saved options. (Not the font: the start-up check
                     ' IsFixedWidthFont measures a hidden string, so every font is then replaced.)
                     main = ShowMainForm()
                     Try
                         Assert.Equal(DataGridViewAutoSizeRowsMode.AllCells, main.GetRecordsGrid().AutoSizeRowsMode)
                         Assert.Equal("yyyy-MM-dd", AppHelpers.DateTimeDisplayFormat)
                         Assert.Equal(Path.GetTempPath(), AppHelpers.SavedPath)
                         Assert.True(SettingsAccess.Settings.ClearParam)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
        Finally
            For Each pair In saved
                SettingsAccess.Settings(pair.Key) = pair.Value
            Next
            SettingsAccess.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub Options_OpenWithASavedDatePatternThatCannotFormat_AndShowNoSample()
        Dim savedPattern As String = SettingsAccess.Settings.DateTimeFormat
        Dim separatorBefore As String = AppHelpers.DateTimeDisplayFormat
        Dim pattern As String = Nothing, sample As String = Nothing
        Try
            ' "x" is no date pattern; the main window takes the saved one at start.
            SettingsAccess.Settings.DateTimeFormat = "x"
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         Answering(Sub() RunHandler(main, "OpenOptionsDialog"),
                                   Sub(f)
                                       Dim dlg = TryCast(f, SettingsForm)
                                       If dlg Is Nothing Then f.Close() : Return
                                       pattern = dlg.DateFormatCombo.Text
                                       sample = dlg.DateSampleLabel.Text
                                       dlg.Close()
                                   End Sub)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
            Assert.Equal("x", pattern)
            Assert.Equal(String.Empty, sample)
        Finally
            SettingsAccess.Settings.DateTimeFormat = savedPattern
            SettingsAccess.Settings.Save()
            AppHelpers.DateTimeDisplayFormat = separatorBefore
        End Try
    End Sub

    <Fact>
    Public Sub Locale_IsStoredAndTheRebuildEndsInTheCodesOwnMessage()
        Dim before As Integer = SettingsAccess.Settings.LCID
        Dim chosen As Integer
        Dim seen As List(Of String) = Nothing
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         Dim boxes As Integer = 0
                         seen = Answering(Sub() RunHandler(main, "ShowAboutDialog"),
                                          Sub(f)
                                              Dim dlg = TryCast(f, RegionSelectorForm)
                                              If dlg Is Nothing Then
                                                  boxes += 1
                                                  ' "Rebuild the open database now?" Yes; then the engine's error.
                                                  If boxes = 1 Then f.DialogResult = DialogResult.Yes Else f.Close()
                                                  Return
                                              End If
                                              ' The list is filled by a background worker.
                                              WhenReady(Function() dlg.LanguageCombo.Items.Count > 0,
                                                        Sub()
                                                            Dim item = dlg.LanguageCombo.Items.Cast(Of RegionSelectorForm.RegionItem)().First(Function(x) CInt(x.Lcid) <> before)
                                                            chosen = CInt(item.Lcid)
                                                            dlg.LanguageCombo.SelectedItem = item
                                                            dlg.ApplyButton.PerformClick()
                                                            ' After the error the screen stays open.
                                                            If dlg.Visible Then dlg.Close()
                                                        End Sub)
                                          End Sub)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
            ' The screen, the question and the error message.
            Assert.Equal(3, seen.Count)
            Assert.NotEqual(0, chosen)
            SettingsAccess.Settings.Reload()
            Assert.Equal(chosen, SettingsAccess.Settings.LCID)
        Finally
            SettingsAccess.Settings.LCID = before
            SettingsAccess.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub Registration_RefusesAMadeUpKeyAndTheTrialGoesOn()
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         Dim stateBefore As Integer = AppHelpers.LicenseState
                         Dim seen = Answering(Sub() RunHandler(main, "ShowOptions"),
                                              Sub(f)
                                                  Dim dlg = TryCast(f, RegistrationForm)
                                                  If dlg Is Nothing Then f.Close() : Return
                                                  dlg.NameBox.Text = "Test User"
                                                  dlg.KeyBox.Text = "ABCD-1234-EFGH-5678"
                                                  dlg.OkButton.PerformClick()
                                              End Sub)
                         ' The registration screen, then the refusal.
                         Assert.Equal(2, seen.Count)
                         Assert.Equal(1, stateBefore)
                         Assert.Equal(stateBefore, AppHelpers.LicenseState)
                         Assert.True(main.MenuEntry41.Available)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
        Finally
            SettingsAccess.Settings.Name = String.Empty
            SettingsAccess.Settings.KeyString = String.Empty
            SettingsAccess.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub AboutAndTrialReminder_Open()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Dim title As String = Nothing
                     Dim seen = Answering(Sub() RunHandler(main, "ShowHelp"),
                                          Sub(f)
                                              If TypeOf f Is AboutForm2 Then title = DirectCast(f, AboutForm2).TitleLabel.Text
                                              f.Close()
                                          End Sub)
                     Assert.Single(seen)
                     Assert.False(String.IsNullOrEmpty(title))

                     ' The reminder as the main window shows it during the trial.
                     Dim reminder As New AboutForm()
                     reminder.MessageLabel.Text = AppHelpers.StatusMessage
                     Dim shown As String = Nothing
                     Answering(Sub() reminder.ShowDialog(),
                               Sub(f)
                                   If TypeOf f Is AboutForm Then
                                       shown = DirectCast(f, AboutForm).MessageLabel.Text
                                       DirectCast(f, AboutForm).CloseButton.PerformClick()
                                   Else
                                       f.Close()
                                   End If
                               End Sub)
                     Assert.False(reminder.Visible)
                     Assert.Equal(AppHelpers.StatusMessage, shown)
                     Assert.False(String.IsNullOrEmpty(shown))
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub
End Class
