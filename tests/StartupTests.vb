Imports SDFviewer

Public Class StartupTests
    <Fact>
    Public Sub StartShowsTheMainWindowOnDayOneOfTheTrial()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Assert.True(main.Visible)
                     Assert.Equal(1, AppHelpers.LicenseState)
                     Assert.Equal(14, AppHelpers.DaysRemaining)
                     Assert.Equal(AppHelpers.StatusMessage & " SDF View-er", main.Text)
                     Assert.NotNull(AppHelpers.PrimaryAssembly)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub WindowBoundsAndSplittersSurviveARestart()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Dim bounds As New Rectangle(30, 40, 900, 640)
                 main.DesktopBounds = bounds
                 main.GetMainSplitter().SplitterDistance = 300
                 main.GetDetailSplitter().SplitterDistance = 260
                 CloseMainForm()
                 Global.SDFviewer.My.MySettings.Default.Reload()

                 main = ShowMainForm()
                 Try
                     Assert.Equal(bounds, main.DesktopBounds)
                     Assert.Equal(300, main.GetMainSplitter().SplitterDistance)
                     Assert.Equal(260, main.GetDetailSplitter().SplitterDistance)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub ExpiredTrial_RegistrationCancelShowsTheGoodbyeMessageAndTheWindowCloses()
        Dim lastRun As String = SettingsAccess.Settings.LastErr
        SettingsAccess.Settings.LastErr = CStr(Int(Now.ToOADate()) - 20123 - 20)
        Dim seen As New List(Of String)
        Try
            OnUi(Sub()
                     Try
                         Dim main As MainForm = ShowMainForm(Sub(f)
                                                                 seen.Add(MessageOf(f))
                                                                 Dim registration = TryCast(f, RegistrationForm)
                                                                 If registration Is Nothing Then f.Close() : Return
                                                                 Answering(Sub() registration.CancelButton.PerformClick())
                                                             End Sub)
                         Assert.Equal(0, AppHelpers.LicenseState)
                         Assert.StartsWith(String.Format(AppHelpers.Resources.GetString("1067"), Environment.NewLine), seen.Last())
                         Assert.False(main.Visible)
                     Finally
                         CloseMainForm()
                     End Try
                 End Sub)
        Finally
            SettingsAccess.Settings.LastErr = lastRun
            SettingsAccess.Settings.Save()
        End Try
    End Sub
End Class
