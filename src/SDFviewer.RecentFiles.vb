' Keeps a five-slot most-recently-used list of query files in application settings and shows it as
' numbered items under the Recent menu; it also picks the data-provider objects for an opened
' database file. Creating a query file, or clicking a recent entry whose file exists, moves that
' path to slot 1 through RecentFile, which writes the slots to settings and rebuilds the menu. A
' clicked entry whose file is gone is removed instead. FileQuery asks DataProvider which provider
' a file needs, creates the command, reader and parameter objects by reflection from the matching
' assembly, and sets the toolbar and menu state. If that throws, the stored file name is cleared
' and the form closes, unless the .NET update page was opened.
Imports System.IO
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Drawing.Printing

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

#Region " global objects "

    ''' <summary>
    ''' Slots 1 to 5 hold paths, most recent first, and an empty string ends the list. Index 0 is
    ''' never used here, so the array needs at least six elements before LoadRecentFiles fills it.
    ''' </summary>
    Dim recentFiles() As String

    ''' <summary>
    ''' Typed as Object so the same fields can hold either the SQL Server Compact or the SqlClient
    ''' objects that FileQuery creates by reflection; calls on them are late-bound. The _view and
    ''' _edit groups each keep their own command, reader and parameter, apart from the general
    ''' group.
    ''' </summary>
    Dim dataCmd As Object
    Dim dataReader As Object
    Dim dataParam As Object
    Dim dataCmd_view As Object
    Dim dataReader_view As Object
    Dim dataParam_view As Object
    Dim dataCmd_edit As Object
    Dim dataReader_edit As Object
    Dim dataParam_edit As Object

#End Region

    ''' <summary>
    ''' Also runs on drag-enter and on closing. Whatever the answer, the dirty flag is cleared and
    ''' both save controls are disabled, so after a No the prompt does not appear again until
    ''' boolDirty is set anew.
    ''' </summary>
    Private Sub SaveIfDirty() Handles Me.DragEnter, Me.Closing
        If boolDirty = True Then
            If MsgBox(LocRM.GetString("save_query_question"), MsgBoxStyle.YesNo, LocRM.GetString("save_query")) = MsgBoxResult.Yes Then
                UpdateDatabase()
            End If
            boolDirty = False
            tsbSave.Enabled = False
            SaveToolStripMenuItem.Enabled = False
        End If
    End Sub


#Region " recent files "
    ''' <summary>
    ''' Starts an empty query file, then puts whatever Filename holds afterwards at the top of the
    ''' recent list.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        SaveIfDirty()
        NewQueryFile("")
        RecentFile(Filename)
    End Sub

    ''' <summary>
    ''' Also runs after a drag-drop. The first four drop-down items stay, and removing index 4 once
    ''' per extra item deletes the rest: with 7 items the loop runs for i = 4, 5, 6 and leaves 4.
    ''' </summary>
    Private Sub RefreshRecentMenu() Handles Me.DragDrop
        Dim i As Integer

        For i = 4 To RecentToolStripMenuItem.DropDownItems.Count - 1
            RecentToolStripMenuItem.DropDownItems.RemoveAt(4)
        Next
        LoadRecentFiles()
    End Sub

    Private Sub RecentFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnu As System.Windows.Forms.ToolStripMenuItem
        Dim want As String
        Dim fname As String

        mnu = sender
        ' Item text has the form "&n path" built by RecentFileMenus, so the first two characters
        ' are the mnemonic and the slot number. Text outside &1 to &5 is ignored.
        want = Trim(mnu.Text.Substring(0, 2))

        If want >= "&1" AndAlso want <= "&5" Then
            ' Skips the three characters "&n " to get the path, so "&3 C:\db\a.sdf" gives
            ' "C:\db\a.sdf".
            fname = Trim(mnu.Text).Substring(3, Trim(mnu.Text).Length - 3)

            If File.Exists(fname) Then
                SaveIfDirty()
                Filename = fname
                RecentFile(Filename)
                OpenQueryFile(Filename)
            Else
                ' The digit after the ampersand is the slot number, which the integer overload
                ' removes. An empty query file is then started in its place.
                RecentFile(CInt(Val(Mid(want, 2, 1))))
                NewToolStripMenuItem_Click(sender, e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the form loads and on each menu refresh, overwriting all five slots from settings
    ''' before it builds the items.
    ''' </summary>
    Private Sub LoadRecentFiles() Handles MyBase.Load
        recentFiles(1) = My.Settings.Recent1
        recentFiles(2) = My.Settings.Recent2
        recentFiles(3) = My.Settings.Recent3
        recentFiles(4) = My.Settings.Recent4
        recentFiles(5) = My.Settings.Recent5

        RecentFileMenus()
    End Sub

    ''' <summary>
    ''' Only assigns the settings properties; nothing here calls My.Settings.Save.
    ''' </summary>
    Private Sub SaveRecentFiles()
        My.Settings.Recent1 = recentFiles(1)
        My.Settings.Recent2 = recentFiles(2)
        My.Settings.Recent3 = recentFiles(3)
        My.Settings.Recent4 = recentFiles(4)
        My.Settings.Recent5 = recentFiles(5)
    End Sub

    Private Sub RecentFileMenus()
        Dim i As Integer
        Dim cEvent As EventHandler
        cEvent = AddressOf RecentFileClick

        ' Nothing is added when slot 1 is empty. Otherwise adding stops at the first empty slot,
        ' so a gap hides every later slot.
        If recentFiles(1).Length > 0 Then
            For i = 1 To 5
                If recentFiles(i).Length = 0 Then Exit For
                ' The ampersand makes the digit the keyboard mnemonic, and RecentFileClick parses
                ' this exact "&n " prefix.
                RecentToolStripMenuItem.DropDownItems.Add("&" + Format(i, "") + " " + recentFiles(i), Nothing, cEvent)
            Next
        End If
    End Sub

    Private Sub RecentFile(ByVal f As String)
        Dim i As Integer
        Dim imax As Integer

        ' Already most recent, so there is nothing to reorder, save or redraw.
        If f = recentFiles(1) Then Exit Sub

        ' imax becomes the slot to overwrite: the first slot from 1 to 4 that already holds f or
        ' is empty, otherwise 5, so the oldest entry falls off.
        imax = 5
        For i = 1 To 4
            If (If(recentFiles(i), "") = f) OrElse (If(recentFiles(i), "").Length = 0) Then
                imax = i
                Exit For
            End If
        Next

        ' Shifts slots 1 to imax-1 down one. With A,B,C,D,E and f = C, imax is 3: slot 3 gets B,
        ' slot 2 gets A, then slot 1 gets C, giving C,A,B,D,E. A new path X instead gives
        ' X,A,B,C,D.
        For i = imax To 2 Step -1
            recentFiles(i) = recentFiles(i - 1)
        Next

        recentFiles(1) = Trim(f)
        ' Must come before RefreshRecentMenu, which reloads the slots from settings and would
        ' otherwise undo this reorder.
        SaveRecentFiles()
        RefreshRecentMenu()
    End Sub

    ''' <summary>
    ''' Removes slot f by moving each later slot up one and blanking slot 5. With f = 2, A,B,C,D,E
    ''' becomes A,C,D,E and an empty fifth slot; for f of 5 or more only slot 5 is blanked.
    ''' </summary>
    Private Sub RecentFile(ByVal f As Integer)
        Dim i As Integer

        If f >= 5 Then
        Else
            For i = f To 4
                recentFiles(i) = recentFiles(i + 1)
            Next
        End If
        recentFiles(5) = ""
        SaveRecentFiles()
        RefreshRecentMenu()
    End Sub
#End Region

#Region " query files "
    Private Sub FileQuery(ByVal fname As String)
        Try
            ' DataProvider returns either a provider name or one of the markers "invalid" or
            ' "notfound". Each provider case builds the same set of objects from its own assembly.
            DataType = DataProvider(fname)
            Select Case DataType
                Case "Microsoft.SqlServerCe.4.0"
                    DataAdptType = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeDataAdapter")
                    dataCmd = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    dataCmd_view = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader_view = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_view = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    dataCmd_edit = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader_edit = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_edit = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    sqlDirectCmd = Assembly40.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    ' Each provider sets its own connect menu text and its own enabled state for
                    ' the new-file controls.
                    MenuStrip1.Items("ConnectDatabaseToolStripMenuItem").Text = "connect_50"

                    cbNew.Enabled = False
                    tsbSaveNew.Enabled = False
                    NewToolStripMenuItem.Enabled = False
                    ' Called last in each provider case, once all the command objects exist.
                    GetPasswordIfEncripted()
                Case "Microsoft.SqlServerCe.3.5"
                    DataAdptType = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeDataAdapter")
                    dataCmd = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    dataCmd_view = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader_view = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_view = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    dataCmd_edit = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    dataReader_edit = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_edit = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeParameter")
                    sqlDirectCmd = Assembly35.CreateInstance("System.Data.SqlServerCe.SqlCeCommand")
                    MenuStrip1.Items("ConnectDatabaseToolStripMenuItem").Text = "disconnect"
                    cbNew.Enabled = True
                    tsbSaveNew.Enabled = False
                    NewToolStripMenuItem.Enabled = True
                    GetPasswordIfEncripted()
                Case "System.Data.SqlClient"
                    DataAdptType = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlDataAdapter")
                    dataCmd = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlCommand")
                    dataReader = AssemblySqlClient.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlParameter")
                    dataCmd_view = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlCommand")
                    dataReader_view = AssemblySqlClient.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_view = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlParameter")
                    dataCmd_edit = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlCommand")
                    dataReader_edit = AssemblySqlClient.CreateInstance("System.Data.SqlServerCe.SqlCeDataReader")
                    dataParam_edit = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlParameter")
                    sqlDirectCmd = AssemblySqlClient.CreateInstance("System.Data.SqlClient.SqlCommand")
                    MenuStrip1.Items("ConnectDatabaseToolStripMenuItem").Text = "disconnect_40"
                    cbNew.Enabled = True
                    tsbSaveNew.Enabled = True
                    NewToolStripMenuItem.Enabled = True
                    GetPasswordIfEncripted()
                ' The marker cases only show a message and create no new objects.
                Case "invalid"
                    MsgBox(fname + String.Format(LocRM.GetString("invalid_data_source"), " - "), MsgBoxStyle.OkOnly, LocRM.GetString("file_error"))
                Case "notfound"
                    MsgBox(String.Format(LocRM.GetString("file_not_found"), " - " + fname + " - "), MsgBoxStyle.OkOnly, LocRM.GetString("file_not_found_title"))
                Case Else
                    MsgBox(String.Format(LocRM.GetString("unknown_data_source"), fname), MsgBoxStyle.OkOnly, LocRM.GetString("unknown_provider"))
            End Select


        Catch ex As Exception
            ' Cleared and saved at once, so settings no longer hold the name of the file that
            ' failed.
            My.Settings.filename = ""
            My.Settings.Save()

            Dim p As New Process
            Select Case Err.Number
                ' Error number 5 clears the stored location of the provider's assembly and points
                ' the user to a download.
                Case 5
                    If DataType = "Microsoft.SqlServerCe.3.5" Then
                        My.Settings.asm35Loc = ""
                        My.Settings.Save()
                        MsgBox(LocRM.GetString("need_sql_ce_35"), MsgBoxStyle.OkOnly, LocRM.GetString("load_sql_ce"))


                    Else
                        My.Settings.asm40Loc = ""
                        My.Settings.Save()
                        ' In this branch the .NET update page is opened, and Exit Sub skips the
                        ' Me.Close at the end, so the form stays open.
                        If NetFrameworkVersion() = "4.0" And OSVersionString() <> "6.0" Then
                            MsgBox(LocRM.GetString("need_update_net4"), MsgBoxStyle.OkOnly, LocRM.GetString("missing_net4"))
                            p.StartInfo.UseShellExecute = True
                            p.StartInfo.FileName = LocRM.GetString("dotnet40_download") + ""
                            p.Start()
                            Exit Sub
                        Else
                            MsgBox(LocRM.GetString("sqlce40_missing"), MsgBoxStyle.OkOnly, LocRM.GetString("load_sql_ce"))
                        End If
                    End If

                    ' Opening the provider download page is best effort; DataType becomes "none"
                    ' only if the start succeeds.
                    Try

                        p.StartInfo.UseShellExecute = True
                        If DataType = "Microsoft.SqlServerCe.3.5" Then
                            p.StartInfo.FileName = LocRM.GetString("sqlce35_download")
                        Else
                            p.StartInfo.FileName = LocRM.GetString("sqlce40_download")
                        End If
                        p.Start()
                        DataType = "none"
                    Catch 'if they can't do that, oh well.

                    End Try

                Case Else
                    MsgBox("FileQuery error:  " & Err.Number & " - " & ex.ToString, MsgBoxStyle.OkOnly, LocRM.GetString("exception"))
            End Select
            ' Every other path through the handler ends by closing the form.
            Me.Close()

        End Try
    End Sub

#End Region

End Class
