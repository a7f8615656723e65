' Keeps a five-entry list of recently used files in step across three places: the _recentFiles
' array (slots 1 to 5), the five Recent settings, and the entries after the first five items of
' the MenuItem35 drop-down. AddRecentFile and RemoveRecentFileAt edit the array and write it to
' the settings with SaveRecentFiles. RemoveRecentMenuItems then strips the old menu entries, and
' LoadRecentFiles reads the settings back and rebuilds them through AddRecentMenuItems. Clicking
' an entry reopens that file, or drops it if the file is gone. The class also tests the database
' connection with stored or prompted passwords, and on closing saves the window layout and grid
' column orders.
Imports System.IO
Imports System.Text

Partial Public NotInheritable Class MainForm
    Inherits Form

#Region "Form Level Variables"
    Friend WithEvents recentFile1Item As ToolStripMenuItem

    Friend WithEvents lineStatusLabel As ToolStripStatusLabel

    Friend WithEvents bookmarkMenuItem As ToolStripMenuItem
    Friend WithEvents bookmarkNextMenuItem As ToolStripMenuItem
    Friend WithEvents bookmarkPrevMenuItem As ToolStripMenuItem
    Friend WithEvents bookmarkSeparator As ToolStripSeparator
    Friend WithEvents gotoLineMenuItem As ToolStripMenuItem
    Friend WithEvents findReplaceMenuItem As ToolStripMenuItem
    Friend WithEvents closeItem As ToolStripMenuItem
    Friend WithEvents findPrevMenuItem As ToolStripMenuItem
    Friend WithEvents replaceAllMenuItem As ToolStripMenuItem
    Friend WithEvents findSeparator As ToolStripSeparator
    Friend WithEvents macroRecordMenuItem As ToolStripMenuItem
    Friend WithEvents macroPlayMenuItem As ToolStripMenuItem
    Friend WithEvents macroStopMenuItem As ToolStripMenuItem
    Friend WithEvents macroSeparatorOne As ToolStripSeparator
    Friend WithEvents macroSeparatorTwo As ToolStripSeparator
    Friend WithEvents aboutItem As ToolStripMenuItem
    Friend WithEvents englishMenuItem As ToolStripMenuItem
    Friend WithEvents germanMenuItem As ToolStripMenuItem
    Friend WithEvents exitItem As ToolStripMenuItem

#End Region

#Region "Form Level Subroutines"

    ''' <summary>
    ''' Called before any action that replaces the open data. Answering No still clears IsModified
    ''' and disables the apply and discard buttons, so unsaved edits are given up rather than asked
    ''' about again.
    ''' </summary>
    Private Sub SaveChangesIfModified()
        If IsModified Then

            If MessageBox.Show(AppHelpers.Resources.GetString("126243"), AppHelpers.Resources.GetString("126388"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                SaveData()

            End If

            IsModified = False

            AppHelpers.SetEnabled(False, New Control() {GetApplyButton, GetDiscardButton})

        End If
    End Sub

    ''' <summary>
    ''' Runs the save prompt first so pending edits are handled before the dialog. Whatever
    ''' DatabasePath holds after the dialog is then moved to the top of the recent list.
    ''' </summary>
    Private Sub OnNewClick(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem34.Click
        SaveChangesIfModified()
        ShowOpenDialog(String.Empty)
        AddRecentFile(AppHelpers.DatabasePath)
    End Sub

    ''' <summary>
    ''' Rebuilds the recent entries from the settings rather than the array, so SaveRecentFiles must
    ''' run before this. Example: 8 drop-down items give start = 7, so the loop runs three times,
    ''' and each RemoveAt(5) removes the next recent entry. With five or fewer items the loop does
    ''' not run.
    ''' </summary>
    Private Sub RemoveRecentMenuItems()
        ' Clear Menu
        Dim start As Integer = MenuItem35.DropDownItems.Count - 1
        Dim index As Integer

        ' The first five items of this menu are fixed. Removing at index 5 repeatedly deletes
        ' every recent entry after them.
        For index = 5 To start
            MenuItem35.DropDownItems.RemoveAt(5)
        Next

        ' Update Menu
        LoadRecentFiles()

    End Sub

    ''' <summary>
    ''' Entry text has the form "&amp;n path", as built by AddRecentMenuItems. The first two
    ''' characters give the number, and everything after the third character is the path.
    ''' </summary>
    Private Sub OnRecentFileClick(ByVal RecentMenuItem_sender As Object, ByVal RecentMenuItem_e As EventArgs)
        Dim item As ToolStripMenuItem

        item = CType(RecentMenuItem_sender, ToolStripMenuItem)
        Dim itemstring As String = Trim(item.Text.Substring(0, 2))

        ' Plain string comparison accepts "&1" through "&5", so any other item sharing this
        ' handler is ignored.
        If itemstring >= "&1" AndAlso itemstring <= "&5" Then
            Dim Recent_File As String

            Recent_File = Trim(item.Text).Substring(3, (Trim(item.Text).Length - 3))

            If File.Exists(Recent_File) Then
                ' Pending edits are handled before DatabasePath changes. The file is promoted to
                ' the top of the list, which rebuilds this menu, and only then opened.
                SaveChangesIfModified()
                AppHelpers.DatabasePath = Recent_File
                AddRecentFile(AppHelpers.DatabasePath)
                OpenDatabaseFile(AppHelpers.DatabasePath)
                Exit Sub
            End If

            ' The file no longer exists: Val of the digit after "&" gives the slot, e.g. "&3"
            ' gives 3. That entry is removed, and the user is sent through the same path as New.
            RemoveRecentFileAt(CInt(Val(itemstring.Substring(1, 1))))
            OnNewClick(RecentMenuItem_sender, RecentMenuItem_e)
        End If
    End Sub

    ''' <summary>
    ''' Fills array slots 1 to 5 from the settings in order; slot 0 is never written here. Menu
    ''' items are only appended, so callers clear the old ones first.
    ''' </summary>
    Private Sub LoadRecentFiles()
        Dim Settings_FilenameList() As String
        Settings_FilenameList = New String() {SettingsAccess.Settings.Recent1, SettingsAccess.Settings.Recent2, SettingsAccess.Settings.Recent3, SettingsAccess.Settings.Recent4, SettingsAccess.Settings.Recent5}

        For Recent_MenuPosition As Integer = 0 To Settings_FilenameList.Length - 1
            _recentFiles(Recent_MenuPosition + 1) = Settings_FilenameList(Recent_MenuPosition)
        Next

        'Populate Menu
        Call AddRecentMenuItems()
    End Sub

    ''' <summary>
    ''' Only assigns the settings properties. They reach storage when Settings.Save runs, as it does
    ''' at the end of OnFormClosing.
    ''' </summary>
    Private Sub SaveRecentFiles()
        SettingsAccess.Settings.Recent1 = _recentFiles(1)
        SettingsAccess.Settings.Recent2 = _recentFiles(2)
        SettingsAccess.Settings.Recent3 = _recentFiles(3)
        SettingsAccess.Settings.Recent4 = _recentFiles(4)
        SettingsAccess.Settings.Recent5 = _recentFiles(5)

    End Sub

    ''' <summary>
    ''' All entries share one handler, and OnRecentFileClick recovers the slot from the text. The
    ''' "&amp;" before the digit makes it the item's access key.
    ''' </summary>
    Private Sub AddRecentMenuItems()
        ' File Menu Handler
        Dim eventhandlerRecent As EventHandler
        eventhandlerRecent = New EventHandler(AddressOf OnRecentFileClick)

        ' Repopulate Menu
        If _recentFiles(1).Length <> 0 Then
            For counter As Integer = 1 To 5
                ' Stops at the first empty slot, so any entry after a gap is not shown.
                If _recentFiles(counter).Length = 0 Then Exit For
                MenuItem35.DropDownItems.Add("&" & Format(counter, String.Empty) & " " & _recentFiles(counter), Nothing, eventhandlerRecent)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Moves the name to slot 1 and pushes the others down. Example with A,B,C,D,E and C reopened:
    ''' the search stops at 3, B moves to 3 and A to 2, and C is put in 1, giving C,A,D… no:
    ''' C,A,B,D,E. With a new name F, the search finds no match or gap and lastPosition stays 5, so
    ''' E drops off.
    ''' </summary>
    Private Sub AddRecentFile(ByVal Recent_FileName As String)
        Dim Recent_HistoryPosition As Integer

        If Recent_FileName <> _recentFiles(1) Then
            Dim lastPosition As Integer = 5
            Dim lastIndex As Integer = 4

            For Recent_HistoryPosition = 1 To lastIndex
                ' Nothing in a slot is treated as empty. The first empty slot also ends the
                ' search, so a new name only shifts entries above the gap.
                If If(_recentFiles(Recent_HistoryPosition), String.Empty) = Recent_FileName OrElse If(_recentFiles(Recent_HistoryPosition), String.Empty).Length = 0 Then
                    lastPosition = Recent_HistoryPosition
                    Exit For
                End If
            Next

            For Recent_HistoryPosition = lastPosition To 2 Step -1
                _recentFiles(Recent_HistoryPosition) = _recentFiles(Recent_HistoryPosition - 1)
            Next
            ' The name is stored trimmed but compared untrimmed above, so a name with extra spaces
            ' never matches an existing entry.
            _recentFiles(1) = Trim(Recent_FileName)

            SaveRecentFiles()

            'Populate Menu
            RemoveRecentMenuItems()
        End If
    End Sub

    ' Description: Removes specified file from list of recently used files
    ' Parameters: Recent_FilePosition - position of file to be removed in recently used file array 
    '                                     values from 1 to 5
    ' Returns: -
    Private Sub RemoveRecentFileAt(ByVal Recent_FilePosition As Integer)

        ' Shifts later entries up over the removed slot and then clears slot 5. Example: removing
        ' 2 from A,B,C,D,E gives A,C,D,E and an empty slot. Position 5 only clears the last slot.
        If Recent_FilePosition < 5 Then
            For position As Integer = Recent_FilePosition To 4
                _recentFiles(position) = _recentFiles(position + 1)
            Next
        End If
        _recentFiles(5) = String.Empty

        SaveRecentFiles()

        'Populate Menu
        Call RemoveRecentMenuItems()
    End Sub

    ''' <summary>
    ''' Opening and then closing the connection only tests that the current path and password are
    ''' accepted. Nothing is left open afterwards.
    ''' </summary>
    Public Sub ConnectToDatabase()
        ' If passwords are stored, put them into array. Each line is its own password
        If Not String.IsNullOrEmpty(SettingsAccess.Settings.PasswordString) Then
            ' The stored list is split on carriage returns, one protected password per line.
            AppHelpers.StoredPasswords = SettingsAccess.Settings.PasswordString.Split(Chr(13))
        End If

        Try
            ' Set the connection string
            AppHelpers.Connection.ConnectionString = (String.Format("", AppHelpers.GetShortPath(AppHelpers.DatabasePath, 256), AppHelpers.DatabasePassword))
            If AppHelpers.Connection.State <> ConnectionState.Open Then
                ' Open connection to db
                AppHelpers.Connection.Open()
            End If

            AppHelpers.Connection.Close()

        Catch ex As Exception
            ' Only failures recognised by MatchesKnownError start the password recovery. Other
            ' errors fall through to the locale read below.
            If MatchesKnownError(ex.Message) Then
                ' Exception was related to wrong password

                Dim Incorrect As Boolean = False

                ' Each stored password is unprotected and tried in turn. The empty Catch lets a
                ' failed attempt move on to the next one. Incorrect becomes True as soon as one
                ' opens the connection.
                For Each pass As String In AppHelpers.StoredPasswords
                    Try
                        AppHelpers.DatabasePassword = AppHelpers.UnprotectString(pass)
                        AppHelpers.Connection.ConnectionString = (String.Format("", AppHelpers.GetShortPath(AppHelpers.DatabasePath, 256), AppHelpers.DatabasePassword))

                        If AppHelpers.Connection.State <> ConnectionState.Open Then
                            ' Open connection to db
                            AppHelpers.Connection.Open()

                        End If

                        AppHelpers.Connection.Close()
                        Incorrect = True
                        Exit For
                    Catch

                    End Try


                Next

                ' If no stored password worked, the user is prompted. A non-empty answer retries
                ' the whole method recursively, which repeats until a password works, the prompt
                ' is cancelled, or an empty answer is given. Exit Sub stops the locale code
                ' running twice, since the inner call already ran it.
                If Incorrect = False Then
                    ' Default password to blank
                    AppHelpers.DatabasePassword = String.Empty

                    ' New password prompt
                    Dim passforma As New InputDialog

                    Dim passB As String = String.Empty

                    If passforma.ShowPrompt(AppHelpers.Resources.GetString("") & Path.GetFileName(AppHelpers.DatabasePath), AppHelpers.DatabasePath, passB) <> DialogResult.Cancel Then
                        AppHelpers.DatabasePassword = passB

                    End If

                    ' Check password prompt result
                    If AppHelpers.DatabasePassword <> String.Empty Then
                        ' Try again
                        ConnectToDatabase()
                        Exit Sub

                    End If

                    ' User cancelled password prompt
                    ShowOpenDialog(String.Empty)

                End If
            End If
        End Try

        ' -1 from ReadIntProperty leaves LocaleIdentifier unchanged.
        Dim int_Temp As Integer = AppHelpers.ReadIntProperty()

        If int_Temp <> -1 Then
            AppHelpers.LocaleIdentifier = int_Temp

        End If
    End Sub

    ''' <summary>
    ''' Puts the message into the filter's pattern and returns True if the filter's Matches accepts
    ''' any entry of the list. ConnectToDatabase reads True as a password failure.
    ''' </summary>
    Private Function MatchesKnownError(ByVal ErrorMsg As String) As Boolean

        Dim errorFilter As New ContainsFilter

        errorFilter._pattern = ErrorMsg

        Return New String() {"", "", "",
                            "", "", "",
                            "", "", "",
                            ""}.Any(AddressOf errorFilter.Matches)

    End Function

    ''' <summary>
    ''' Both menu entries save pending edits before ChooseAndLoadFile replaces the data.
    ''' </summary>
    Private Sub OnCloseMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles MenuEntry03.Click, MenuEntry35.Click
        SaveChangesIfModified()
        ChooseAndLoadFile()
    End Sub

    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveChangesIfModified()

        SettingsAccess.Settings.SplitterH = GetMainSplitter.SplitterDistance
        SettingsAccess.Settings.SplitterV = GetDetailSplitter.SplitterDistance

        ' A minimized window is stored as Normal, so only Normal or Maximized is ever saved.
        Select Case WindowState
            Case FormWindowState.Normal, FormWindowState.Maximized
                SettingsAccess.Settings.WindowState = WindowState
            Case Else
                SettingsAccess.Settings.WindowState = FormWindowState.Normal
        End Select

        ' The form is hidden before WindowState returns to Normal. This way DesktopBounds records
        ' the normal size and position, not the maximized bounds, and the switch is not seen.
        Opacity = 0
        WindowState = FormWindowState.Normal
        SettingsAccess.Settings.WindowPosition = DesktopBounds

        SaveColumnSchemaOrder()
        SaveColumnIndexOrder()
        SaveColumnKeyOrder()
        SaveColumnConnectionOrder()

        SettingsAccess.Settings.Save()
    End Sub

    ''' <summary>
    ''' Writes the DisplayIndex of columns 0 to 32 as a comma list, e.g. indexes 2,0,1 give "2,0,1".
    ''' If the grid has fewer columns, the index error is swallowed and the old setting is kept.
    ''' </summary>
    Private Sub SaveColumnSchemaOrder()
        Try
            Dim ordlist As New StringBuilder

            For count As Integer = 0 To 32
                ordlist.Append(GetLogGrid.Columns(count).DisplayIndex.ToString("") & ",")
            Next

            SettingsAccess.Settings.colSchOrd = ordlist.ToString().Substring(0, ordlist.Length - 1)
            SettingsAccess.Settings.Save()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for 25 columns. The trailing comma is cut by shortening the builder rather than
    ''' by Substring.
    ''' </summary>
    Private Sub SaveColumnIndexOrder()
        Try
            Dim ordlist As New StringBuilder

            For count As Integer = 0 To 24
                ordlist.Append(GetIndexGrid.Columns(count).DisplayIndex.ToString("") & ",")
            Next

            If ordlist.Length >= 1 Then
                ordlist.Length -= 1
            End If

            SettingsAccess.Settings.colIndOrd = ordlist.ToString()
            SettingsAccess.Settings.Save()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the first 10 columns of the summary detail grid.
    ''' </summary>
    Private Sub SaveColumnKeyOrder()
        Try
            Dim ordlist As New StringBuilder

            For count As Integer = 0 To 9
                ordlist.Append(GetSummaryDetailGrid.Columns(count).DisplayIndex.ToString("") & ",")
            Next

            If ordlist.Length >= 1 Then
                ordlist.Length -= 1
            End If

            SettingsAccess.Settings.colKeyOrd = ordlist.ToString()
            SettingsAccess.Settings.Save()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the first 12 columns of the detail grid. Like the other three, it saves the
    ''' settings itself, and OnFormClosing saves them once more afterwards.
    ''' </summary>
    Private Sub SaveColumnConnectionOrder()
        Try
            Dim ordlist As New StringBuilder

            For count As Integer = 0 To 11
                ordlist.Append(GetDetailGrid.Columns(count).DisplayIndex.ToString("") & ",")
            Next

            If ordlist.Length >= 1 Then
                ordlist.Length -= 1
            End If

            SettingsAccess.Settings.colConOrd = ordlist.ToString()
            SettingsAccess.Settings.Save()
        Catch
        End Try
    End Sub

#End Region


End Class
