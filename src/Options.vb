Public Class Options
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        'save settings and close
        GetSettings.LimitLines = ChkLimitLines.Checked
        GetSettings.Autosize = ChkAutosize.Checked
        Module1.Autosize = ChkAutosize.Checked
        GetSettings.FormatCutCopy = ChkFormat.Checked
        FormatCutCopy = ChkFormat.Checked
        GetSettings.AutoBackUp = CBbackup.Text
        BackUp = CBbackup.Text
        GetSettings.Font = LabFont.Font
        ' The navigator and the grid end up with the same font, because GetSettings.Font was
        ' assigned from the label on the line above.
        Form1.BindingNavigator1.Font = LabFont.Font
        Form1.TableDataGridView.Font = GetSettings.Font
        ' Trimmed so stray spaces typed around the folder path are not stored.
        DefaultDBloc = TxtLocation.Text.Trim
        GetSettings.DefaultDatabaseLoc = DefaultDBloc
        DateTime = CBdateTime.Text.Trim
        GetSettings.DateTimeFormat = DateTime
        GetSettings.ClearParam = ChkClearParam.Checked
        GetSettings.Save()
        Me.Close()
    End Sub

    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form starts from the module-level values rather than from GetSettings, except for
        ' the font and ClearParam.
        ChkLimitLines.Checked = LimitLines
        CBbackup.Text = BackUp
        ChkAutosize.Checked = Module1.Autosize
        ChkFormat.Checked = FormatCutCopy
        LabFont.Text = GetSettings.Font.Name & ", " & GetSettings.Font.Style.ToString & ", " & CStr(GetSettings.Font.Size)
        LabFont.Font = GetSettings.Font
        TxtLocation.Text = DefaultDBloc
        ' An empty pattern leaves the preview blank; an invalid one makes Format throw, which is
        ' caught and also blanks the preview, while the combo box still shows the stored pattern.
        If DateTime <> String.Empty Then
            Try
                LabDateTime.Text = Format(Now, DateTime)
            Catch
                LabDateTime.Text = String.Empty
            End Try
            CBdateTime.Text = DateTime
        Else
            LabDateTime.Text = String.Empty
        End If
        ChkClearParam.Checked = GetSettings.ClearParam
    End Sub

    Private Sub ButFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFont.Click
        FontDialog1.MinSize = 4 'min font size
        ' Only fixed-pitch fonts are offered, and the dialog opens on the font currently shown in
        ' the label.
        FontDialog1.FixedPitchOnly = True
        Dim font As Drawing.Font = LabFont.Font
        FontDialog1.Font = font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the label changes here; the font is stored in the settings when OK is clicked.
            font = FontDialog1.Font
            'set the font options form label
            LabFont.Font = font
            'tell the user what font we're using
            LabFont.Text = font.Name & ", " & font.Style.ToString & ", " & CStr(font.Size)
        End If
    End Sub

    Private Sub ButBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBrowse.Click
        Dim FolderBrowser As FolderBrowserDialog = Me.FolderBrowser
        FolderBrowser.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowser.SelectedPath = "dir"
        FolderBrowser.Description = (Files.GetString("BrowseDB"))
        If FolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The location box changes only when the user confirms a folder.
            TxtLocation.Text = FolderBrowser.SelectedPath
        End If
        FolderBrowser = Nothing
    End Sub

    Private Sub CBdateTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBdateTime.TextChanged
        ' Gives a live preview of the typed pattern; an invalid pattern throws inside Format and
        ' is ignored, so the previous preview text stays.
        Try
            If CBdateTime.Text <> String.Empty Then
                LabDateTime.Text = Format(Now, CBdateTime.Text)
            Else
                LabDateTime.Text = String.Empty
            End If
        Catch
        End Try
    End Sub

    Private Sub ChkLimitLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLimitLines.CheckedChanged
        ' The module-level flag follows the checkbox as soon as it is toggled, before OK is
        ' pressed.
        LimitLines = ChkLimitLines.Checked
    End Sub
End Class
