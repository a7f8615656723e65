' Lets the user view and edit application options. On load, it fills the controls from the shared
' `AppHelpers` values and `SettingsAccess.Settings`. Save copies the controls back into
' `AppHelpers`, mirrors them into the settings object and persists it. It then applies the chosen
' font to the main form's query and notes boxes and closes. The line-limit option is the
' exception: its checkbox writes to `AppHelpers` as soon as it changes.
Partial Public NotInheritable Class SettingsForm

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        AppHelpers.AutosizeGrid = Me.AutosizeCheckBox.Checked
        AppHelpers.FormatOnCutCopy = Me.FormatCutCopyCheckBox.Checked
        AppHelpers.AutoBackupOption = Me.AutoBackupCombo.Text
        AppHelpers.SavedPath = Me.DatabaseLocationBox.Text.Trim
        AppHelpers.DateTimeDisplayFormat = Me.DateFormatCombo.Text.Trim

        With SettingsAccess.Settings
            ' `AppHelpers.LimitGridLines` is not set here; the `CheckedChanged` handler has
            ' already updated it.
            .LimitLines = Me.LimitLinesCheckBox.Checked
            .Autosize = AppHelpers.AutosizeGrid
            .FormatCutCopy = AppHelpers.FormatOnCutCopy
            .AutoBackUp = AppHelpers.AutoBackupOption
            .Font = Me.FontLabel.Font
            .DefaultDatabaseLoc = AppHelpers.SavedPath
            .DateTimeFormat = AppHelpers.DateTimeDisplayFormat
            .ClearParam = Me.ClearParamCheckBox.Checked
            .Save()
        End With

        My.Forms.MainForm.QueryTextBox.Font = Me.FontLabel.Font

        My.Forms.MainForm.NotesBox.Font = Me.FontLabel.Font

        Close()
    End Sub

    Private Sub Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting `Checked` raises `CheckedChanged`, but that handler writes only when the values
        ' differ, so nothing changes here.
        Me.LimitLinesCheckBox.Checked = AppHelpers.LimitGridLines
        Me.AutoBackupCombo.Text = AppHelpers.AutoBackupOption
        Me.AutosizeCheckBox.Checked = AppHelpers.AutosizeGrid
        Me.FormatCutCopyCheckBox.Checked = AppHelpers.FormatOnCutCopy
        Me.DatabaseLocationBox.Text = AppHelpers.SavedPath

        With SettingsAccess.Settings
            Me.FontLabel.Text = $"Font: {.Font.Name}, Style: {.Font.Style}, Size: {.Font.Size}"
            Me.FontLabel.Font = .Font
            Me.ClearParamCheckBox.Checked = .ClearParam
        End With

        ' Runs after the path is loaded, so the form is widened to fit the saved path.
        AutoSizeBox()

        If Not String.IsNullOrEmpty(AppHelpers.DateTimeDisplayFormat) Then
            Try
                ' A pattern that `Format` cannot use throws `FormatException`, and the sample is
                ' then left blank.
                Me.DateSampleLabel.Text = Format(Now, AppHelpers.DateTimeDisplayFormat)
            Catch ex As FormatException
                Me.DateSampleLabel.Text = String.Empty
            End Try
            ' Assigning the combo text raises `TextChanged`, so `ShowSampleOnScreen` recomputes
            ' the sample from the combo.
            Me.DateFormatCombo.Text = AppHelpers.DateTimeDisplayFormat
        Else
            Me.DateSampleLabel.Text = String.Empty
        End If
    End Sub

    Private Sub AutoSizeBox()
        Dim textSize = System.Windows.Forms.TextRenderer.MeasureText(Me.DatabaseLocationBox.Text, Me.DatabaseLocationBox.Font)
        Dim padding = 20

        Dim frmWidth = Me.Width
        Dim txtBoxWidth = Me.DatabaseLocationBox.Size.Width

        ' The form only ever grows. For example, text 300 wide in a 250-wide box gives 320 > 250,
        ' so a 400-wide form becomes 400 + 50 + 20 = 470.
        If (textSize.Width + padding) > txtBoxWidth Then
            Dim bump = frmWidth + (textSize.Width - txtBoxWidth) + padding
            Me.Width = bump
        End If
    End Sub

    Private Sub Sel_font(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontButton.Click
        With FontSelectionDialog
            .MinSize = 4
            ' Mono reads MaxSize 0 as MinSize, not as no limit: the range .NET offers.
            .MaxSize = 72
            ' Restricts the dialog to monospaced fonts.
            .FixedPitchOnly = True
            .Font = Me.FontLabel.Font
            If .ShowDialog = DialogResult.OK Then
                ' The chosen font lives only on the label until Save copies it into the settings
                ' and the main form.
                Me.FontLabel.Font = .Font
                Me.FontLabel.Text = $"Font: {.Font.Name}, Style: {.Font.Style}, Size: {.Font.Size}"
            End If
        End With
    End Sub


    Private Sub BrowseFolders(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        With Me.FolderDialog
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\"
            .Description = AppHelpers.Resources.GetString("String015")

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.DatabaseLocationBox.Text = Me.FolderDialog.SelectedPath
                ' Re-fit the form to the newly chosen, possibly longer, path.
                AutoSizeBox()
            End If
        End With
    End Sub


    Private Sub ShowSampleOnScreen(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateFormatCombo.TextChanged
        If Not String.IsNullOrEmpty(DateFormatCombo.Text) Then
            Try
                ' Refreshes the preview on every edit of the pattern.
                Me.DateSampleLabel.Text = Format(Now, DateFormatCombo.Text)
            Catch ex As FormatException
                Me.DateSampleLabel.Text = String.Empty
            End Try
        Else
            Me.DateSampleLabel.Text = String.Empty
        End If

    End Sub

    Private Sub cboLimitRecords_Checked(sender As Object, e As EventArgs) Handles LimitLinesCheckBox.CheckedChanged
        ' Writes only on a real change, so re-setting the same value during load does nothing.
        If AppHelpers.LimitGridLines <> Me.LimitLinesCheckBox.Checked Then
            AppHelpers.LimitGridLines = Me.LimitLinesCheckBox.Checked
        End If
    End Sub
End Class
