''' <summary>
''' Collects a name and key from the user, trims them, writes them into the shared settings and
''' saves them when OK is clicked; Cancel instead shows a restart notice and exits the whole
''' application.
''' </summary>
Public NotInheritable Class RegistrationForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        SettingsAccess.Settings.Name = NameBox.Text.Trim
        SettingsAccess.Settings.KeyString = KeyBox.Text.Trim
        ' Save is called after both fields are assigned, so the name and key are stored together
        ' before the form closes.
        SettingsAccess.Settings.Save()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        MessageBox.Show(AppHelpers.Resources.GetString("NeedRestart"), AppHelpers.Resources.GetString("FileName"), MessageBoxButtons.OK)
        Me.Close()
        ' Close alone only dismisses this form; Application.Exit then shuts down the whole
        ' application.
        Application.Exit()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsiteLink.LinkClicked

        Dim psi As ProcessStartInfo
        Dim proc As Process

        ' Any exception raised while launching the link is caught and its message shown, so the
        ' form stays open.
        Try
            proc = New Process
            psi = proc.StartInfo
            ' UseShellExecute must be True for the shell to open a web address in the default
            ' browser rather than treat it as an executable.
            psi.UseShellExecute = True

            Dim url As String
            url = "https://github.com/alralio/SDFViewer-sharp"
            psi.FileName = url

            Dim LinkClickedEventExercisedOK As Boolean


            LinkClickedEventExercisedOK = proc.Start
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
End Class
