''' <summary>
''' Shows the about dialog: the visit button opens the project web page through the shell's default
''' handler and reports any launch error in a message box, then both buttons close the form.
''' </summary>
Public Class AboutForm
    Private Sub VisitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisitButton.Click
        Try
            Dim NewProcess As New Process
            NewProcess.StartInfo.UseShellExecute = True
            NewProcess.StartInfo.FileName = "http://www.viewer-home.example"
            NewProcess.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
