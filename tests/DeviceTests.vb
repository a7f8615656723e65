Imports System.Reflection
Imports SDFviewer

' The mobile device screens, opened from their main window menu items: open a database found on
' the device, copy the current database to a folder on the device, and both without a device.
' The device is a folder the test makes, named by SDFVIEWER_DEVICE_DIR.
Public Class DeviceTests

    Private Const DeviceVariable As String = "SDFVIEWER_DEVICE_DIR"

    <Fact>
    Public Sub OpenFromDevice_ListsNestedFiles_CopiesTheChosenOne_AndOpensIt()
        Dim device As String = MakeDevice()
        Dim target As String = Path.Combine(Path.GetTempPath(), "fromdevice-" & Guid.NewGuid().ToString("N") & ".sdf")
        Dim listed As New List(Of String)
        Dim seen As List(Of String) = Nothing
        Dim browser As FileBrowserForm = Nothing
        Dim content As Byte() = Enumerable.Range(0, 64).Select(Function(i) CByte(i)).ToArray()
        ' The open's error path clears the engine locations and saves them; put back afterwards.
        Dim saved = {"asm40Loc", "asm35Loc", "asm31Loc", "filename"}.ToDictionary(Function(n) n, Function(n) SettingsAccess.Settings(n))
        Try
            File.WriteAllBytes(Path.Combine(device, "Sub", "Deeper", "c.SDF"), content)
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         seen = Answering(Sub() main.MenuEntry35.PerformClick(),
                                          Sub(f)
                                              If TypeOf f Is FileBrowserForm Then
                                                  browser = DirectCast(f, FileBrowserForm)
                                                  browser.LoadButton.PerformClick()
                                                  listed.AddRange(browser.ResultsList.Items.Cast(Of String)())
                                                  ' Choosing an entry opens the save dialog.
                                                  WhenReady(Function() True, Sub() browser.ResultsList.SelectedItem = "Sub\Deeper\c.SDF")
                                              ElseIf browser IsNot Nothing AndAlso IsFormOf(browser.SaveDialog, f) Then
                                                  ChooseFile(browser.SaveDialog, target)
                                              Else
                                                  f.Close()
                                              End If
                                          End Sub)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)

            Assert.Equal({"a.sdf", "Sub\b.sdf", "Sub\Deeper\c.SDF"}, listed.Where(Function(s) s <> String.Empty).ToArray())
            Assert.Equal(content, File.ReadAllBytes(target))
            Assert.Equal(target, AppHelpers.DatabasePath)
            ' The browser, the save dialog, then the open's own messages (the engine names are hidden).
            Assert.Equal("Open database from device", seen(0))
            Assert.True(seen.Count >= 3, String.Join(" | ", seen))
        Finally
            For Each pair In saved
                SettingsAccess.Settings(pair.Key) = pair.Value
            Next
            SettingsAccess.Settings.Save()
            AppHelpers.DatabasePath = String.Empty
            Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
            File.Delete(target)
            Directory.Delete(device, True)
        End Try
    End Sub

    <Fact>
    Public Sub OpenFromDevice_OnADeviceWithNoFiles_ListsNothing()
        Dim device As String = MakeDevice()
        ' Emptied, so the device holds no files at all.
        Directory.Delete(device, True)
        Directory.CreateDirectory(device)
        Dim listed As New List(Of String)
        Dim seen As List(Of String) = Nothing
        Try
            OnUi(Sub()
                     Dim main As MainForm = ShowMainForm()
                     Try
                         seen = LoadFromDevice(main, Sub(browser) listed.AddRange(browser.ResultsList.Items.Cast(Of String)()))
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)

            ' The empty listing still gives its one empty entry, and no error box.
            Assert.Equal({String.Empty}, listed.ToArray())
            Assert.DoesNotContain(seen, Function(s) s.StartsWith("Object reference not set"))
        Finally
            Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
            Directory.Delete(device, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyToDevice_ListsTheFolders_AndCopiesTheDatabaseIntoTheChosenOne()
        Dim device As String = MakeDevice()
        Dim source As String = Path.Combine(Path.GetTempPath(), "todevice-" & Guid.NewGuid().ToString("N") & ".sdf")
        Dim folders As New List(Of String)
        Try
            File.WriteAllBytes(source, New Byte() {5, 6, 7})
            CopyToDevice(source, Function(root)
                                     folders.AddRange(root.Nodes.Cast(Of TreeNode)().Where(Function(n) n.Nodes.Count > 0).Select(Function(n) n.Text))
                                     Return root.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Sub")
                                 End Function)

            Assert.Equal({"Sub"}, folders.ToArray())
            Assert.Equal(New Byte() {5, 6, 7}, File.ReadAllBytes(Path.Combine(device, "Sub", Path.GetFileName(source))))
        Finally
            Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
            File.Delete(source)
            Directory.Delete(device, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyToDevice_IntoAnEmptyFolder_CopiesTheDatabaseThere()
        Dim device As String = MakeDevice()
        Directory.CreateDirectory(Path.Combine(device, "Empty"))
        Dim source As String = Path.Combine(Path.GetTempPath(), "toempty-" & Guid.NewGuid().ToString("N") & ".sdf")
        Try
            File.WriteAllBytes(source, New Byte() {9})
            CopyToDevice(source, Function(root) root.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Empty"))

            Assert.Equal(New Byte() {9}, File.ReadAllBytes(Path.Combine(device, "Empty", Path.GetFileName(source))))
        Finally
            Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
            File.Delete(source)
            Directory.Delete(device, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyToDevice_IntoTheRootFolder_EndsInTheProgramsOwnMessage()
        Dim device As String = MakeDevice()
        Dim source As String = Path.Combine(Path.GetTempPath(), "toroot-" & Guid.NewGuid().ToString("N") & ".sdf")
        Try
            File.WriteAllBytes(source, New Byte() {5})
            Dim seen = CopyToDevice(source, Function(root) root)

            Assert.Equal({"Copy database to device", AppHelpers.Resources.GetString("Msg_Write_File_Failed")}, seen.ToArray())
        Finally
            Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
            File.Delete(source)
            Directory.Delete(device, True)
        End Try
    End Sub

    ' Device > Copy to device with source as the open database: once the device tree is filled, the
    ' folder pick chooses from its root node is selected and Copy here pressed. Returns what the
    ' program showed.
    Private Shared Function CopyToDevice(ByVal source As String, ByVal pick As Func(Of TreeNode, TreeNode)) As List(Of String)
        Dim seen As List(Of String) = Nothing
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     ' As the open of a 3.5 or 3.1 database leaves them.
                     AppHelpers.DatabasePath = source
                     main.RecentFile2Item.Enabled = True
                     seen = Answering(Sub() main.RecentFile2Item.PerformClick(),
                                      Sub(f)
                                          Dim browser = TryCast(f, DeviceFileBrowser)
                                          If browser Is Nothing Then f.Close() : Return
                                          ' The tree is filled off the UI thread; the progress bar hides when it is done.
                                          Dim filled = Function() browser.IsDisposed OrElse (browser.FileTree.Nodes.Count > 0 AndAlso Not browser.ProgressBar.Visible)
                                          WhenReady(filled, Sub()
                                                                Dim chosen As TreeNode = pick(browser.FileTree.Nodes(0))
                                                                GetType(DeviceFileBrowser).GetMethod("Selector", BindingFlags.NonPublic Or BindingFlags.Instance).
                                                                    Invoke(browser, New Object() {browser.FileTree, New TreeNodeMouseClickEventArgs(chosen, MouseButtons.Left, 1, 0, 0)})
                                                                browser.UploadButton.PerformClick()
                                                                ' A failed copy fills the tree again and leaves the screen open; closed once that is done.
                                                                WhenReady(filled, Sub()
                                                                                      If Not browser.IsDisposed Then browser.Close()
                                                                                  End Sub)
                                                            End Sub)
                                      End Sub)
                 Finally
                     AppHelpers.DatabasePath = String.Empty
                     CloseMainForm()
                 End Try
             End Sub)
        Return seen
    End Function

    ''' <summary>
    ''' Opens the device browser from its menu item, presses Load, hands the browser to afterLoad
    ''' and closes it; other dialogs are closed. Returns what the dialogs said.
    ''' </summary>
    Private Shared Function LoadFromDevice(ByVal main As MainForm, ByVal afterLoad As Action(Of FileBrowserForm)) As List(Of String)
        Return Answering(Sub() main.MenuEntry35.PerformClick(),
                         Sub(f)
                             Dim browser = TryCast(f, FileBrowserForm)
                             If browser Is Nothing Then f.Close() : Return
                             ' Deferred: a failed load opens a message box, answered on a later tick.
                             WhenReady(Function() True, Sub()
                                                            browser.LoadButton.PerformClick()
                                                            afterLoad(browser)
                                                            browser.Close()
                                                        End Sub)
                         End Sub)
    End Function

    <Fact>
    Public Sub WithoutDevice_BothScreensShowTheirNoDeviceMessage()
        Environment.SetEnvironmentVariable(DeviceVariable, Nothing)
        Dim openSeen As List(Of String) = Nothing
        Dim copySeen As List(Of String) = Nothing
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     openSeen = LoadFromDevice(main, Sub(browser)
                                                     End Sub)
                     main.RecentFile2Item.Enabled = True
                     copySeen = Answering(Sub() main.RecentFile2Item.PerformClick(),
                                          Sub(f)
                                              Dim browser = TryCast(f, DeviceFileBrowser)
                                              If browser Is Nothing Then f.Close() : Return
                                              WhenReady(Function() Not browser.ProgressBar.Visible, Sub() browser.Close())
                                          End Sub)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)

        Assert.Contains(AppHelpers.Resources.GetString("OPENNETCFMISSING"), openSeen)
        Assert.Contains(AppHelpers.Resources.GetString("Msg_ActiveSync_Error"), copySeen)
    End Sub

    ' A device folder holding a.sdf, Sub\b.sdf, Sub\Deeper\ and a text file, named by the variable.
    Private Shared Function MakeDevice() As String
        Dim device As String = Path.Combine(Path.GetTempPath(), "device-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(device, "Sub", "Deeper"))
        File.WriteAllText(Path.Combine(device, "a.sdf"), "a")
        File.WriteAllText(Path.Combine(device, "notes.txt"), "n")
        File.WriteAllText(Path.Combine(device, "Sub", "b.sdf"), "b")
        Environment.SetEnvironmentVariable(DeviceVariable, device)
        Return device
    End Function
End Class
