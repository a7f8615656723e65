Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' The new database dialog
''' </summary>
Public NotInheritable Class ExportOptionsForm2

    Private ReadOnly _allLanguages As New List(Of CultureItem)
    Private WithEvents _backgroundWorker As New BackgroundWorker

    ''' <summary>Constructor</summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        Close()
    End Sub

    Private Sub OnFormShown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Start populating cultures 
        ' Use a background thread for this
        _backgroundWorker.RunWorkerAsync()

        ' Default.
        BrowseButton.PerformClick()

        ' If the user has (somehow) cancelled the file dialog box - don't bother showing us, we've gone already.
        If SDBFileName.Text.Length = 0 Then
            Close()
        End If

        ' Set the default password mode
        passwordModeCombo.Text = My.Resources.CryptPasswordCreate
        ' Show the language of the current LCID
        Dim ri As New RegionInfo(CInt(AppHelpers.LocaleIdentifier))
        ' AppHelpers.LocaleIdentifier must hold a numeric LCID of a specific culture. CInt throws on
        ' other text, and RegionInfo throws for a neutral culture.
        LanguageComboBox.Text = ri.NativeName
        LocaleLabel.Text = My.Resources.MiscellaneousInformation & AppHelpers.LocaleIdentifier

    End Sub

#Region "Create Database"

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        ' Don't allow clicks (again, or more than once)
        btnCreate.Enabled = False

        ' Set the chosen filename to the global
        AppHelpers.DatabasePath = SDBFileName.Text

        ' A whitespace-only password counts as none, matching the checks in feedBackStuff.
        Dim pwd As String = ValueTextBox.Text.Trim()
        Try

            ' The format arguments are, in order, the database path, the LCID and the trimmed
            ' password.
            Dim strConnectionString As StringBuilder = New StringBuilder(
                String.Format(My.Resources.SyntaxStringFormat1, AppHelpers.DatabasePath, AppHelpers.LocaleIdentifier,
                              pwd))

            ' Encrypt or not.
            If IncludeHeaderCheckBox.Checked Then
                strConnectionString.Append(My.Resources.PasswordCreate)
            End If

            ' Specify the database version
            If OptionComboBox.Text <> My.Resources.VersionAutomatic Then
                ' add version
                strConnectionString.Append(My.Resources.SDBVersion)
                ' Only 3.5 and 4.0 add a version value; 3.0 adds nothing after SDBVersion.
                If passwordModeCombo.Text <> My.Resources.NoPassword Then
                    Select Case OptionComboBox.Text
                        Case My.Resources.Version40
                            strConnectionString.Append(My.Resources.Version400)
                        Case My.Resources.Version35
                            strConnectionString.Append(My.Resources.Version350)
                    End Select
                End If
            End If

            ' engine is typed Object, so ConnectionString and CreateDatabase are bound late at run
            ' time. If the mode text matches no case, or CreateInstance finds no type, engine
            ' stays Nothing and the next lines throw into the Catch.
            Dim engine = Nothing

            Select Case passwordModeCombo.Text
                Case My.Resources.NoPassword
                    engine = AppHelpers.TertiaryAssembly.CreateInstance(My.Resources.DatabaseEngine)
                Case My.Resources.CryptPasswordForAppSettings
                    engine = AppHelpers.SecondaryAssembly.CreateInstance(My.Resources.DatabaseEngine)
                Case My.Resources.CryptPasswordCreate
                    engine = AppHelpers.PrimaryAssembly.CreateInstance(My.Resources.DatabaseEngine)
            End Select

            engine.ConnectionString = strConnectionString.ToString()
            engine.CreateDatabase()

            ' Set the password for the newly generated database
            AppHelpers.DatabasePassword = pwd
        Catch
            MessageBox.Show(AppHelpers.Resources.GetString("ErrorCreatingDB"))
        End Try
        ' Runs on both success and failure, so the dialog always closes after one attempt.
        Close()
    End Sub

#End Region
#Region "Set Filename"

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseButton.Click
        With My.Forms.MainForm.ExportDialog
            ' The save dialog belongs to the main form, so Reset clears settings left over from
            ' its other uses.
            .Reset()
            .AddExtension = True
            .DefaultExt = My.Resources.DatabaseFileExtention
            .Filter = My.Resources.SDBFileFilter
            .InitialDirectory = If(String.IsNullOrEmpty(AppHelpers.DatabasePath), AppHelpers.DatabasePath, Path.GetDirectoryName(AppHelpers.DatabasePath))
            .Title = AppHelpers.Resources.GetString("SaveDatabaseDialog")
            ' With no overwrite prompt, an existing file is caught by the check below and rejected
            ' instead of being overwritten.
            .OverwritePrompt = False
            If My.Forms.MainForm.ExportDialog.ShowDialog() = DialogResult.OK Then
                Dim strPath As String = My.Forms.MainForm.ExportDialog.FileName
                SDBFileName.Text = strPath
                ' Grows the dialog 8 pixels per character beyond 50, with 500 as the minimum. For
                ' example, an 80-character path gives 500 + 30 * 8 = 740.
                Me.Width = Math.Max(500, 500 + (SDBFileName.Text.Length - 50) * 8)
                ' If it exists already (but the filedialog didn't notice) then
                If File.Exists(strPath) Then
                    MessageBox.Show(String.Format(My.Resources.DatabaseFileTypeQuestion, AppHelpers.Resources.GetString("DatabaseFileTypeMessageTitle"), strPath), AppHelpers.Resources.GetString("AppName"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    SDBFileName.Text = String.Empty
                    btnCreate.Enabled = False
                Else
                    ' Enable the create button
                    btnCreate.Enabled = True
                End If

            Else
                ' An empty name is what makes the Shown handler close the dialog.
                SDBFileName.Text = String.Empty
                btnCreate.Enabled = False
            End If
        End With
    End Sub

#End Region
    
#Region "Set Culture"

    ''' <summary>
    ''' This will populate the Cultures.culture combo box
    ''' </summary>
    Private Sub PopulateCultures(sender As Object, e As DoWorkEventArgs) Handles _backgroundWorker.DoWork
        Dim cultures As List(Of CultureInfo) =
                CultureInfo.GetCultures(CultureTypes.SpecificCultures Or CultureTypes.InstalledWin32Cultures).ToList
        Dim strResult As New List(Of String)
        Dim names As New HashSet(Of String)

        ' The list is filled on the worker thread and only read in RunWorkerCompleted, which runs
        ' after DoWork ends.
        _allLanguages.Clear()
        For Each ci As CultureInfo In cultures
            Dim s As String
            Try
                ' RegionInfo throws for some LCIDs; those cultures are skipped. Cultures of the
                ' same region share a NativeName, so only the first one's LCID is kept for that
                ' name.
                s = (New RegionInfo(ci.LCID)).NativeName
                ' Avoid duplicates with the same NativeName
                If names.Add(s) Then
                    strResult.Add(s)
                    _allLanguages.Add(New CultureItem(ci.LCID, s))
                End If
            Catch
            End Try
        Next
    End Sub

    Private Sub PopulateCultures(sender As Object, e As RunWorkerCompletedEventArgs) Handles _backgroundWorker.RunWorkerCompleted
        LanguageComboBox.Items.AddRange(_allLanguages.ToArray)
        ' Sorting uses ToString, which is the DisplayName.
        LanguageComboBox.Sorted = True
    End Sub

    ''' <summary>
    ''' This event reads the value that is stored with the item in the combo box.
    ''' So it actually records the <c>LCID</c> of the chosen language.
    ''' </summary>
    ''' <param name="sender">The control that fired the event</param>
    ''' <param name="e">Arguments for the event</param>
    Private Sub CultureComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        ' LocaleId holds the Integer LCID; CStr stores it as the string that is read back with
        ' CInt when the form is shown.
        AppHelpers.LocaleIdentifier = CStr(CType(LanguageComboBox.SelectedItem, CultureItem).LocaleId)
        LocaleLabel.Text = My.Resources.MiscellaneousInformation & AppHelpers.LocaleIdentifier
        ' Set global language variable
        SettingsAccess.Settings.LCID = AppHelpers.LocaleIdentifier
        ' The choice is saved at once, so it stays even if the dialog is later cancelled.
        SettingsAccess.Settings.Save()
    End Sub

#End Region
#Region "Set Password Mode"

    Private Sub passwordModeCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles passwordModeCombo.SelectedIndexChanged
        If passwordModeCombo.Text = My.Resources.NoPassword Then
            IncludeHeaderCheckBox.Checked = False
            ' Unchecking the box keeps PasswordCreate out of the connection string in this mode.
            IncludeHeaderCheckBox.Visible = False
        Else
            IncludeHeaderCheckBox.Visible = True
        End If
        feedBackStuff()
    End Sub

#End Region
#Region "Sort out feedback stuff"

    ' If the password changes the version options may change.
    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ValueTextBox.TextChanged
        feedBackStuff()
    End Sub

    ''' <summary>
    ''' Warn the user in case something inconsistant has been chosen.
    ''' </summary>
    Private Sub feedBackStuff()
        ' Easy changes first.
        ' If there is no password typed then the version is chosen automatically.
        If ValueTextBox.Text.Trim().Length = 0 Then
            ' If the version combo doesn't contain the automatic option then insert it.
            If Not OptionComboBox.Items.Contains(My.Resources.VersionAutomatic) Then
                ' Insert at index 0 keeps the automatic option first in the list.
                OptionComboBox.Items.Insert(0, My.Resources.VersionAutomatic)
            End If
            ' Set it as the selected option anyway.
            OptionComboBox.Text = My.Resources.VersionAutomatic
            ' Disable the version combo (there being only one option) 
            OptionComboBox.Enabled = False
        Else
            ' With a password the version can't be automatic.
            If OptionComboBox.Text = My.Resources.VersionAutomatic Then
                ' Switch to 3.0 before the automatic item is removed below, so the text never
                ' names a missing item.
                OptionComboBox.Text = My.Resources.Version30
            End If

            Select Case passwordModeCombo.Text
                Case My.Resources.NoPassword
                    ' In this mode the version is locked to 3.0; 3.5 and 4.0 are never kept.
                    OptionComboBox.Enabled = False
                    If OptionComboBox.Text = My.Resources.Version35 OrElse OptionComboBox.Text = My.Resources.Version40 Then
                        OptionComboBox.Text = My.Resources.Version30
                    End If
                Case My.Resources.CryptPasswordForAppSettings
                    ' Version 4.0 is offered only in this mode.
                    If Not OptionComboBox.Items.Contains(My.Resources.Version40) Then
                        OptionComboBox.Items.Add(My.Resources.Version40)
                    End If
                    OptionComboBox.Items.Remove(My.Resources.VersionAutomatic)
                    ' The version combo is disabled at the moment
                    ' If there is a password in the box then enable it.
                    If ValueTextBox.Text.Trim().Length > 0 Then
                        OptionComboBox.Enabled = True
                        Return
                    End If
                Case My.Resources.CryptPasswordCreate
                    ' If it's something by coincidence - nip that in the bud.
                    If OptionComboBox.Text = My.Resources.Version40 Then
                        ' Revert to 3.0 before 4.0 is removed from the list.
                        OptionComboBox.Text = My.Resources.Version30
                    End If

                    If OptionComboBox.Items.Contains(My.Resources.Version40) Then
                        OptionComboBox.Items.Remove(My.Resources.Version40)
                    End If
                    OptionComboBox.Items.Remove(My.Resources.VersionAutomatic)

                    ' The version combo is disabled at the moment
                    ' If there is a password in the box then enable it.
                    If ValueTextBox.Text.Trim().Length > 0 Then
                        OptionComboBox.Enabled = True
                    End If
            End Select
        End If
    End Sub

#End Region

#Region "SDB FileName"

    Public NotInheritable Class CultureItem
        Public LocaleId As Object
        Public DisplayName As String

        Public Sub New(t As Object, s As String)
            Me.LocaleId = t
            Me.DisplayName = s
        End Sub

        ''' <summary>
        ''' The combo shows and sorts items by this text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DisplayName
        End Function

    End Class
#End Region

End Class
