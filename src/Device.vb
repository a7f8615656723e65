' Uses the OpenNETCF RAPI connection to search an ActiveSync-connected device for files matching
' the extension typed in TxtExt, lists the results, and copies a selected file to a local path the
' user picks. Each operation opens the shared obRAPI connection, retries until connected or
' cancelled, and disconnects in a Finally block. FileLoc holds the chosen local path and is set
' back to empty on every failed or cancelled copy.
Imports System.IO

Imports OpenNETCF.Desktop.Communication

Public Class Device
    ''' <summary>
    ''' Has no Handles clause and is run by ButSearch_Click. Each failure shows a message and
    ''' returns early, so the list is refilled only after a successful connection.
    ''' </summary>
    Private Sub Form1_Load()
        Try
            ' A failure to construct RAPI is reported as ActiveSync missing, and no connection is
            ' attempted.
            obRAPI = New RAPI

        Catch ex As Exception

            MsgBox(gr.GetString("HH_ActiveSyncNotFound"))
            Exit Sub
        End Try
        Try
            obRAPI.DevicePresent(False, 60)
            ' Keeps retrying Connect until it succeeds or the user cancels; DoEvents keeps the
            ' form responsive between attempts.
            Do While Not (obRAPI.Connect)
                If MsgBox(gr.GetString("HH_DeviceNotConnected") & vbCrLf & gr.GetString("HH_CloseSyncCentre"), MsgBoxStyle.OkCancel, gr.GetString("ConnectingToDevice")) = MsgBoxResult.Cancel Then
                    obRAPI.Disconnect()
                    Exit Sub
                End If
                Application.DoEvents()
            Loop
        Catch ExpRAPI As Exception
            MessageBox.Show(gr.GetString("HH_DeviceConnectionError") & ExpRAPI.Message, gr.GetString("INFO"))

            Exit Sub

        End Try

        Try
            LabInst.Text = gr.GetString("SearchingDeviceForSDFFiles")
            Application.DoEvents()
            Dim sOwner As String
            Dim regKey As CERegistryKey
            Dim regValue As Object
            Dim sResult() As String

            ' If the key or the DefOwner value is missing, sOwner stays empty and the label keeps
            ' the searching text.
            regKey = CERegistry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\UserInfo")
            sOwner = String.Empty

            If regKey IsNot Nothing Then
                regValue = regKey.GetValue("DefOwner")

                If regValue IsNot Nothing Then
                    sOwner = regValue.ToString
                End If
            End If

            ' Cleared before the search so that the split below shows only this run's response.
            sDbResponse = String.Empty

            Dim obFind As New ClsFindDevice
            obFind.SearchCriteria = TxtExt.Text.Trim
            Me.Cursor = Cursors.WaitCursor
            obFind.Search("Device")
            Me.Cursor = Cursors.Default

            ' The response is split on CRLF into one list item per line; an empty response gives a
            ' single empty item.
            sResult = Split(sDbResponse, vbCrLf)
            ListFoundFiles.Items.Clear()
            For Each sTemp As String In sResult
                ListFoundFiles.Items.Add(sTemp)

            Next
            If sOwner.Length > 0 Then
                LabInst.Text = gr.GetString("DefaultOwner") & sOwner
            End If
        Catch ExpSearch As Exception
            MsgBox(ExpSearch.Message, MsgBoxStyle.OkOnly)
        Finally
            Me.Cursor = Cursors.Default
            ' Runs after both success and failure, so the device is never left connected after a
            ' search.
            obRAPI.Disconnect()
        End Try
    End Sub

    Private Sub ButSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearch.Click
        ' Disabled during the rerun because DoEvents inside it could otherwise let a second click
        ' start another search.
        ButSearch.Enabled = False
        'Disconnects and connects again
        ListFoundFiles.Items.Clear()
        Form1_Load()
        ButSearch.Enabled = True
    End Sub

    Private Sub ListFoundFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFoundFiles.SelectedIndexChanged
        ' The index is -1 when the selection is cleared, for example by Items.Clear, so no save
        ' dialog opens then.
        If ListFoundFiles.SelectedIndex <> -1 Then
            Dim sSelFile As String = ListFoundFiles.SelectedItem.ToString()
            Dim obSave As SaveFileDialog = SaveFile
            obSave.Title = gr.GetString("SaveLocalCopyTitle")
            obSave.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SDF Files"
            obSave.DefaultExt = ".SDF"
            obSave.AddExtension = True
            obSave.FileName = System.IO.Path.GetFileName(sSelFile)
            obSave.Filter = "Dalnelix Sdf Files (*.sdf)|*.sdf"
            If obSave.ShowDialog() <> DialogResult.Cancel Then
                FileLoc = obSave.FileName
                Try
                    obRAPI.DevicePresent()
                    ' DevicePresent is called again after each failed Connect before the next
                    ' retry.
                    While Not (obRAPI.Connect())
                        If MessageBox.Show(gr.GetString("HH_DeviceNotConnected"), gr.GetString("ConnectingToDevice"), MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                            obRAPI.Disconnect()
                            FileLoc = String.Empty
                            Exit Sub
                        End If
                        Application.DoEvents()
                        obRAPI.DevicePresent()
                    End While
                Catch ExpRAPI As Exception
                    MessageBox.Show(gr.GetString("HH_DeviceConnectionError") & ExpRAPI.Message, gr.GetString("INFO"))
                    Application.Exit()
                    FileLoc = String.Empty
                    Exit Sub

                End Try
                Dim ObFind As New ClsFindDevice
                Try
                    LabInst.Text = gr.GetString("HH_CopyingDevice")
                    Application.DoEvents()
                    ' Copies the selected device file to the local path in FileLoc.
                    ObFind.Search(FileLoc, sSelFile, True)
                Catch EXPSearch As Exception
                    ' This exact message gets a longer, localized hint about the sync centre; any
                    ' other message is shown as it is.
                    If EXPSearch.Message.ToString = "Failed to retrieve file form device" Then
                        MsgBox(gr.GetString("HH_ReadErrorDevice") & vbCrLf & gr.GetString("HH_ReadErrorDeviceSyncCentre"), MsgBoxStyle.OkOnly)
                    Else
                        MsgBox(EXPSearch.Message, MsgBoxStyle.OkOnly)
                    End If
                    FileLoc = String.Empty
                    Exit Sub
                Finally
                    ' Also runs on the early Exit Sub in the Catch above, so the connection is
                    ' closed after every copy attempt.
                    obRAPI.Disconnect()
                End Try
                ' Reached only after a successful copy; it records the source device path, saves
                ' LocalDB and closes the form.
                LocalDB.SourceFileName = sSelFile
                LocalDB.Save()
                Close()
            Else
                obSave = Nothing
            End If
        End If
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        ' Leaves FileLoc empty, the same value the failure and cancel paths set.
        FileLoc = String.Empty
        Me.Close()
    End Sub
End Class
