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
End Class
