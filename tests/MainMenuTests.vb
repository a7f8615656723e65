Imports System.Reflection
Imports SDFviewer

' The main menu and the recent-files list of the main window, clicked as a user clicks them.
Public Class MainMenuTests

    <Fact>
    Public Sub EachMenuGroupRunsTheHandlerItsItemsNameAndExitCloses()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     AppHelpers.DatabasePath = String.Empty
                     ' The Database and Tools items below are enabled as a connected database leaves them.
                     main.ResetView()
                     ' File, Database, Tools, Device and Help, one or two items each.
                     Dim items = New ToolStripMenuItem() {main.MenuEntry02, main.MenuEntry09, main.MenuEntry11, main.MenuEntry28,
                                                          main.MenuEntry35, main.MenuEntry41, main.MenuEntry43}
                     Dim opened As New List(Of Type)
                     For Each item In items
                         Answering(Sub() item.PerformClick(), Sub(f)
                                                                  opened.Add(f.GetType())
                                                                  f.Close()
                                                              End Sub)
                     Next
                     Assert.Equal({GetType(ExportOptionsForm2), GetType(ExportForm2), GetType(ListEditorForm), GetType(QueryWizardForm),
                                   GetType(FileBrowserForm), GetType(RegistrationForm), GetType(AboutForm2)},
                                  opened.Where(Function(t) t.Assembly Is GetType(MainForm).Assembly).ToArray())

                     main.RecentFile5Item.PerformClick()
                     Assert.True(main.IsDisposed OrElse Not main.Visible)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub TableReport_IsClosedByCancelAndByClose()
        Dim stillOpen As New List(Of String)
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     For Each name In {"btnCancel", "btnClose"}
                         Answering(Sub() main.MenuEntry30.PerformClick(),
                                   Sub(f)
                                       DirectCast(f.Controls(name), Button).PerformClick()
                                       ' Still open a tick later: the button did not close it.
                                       WhenReady(Function() True, Sub()
                                                                      If f.Visible Then stillOpen.Add(name) : f.Close()
                                                                  End Sub)
                                   End Sub)
                     Next
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
        Assert.Empty(stillOpen)
    End Sub

    <Fact>
    Public Sub RecentFilesKeepShowAndReopenTheFilesOpened()
        Dim first As String = Path.Combine(Path.GetTempPath(), "recent-a-" & Guid.NewGuid().ToString("N") & ".sdf")
        Dim second As String = Path.Combine(Path.GetTempPath(), "recent-b-" & Guid.NewGuid().ToString("N") & ".sdf")
        For Each f In {first, second}
            File.WriteAllBytes(f, New Byte(63) {})
            ' A read-only file stops at the code's own "make it writable?" question, before the
            ' engine is asked to open it.
            File.SetAttributes(f, FileAttributes.ReadOnly)
        Next
        Try
            OnUi(Sub()
                     With Global.SDFviewer.My.MySettings.Default
                         .Recent1 = String.Empty : .Recent2 = String.Empty : .Recent3 = String.Empty : .Recent4 = String.Empty : .Recent5 = String.Empty
                     End With
                     ' Each opening in a window of its own: Answering disposes the file dialog it answered.
                     Dim main As MainForm = Nothing
                     For Each f In {first, second}
                         main = ShowMainForm()
                         Answering(Sub() main.MenuItem34.PerformClick(),
                                   Sub(dlg)
                                       If IsFormOf(main.OpenFileDialog1, dlg) Then ChooseFile(main.OpenFileDialog1, f) Else dlg.Close()
                                   End Sub)
                         CloseMainForm()
                     Next
                     Global.SDFviewer.My.MySettings.Default.Reload()
                     main = ShowMainForm()
                     Try
                         Assert.Equal({"&1 " & second, "&2 " & first}, RecentEntries(main))
                         Assert.Same(main.MenuSeparator01, main.MenuItem35.DropDownItems(4))

                         Answering(Sub() main.MenuItem35.DropDownItems(6).PerformClick())
                         Assert.Equal(first, AppHelpers.DatabasePath)
                         Assert.Equal({"&1 " & first, "&2 " & second}, RecentEntries(main))
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
        Finally
            AppHelpers.DatabasePath = String.Empty
            For Each f In {first, second}
                File.SetAttributes(f, FileAttributes.Normal)
                File.Delete(f)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OpenOfANewDatabase_EndsInTheCodesOwnMessagesAndKeepsTheEnginePath()
        Dim target As String = Path.Combine(Path.GetTempPath(), "open-" & Guid.NewGuid().ToString("N") & ".sdf")
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         ' Made by the engine as File > New database makes it.
                         Dim engine As Object = AppHelpers.PrimaryAssembly.CreateInstance(Global.SDFviewer.My.Resources.DatabaseEngine)
                         engine.ConnectionString = String.Format(Global.SDFviewer.My.Resources.SyntaxStringFormat1, target, AppHelpers.LocaleIdentifier, String.Empty)
                         engine.CreateDatabase()
                         Dim enginePath As String = SettingsAccess.Settings.asm40Loc
                         Dim seen = Answering(Sub() main.MenuItem34.PerformClick(),
                                              Sub(f)
                                                  If Not IsFormOf(main.OpenFileDialog1, f) Then f.Close() : Return
                                                  ChooseFile(main.OpenFileDialog1, target)
                                                  ' The password prompt's Cancel shows this dialog again: cancelled.
                                                  WhenReady(Function() f.Visible, Sub() f.Close())
                                              End Sub)
                         Assert.Contains(seen, Function(m) m = String.Empty)
                         Assert.Equal(enginePath, SettingsAccess.Settings.asm40Loc)
                         Assert.True(main.Visible)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
        Finally
            AppHelpers.DatabasePath = String.Empty
            File.Delete(target)
        End Try
    End Sub

    ' The entries after the File menu's five fixed items.
    Private Shared Function RecentEntries(ByVal main As MainForm) As String()
        Return main.MenuItem35.DropDownItems.Cast(Of ToolStripItem)().Skip(5).Select(Function(i) i.Text).ToArray()
    End Function

End Class
