' Lets the user pick a file on a connected mobile device and copy it to the desktop. Pressing the
' load button opens a RAPI connection and waits for the device. It then lists the files that match
' the filter text through DeviceFileManager, fills the results list and disconnects. Selecting a
' list entry asks for a destination, reconnects and copies the file there. On success it stores
' the source path in Settings and closes the form. AppHelpers.DatabasePath carries the outcome: it
' holds the chosen destination after a copy and is reset to empty on cancel, failure or the cancel
' button.
Partial Public NotInheritable Class FileBrowserForm
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub BuildOpenFromDevice()
        Try
            ' The RAPI object is created here, and the selection handler later reuses this same
            ' shared instance. Any exception while constructing it shows an informational message,
            ' and the listing is skipped.
            AppHelpers.RapiConnection = New OpenNETCF.Desktop.Communication.RAPI
        Catch ex As Exception
            MessageBox.Show(AppHelpers.Resources.GetString("OPENNETCFMISSING"), String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' connected records whether Connect returned, so the catch below disconnects only a
        ' session that was actually opened.
        Dim connected As Boolean = False
        Try
            AppHelpers.RapiConnection.Connect(False, 60)
            connected = True
            ' Connect is called once. The loop then only pumps messages and asks again until
            ' DevicePresent turns true, or until the user cancels, which disconnects and returns
            ' before any listing.
            While Not AppHelpers.RapiConnection.DevicePresent
                If MessageBox.Show(AppHelpers.Resources.GetString("IFCONNECT_YOURPDA") & Environment.NewLine & AppHelpers.Resources.GetString("IFCONNECT_YOURPDA_YOURSELF"), AppHelpers.Resources.GetString("WAITCONNECT"), MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                    AppHelpers.RapiConnection.Disconnect()
                    Return
                End If
                Application.DoEvents()
            End While
        Catch ex As Exception
            MessageBox.Show(AppHelpers.Resources.GetString("NOREPLYFROMDEVICE") & ex.Message, AppHelpers.Resources.GetString("ERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            If connected Then AppHelpers.RapiConnection.Disconnect()
            Exit Sub
        End Try

        Try
            ' From here the Finally always disconnects, whether listing succeeds or throws. An
            ' exception still reaches the click handler, which reports it.
            Me.StatusLabel.Text = AppHelpers.Resources.GetString("DETECTSQLSE")
            ' DoEvents lets the status text paint before the registry and device calls, which
            ' block.
            Application.DoEvents()

            'Technique for getting subkey of local machine
            Dim dllRegKey As OpenNETCF.Desktop.Communication.CERegistryKey = OpenNETCF.Desktop.Communication.CERegistry.LocalMachine.OpenSubKey("software\microsoft\drasert\syncdirector")
            Dim sReqLastSyncFolder As String = String.Empty

            ' A missing key or a missing Local value leaves the folder empty, which only
            ' suppresses the status message at the end.
            If dllRegKey IsNot Nothing Then
                Dim oLastSyncFolder As Object = dllRegKey.GetValue("Local")
                If oLastSyncFolder IsNot Nothing Then sReqLastSyncFolder = oLastSyncFolder.ToString
            End If

            ' The shared result buffer is emptied first, so only this run's matches are split into
            ' the list.
            AppHelpers.MatchingFiles.Clear()

            Dim mainSDFViewer As New DeviceFileManager

            ' The trimmed text box contents act as the file filter for the device listing.
            mainSDFViewer.Filter = Me.SourceTextBox.Text.Trim

            ' The wait cursor is also reset in the click handler's Finally, so an exception during
            ' listing does not leave it set.
            Me.Cursor = Cursors.WaitCursor
            mainSDFViewer.ListDeviceFiles(AppHelpers.Resources.GetString("ONEVBWS32_FOUND"))
            Me.Cursor = Cursors.Default

            ' Each line of the collected text becomes one list entry. An empty result still adds a
            ' single empty entry, because Split on an empty string returns one empty element.
            Dim csMacro As String() = Split(AppHelpers.MatchingFiles.ToString, Environment.NewLine)
            Me.ResultsList.Items.Clear()

            For Each sMacro As String In csMacro
                Me.ResultsList.Items.Add(sMacro)
            Next

            ' The status line is replaced only when the registry supplied a folder; otherwise it
            ' keeps the detection message.
            If sReqLastSyncFolder.Length > 0 Then
                Me.StatusLabel.Text = AppHelpers.Resources.GetString("DETECTFROMLASTSYNC") & sReqLastSyncFolder
            End If

        Finally
            AppHelpers.RapiConnection.Disconnect()
        End Try

    End Sub

    Private Sub buttonGetMacros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
        ' The button stays disabled while the listing runs, since DoEvents inside could otherwise
        ' let a second click start a nested listing. It is re-enabled in Finally.
        Me.LoadButton.Enabled = False

        Me.ResultsList.Items.Clear()

        Try
            Me.BuildOpenFromDevice()
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("ERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            Me.LoadButton.Enabled = True
        End Try
    End Sub


    ' ----------------------------------------------------------------------------------------
    ' Action when click a macro in the listbox
    ' ----------------------------------------------------------------------------------------
    Private Sub listBoxMacros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResultsList.SelectedIndexChanged

        ' This runs on every selection change, including when Items.Clear empties the list. A
        ' SelectedIndex of -1 means nothing is selected, so no dialog opens.
        If (Me.ResultsList.SelectedIndex <> -1) Then

            Dim dialog As SaveFileDialog

            ' Get the path to the macro :
            Dim macroPath As String = Me.ResultsList.SelectedItem.ToString()

            ' Configure the Save dialog
            dialog = Me.SaveDialog
            dialog.Title = AppHelpers.Resources.GetString("SAVE_ONEVBWS32")
            ' The dialog starts in an SDF_FLDEXPORT folder under the user's documents and proposes
            ' the device file's own name.
            dialog.InitialDirectory = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SDF_FLDEXPORT")

            dialog.DefaultExt = AppHelpers.Resources.GetString("EXTSDF")
            dialog.AddExtension = True
            dialog.FileName = IO.Path.GetFileName(macroPath)
            dialog.Filter = AppHelpers.Resources.GetString("TYPEEXPORT_XML")


            ' ------------------------------------------------------------------------------
            ' 1. Choosing destination SDF file
            ' ------------------------------------------------------------------------------
            Dim result As DialogResult = dialog.ShowDialog()

            If result <> System.Windows.Forms.DialogResult.Cancel Then
                ' DatabasePath holds the destination from here on. Every cancel or failure path
                ' below resets it to empty before returning.
                AppHelpers.DatabasePath = dialog.FileName

                ' ------------------------------------------------------------------------------
                ' 2. Ensure the device is connected
                ' ------------------------------------------------------------------------------
                Try
                    ' This reuses the RAPI object made by BuildOpenFromDevice. That object already
                    ' exists, because list entries are only added after it was created.
                    AppHelpers.RapiConnection.Connect(False, 60)

                    ' Cancel disconnects and leaves; otherwise the loop ends only when the device
                    ' appears or Connect throws.
                    While Not AppHelpers.RapiConnection.DevicePresent
                        If MessageBox.Show(AppHelpers.Resources.GetString("IFCONNECT_YOURPDA"), AppHelpers.Resources.GetString("WAITCONNECT"), MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
                            AppHelpers.RapiConnection.Disconnect()
                            AppHelpers.DatabasePath = String.Empty
                            Return
                        End If
                        Application.DoEvents()
                        AppHelpers.RapiConnection.Connect(False, 60)
                    End While

                Catch ex As Exception
                    MessageBox.Show(AppHelpers.Resources.GetString("NOREPLYFROMDEVICE") & ex.Message, AppHelpers.Resources.GetString("ERROR"))
                    ' A connection failure here ends the whole application, not only this form;
                    ' the path is still cleared before returning.
                    Application.[Exit]()
                    AppHelpers.DatabasePath = String.Empty
                    Return
                End Try

                Dim mainSDFViewer As New DeviceFileManager
                Try
                    ' ------------------------------------------------------------------------------
                    ' 3. Copy the macro to XML in store
                    ' ------------------------------------------------------------------------------
                    Me.StatusLabel.Text = AppHelpers.Resources.GetString("TOEXPORT")

                    Application.DoEvents()

                    ' Copies the device file named by the selected entry to the destination chosen
                    ' above.
                    mainSDFViewer.CopyFromDevice(AppHelpers.DatabasePath, macroPath, True)

                Catch ex As Exception
                    ' One exception message, compared as exact text, gets a two-part explanation,
                    ' and any other message is shown as it is. Either way the destination is
                    ' cleared and the form stays open.
                    If ex.Message = "Path each the XML file of SDF." Then
                        MessageBox.Show(AppHelpers.Resources.GetString("SAVE_SDF_ISSUE") & Environment.NewLine & AppHelpers.Resources.GetString("SAVE_SDF_USEREXPORT"), String.Empty, MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(ex.Message, String.Empty, MessageBoxButtons.OK)
                    End If
                    AppHelpers.DatabasePath = String.Empty
                    Return
                Finally
                    ' The Finally disconnects on both success and failure, and it runs before the
                    ' Return in the Catch leaves the method.
                    AppHelpers.RapiConnection.Disconnect()
                End Try


                'cloture
                Settings.SourceFileName = macroPath
                ' Reached only after a successful copy, so the source path is saved and the form
                ' closes.
                Settings.Save()
                Me.Close()

            Else

                dialog = Nothing

            End If

        End If

    End Sub

    Private Sub ButExport_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' Closing through this button leaves DatabasePath empty, the same state as a cancelled or
        ' failed copy.
        AppHelpers.DatabasePath = String.Empty
        Me.Close()
    End Sub

End Class
