''' <summary>
''' Lets the user browse a connected device's folders and files in a tree, pick a target location,
''' and copy a local database file there. Load creates the file manager, and Shown connects through
''' RAPI; if a device is present, the tree is filled on a background task that passes every node
''' change back to the UI thread with Invoke. Clicking a node puts its path in the remote path box.
''' The upload button is enabled only while both path boxes hold text. rootPath is shared state: it
''' labels the root node, lets the expand and collapse handlers recognise the root, and sets how
''' many leading characters Copy strips.
''' </summary>
Public NotInheritable Class DeviceFileBrowser
    ''' <summary>
    ''' Parameterless delegate that wraps the lambdas given to Me.Invoke, so tree and message box
    ''' work runs on the UI thread.
    ''' </summary>
    Private Delegate Sub NotifyCallback()

    Private ce As DeviceFileManager
    ''' <summary>
    ''' Root node label, replaced by the device's partner name when the registry has one. Copy
    ''' removes its length plus one characters from the selected path, so it must equal the root
    ''' node's text.
    ''' </summary>
    Private rootPath As String = AppHelpers.Resources.GetString("/")
    ''' <summary>
    ''' Set only at the end of a successful TreeViewConnecting; Shown fills the tree only when it is
    ''' true.
    ''' </summary>
    Private deviceConnected As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Read the explorer contents "

    Private Sub TreeViewInit(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Without a device this fails; the Shown handler then tells the user.
        Try
            ' If this throws, ce stays Nothing; the later call to ce.Device in FileListFilling
            ' then fails inside that method's Try and is reported there.
            ce = New DeviceFileManager()
        Catch
        End Try
        ' The wait cursor stays until TreeViewFillAsync finishes, or until Shown finds no device.
        Me.Cursor = Cursors.WaitCursor
        dbPathTextBox.Text = AppHelpers.DatabasePath
    End Sub

    Private Sub TreeViewConnect(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Call TreeViewConnecting()
        If Not deviceConnected Then
            Me.Cursor = Cursors.Default
            Return
        End If
        Call TreeViewConnected()
    End Sub

    Private Sub TreeViewConnecting()
        ' Reset first, so every early Return below leaves the flag false.
        deviceConnected = False
        Try
            AppHelpers.RapiConnection = New OpenNETCF.Desktop.Communication.RAPI()
        Catch
            MessageBox.Show(AppHelpers.Resources.GetString("Msg_ActiveSync_Error"), String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try

        Dim Device_Communication As OpenNETCF.Desktop.Communication.CERegistryKey

        Try
            AppHelpers.RapiConnection.CreateProcess(False, 60)
            ' Loops until a device appears. Each OK pumps messages with DoEvents and checks again;
            ' Cancel disconnects and returns with deviceConnected still false.
            While Not AppHelpers.RapiConnection.DevicePresent
                If MessageBox.Show(AppHelpers.Resources.GetString("Msg_Connect_Device_Please") + Environment.NewLine +
                    AppHelpers.Resources.GetString("Msg_And_Press_OK"), AppHelpers.Resources.GetString("Msg_Waitin4_Connection"),
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                    AppHelpers.RapiConnection.DisconnectActiveSync()
                    Return
                Else
                    Windows.Forms.Application.DoEvents()
                End If
            End While
        Catch ex As Exception
            MessageBox.Show(AppHelpers.Resources.GetString("Msg_Error_in_Communication") + ex.Message, AppHelpers.Resources.GetString("Lbl_Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        ' If the key or the PartnerName value is missing, rootPath keeps its resource default.
        Device_Communication = OpenNETCF.Desktop.Communication.CERegistry.LocalMachine.OpenSubKey("Software\Microsoft\Device Communication")

        If Not Device_Communication Is Nothing Then
            Dim temp As Object

            temp = Device_Communication.GetValue("PartnerName")

            If Not temp Is Nothing Then
                rootPath = temp.ToString()
            End If
        End If
        deviceConnected = True
    End Sub

    Private Sub TreeViewConnected()
        RemotePathBox.Visible = False

        ProgressBar.Style = ProgressBarStyle.Marquee
        ProgressBar.MarqueeAnimationSpeed = 30
        ProgressBar.Visible = True

        ' Not awaited: this returns at once, and the async method restores the cursor and controls
        ' when filling ends.
        TreeViewFillAsync()
    End Sub

    Private Async Sub TreeViewFillAsync()
        ' Enumeration runs off the UI thread; the code after Await resumes on the UI thread, so it
        ' touches controls directly.
        Await Task.Run(Sub() TreeViewFill())
        Me.Cursor = Cursors.Default
        RemotePathBox.Visible = True
        ProgressBar.MarqueeAnimationSpeed = 0
        ProgressBar.Visible = False
    End Sub

    Private Sub TreeViewFill()
        Try

            ' Image 0 is the root icon; Expander and Collapser keep the root at 0.
            Dim rootNode As New TreeNode(rootPath, 0, 0)

            ' BeginUpdate suspends repainting during the recursive fill; the EndUpdate call below
            ' resumes it. FileListFilling catches its own errors, so EndUpdate is still reached
            ' after a listing failure.
            Me.Invoke(New NotifyCallback(
               Sub()
                   FileTree.BeginUpdate()
                   FileTree.Nodes.Add(rootNode)
               End Sub))

            ' An empty path starts at the device root, giving the enumeration pattern "//".
            FileListFilling(rootNode, String.Empty)
            Me.Invoke(New NotifyCallback(
                    Sub()
                        FileTree.EndUpdate()
                    End Sub))
        Catch ex As Exception
            Me.Invoke(New NotifyCallback(Sub() MessageBox.Show(AppHelpers.Resources.GetString("Msg_Error") + vbNewLine + ex.Message)))
        End Try
    End Sub

    ''' <summary>
    ''' Lists one folder depth-first. Subfolders get images 1/2 and are walked recursively; files
    ''' get image 3, with a yellow background when the name ends in "db3". Example: the top call
    ''' with "" lists "//", and a folder "Data" found there is walked as "//Data", which lists
    ''' "//Data//".
    ''' </summary>
    Private Sub FileListFilling(ByVal parent As TreeNode, ByVal fullPath As String)

        '' get a list of files
        Dim dirEntries As OpenNETCF.Desktop.Communication.FileList
        Dim name As String

        Try
            dirEntries = ce.Device.EnumFiles(fullPath + "//")
            If dirEntries IsNot Nothing Then
                For Each fileInformation As OpenNETCF.Desktop.Communication.FileInformation In dirEntries
                    name = fileInformation.FileName
                    If IsDirectory(fileInformation) Then
                        Dim TempNewNode As TreeNode = New TreeNode(name, 1, 2)
                        ' The node is built on the worker thread but added through Invoke, since
                        ' only the UI thread may change the tree.
                        Me.Invoke(New NotifyCallback(Sub() parent.Nodes.Add(TempNewNode)))
                        Call FileListFilling(TempNewNode, fullPath + "//" + name)
                    Else
                        Dim TempNewNode As TreeNode = New TreeNode(name, 3, 3)
                        Me.Invoke(New NotifyCallback(Sub() parent.Nodes.Add(TempNewNode)))
                        If name.EndsWith("db3", StringComparison.OrdinalIgnoreCase) Then
                            Me.Invoke(New NotifyCallback(Sub() TempNewNode.BackColor = Color.Yellow))
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' An error ends only this folder's listing; the caller's loop continues with its
            ' remaining entries.
            Me.Invoke(New NotifyCallback(Sub() MessageBox.Show(AppHelpers.Resources.GetString("Msg_Error") + vbNewLine + ex.Message)))
        End Try
    End Sub

#End Region

    Private Function IsDirectory(ByVal fi As OpenNETCF.Desktop.Communication.FileInformation) As Boolean
        ' Masks the Directory bit from the attribute flags; any nonzero result means a folder.
        Return (fi.FileAttributes And Convert.ToInt32(System.IO.FileAttributes.Directory)) > 0
    End Function

    Private Sub Selector(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) _
    Handles FileTree.NodeMouseClick
        ' Only nodes with children toggle, but the path box updates on every click.
        If e.Node.Nodes.Count > 0 Then
            If e.Node.IsExpanded Then
                e.Node.Collapse()
            Else
                e.Node.Expand()
            End If
        End If

        ' FullPath starts with the root node's text followed by one separator character, which
        ' Copy later strips.
        Dim myFullPath As String = e.Node.FullPath
        ' Image 3 marks files, so the root and folders get a trailing "//", which Copy reads as
        ' "append the local file name".
        If e.Node.ImageIndex <> 3 Then
            myFullPath = myFullPath + "//"
        End If
        RemotePathBox.Text = myFullPath
    End Sub

    Private Sub Expander(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
        Handles FileTree.AfterExpand
        ' The root is recognised by its text, so a folder with the same name as rootPath also gets
        ' image 0.
        If e.Node.Text = rootPath Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        Else
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        End If
    End Sub

    Private Sub Collapser(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles FileTree.AfterCollapse
        If e.Node.Text = rootPath Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        Else
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub

    Private Sub DbPathTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles dbPathTextBox.TextChanged
        Call TextBoxScrollToFit(dbPathTextBox)
        Call okButtonRefresh()
    End Sub

    Private Sub SelectedPathTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles RemotePathBox.TextChanged
        Call TextBoxScrollToFit(RemotePathBox)
        Call okButtonRefresh()
    End Sub

    Private Sub TextBoxScrollToFit(ByVal textBox As System.Windows.Forms.TextBox)

        ' Widens the dialog by the overflow plus a 20-pixel gap and never shrinks it. Example:
        ' text 300 wide in a 250-wide box on a 600-wide form gives 300 + 20 > 250, so the form
        ' becomes 600 + 50 + 20 = 670.
        Dim textSize As Size = TextRenderer.MeasureText(textBox.Text, textBox.Font)

        Dim gap As Integer = 20
        Dim dialogWidth As Integer = Me.Width
        Dim comboWidth As Integer = textBox.Size.Width

        If textSize.Width + gap > comboWidth Then
            Dim newDialogWidth As Integer = dialogWidth + (textSize.Width - comboWidth) + gap
            Me.Width = newDialogWidth
        End If

    End Sub

    Private Sub okButtonRefresh()
        ' Whitespace-only text counts as empty.
        UploadButton.Enabled = Me.RemotePathBox.Text.Trim().Length > 0 AndAlso Me.dbPathTextBox.Text.Trim().Length > 0
    End Sub

    Private Sub Copy(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadButton.Click
        ' The local file must exist before any device call is made.
        If Not System.IO.File.Exists(dbPathTextBox.Text) Then
            MessageBox.Show(AppHelpers.Resources.GetString("Msg_File_NotFound"), AppHelpers.Resources.GetString("Msg_Error"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim destFilename As String = RemotePathBox.Text
        ' Strips the root text and its separator. Example: root "Dev" and a path of "Dev",
        ' separator, "Data//" lose four characters, leaving "Data//"; a local file "a.db3" then
        ' gives "Data//a.db3".
        destFilename = destFilename.Remove(0, rootPath.Length + 1)
        ' Selector appends "//" only to folder nodes, so this ending marks a folder and the
        ' local file name is added to it.
        If destFilename.EndsWith("//") Then
            destFilename += System.IO.Path.GetFileName(dbPathTextBox.Text)
        End If

        ' A new manager is used for the copy rather than ce.
        Dim ceLocal As New DeviceFileManager()
        ' Copies when the target is absent, or when it exists and the user answers anything but
        ' No. The True argument lets the copy replace the existing file.
        If Not ceLocal.FileExists(destFilename) OrElse _
            MessageBox.Show(AppHelpers.Resources.GetString("Msg_File_Already_Exists"), AppHelpers.Resources.GetString("QMsg_File_Overwrite"),
                           MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.No Then
            Try
                ceLocal.CopyToDevice(dbPathTextBox.Text, destFilename, True)
                MessageBox.Show(AppHelpers.Resources.GetString("Msg_Success_Copy"), AppHelpers.Resources.GetString("Msg_Success"), MessageBoxButtons.OK)
                ' The dialog closes only after a successful copy.
                Me.Close()
            Catch
                MessageBox.Show(AppHelpers.Resources.GetString("Msg_Write_File_Failed"), AppHelpers.Resources.GetString("Msg_Error"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Check In Case of Problem
                FileTree.Nodes.Clear()
                ' After a failure the tree is cleared and reloaded from the device, and the dialog
                ' stays open for another try.
                TreeViewConnected()
            End Try
        End If
    End Sub
End Class
