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
    Public Sub FiveDaysLeft_TheStartShowsTheTrialReminderThenTheMainWindow()
        Dim reminder As String = Nothing
        OnUiDaysIntoTheTrial(9, Sub()
                                    Dim main As MainForm = ShowMainForm(Sub(f)
                                                                            If TypeOf f Is AboutForm Then reminder = DirectCast(f, AboutForm).MessageLabel.Text
                                                                            f.Close()
                                                                        End Sub)
                                    Try
                                        Assert.Equal("<319823889>5<319824099>", reminder)
                                        Assert.Equal("<319823889>5<319824099> SDF View-er", main.Text)
                                    Finally
                                        CloseMainForm()
                                    End Try
                                End Sub)
    End Sub

    ''' <summary>
    ''' Runs the start on the UI thread with the trial begun that many days ago, then puts the
    ''' trial start back.
    ''' </summary>
    Private Shared Sub OnUiDaysIntoTheTrial(ByVal days As Integer, ByVal start As Action)
        Dim lastRun As String = SettingsAccess.Settings.LastErr
        SettingsAccess.Settings.LastErr = CStr(Int(Now.ToOADate()) - 20123 - days)
        Try
            OnUi(start)
        Finally
            SettingsAccess.Settings.LastErr = lastRun
            SettingsAccess.Settings.Save()
        End Try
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
        Dim seen As New List(Of String)
        OnUiDaysIntoTheTrial(20, Sub()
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
    End Sub

    <Fact>
    Public Sub EntriesThatNeedADatabaseStartGreyed_RunAndClearUntilTheEditorHoldsMoreThanFiveCharacters()
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     Dim items = New ToolStripMenuItem() {main.MenuEntry06, main.MenuEntry07, main.MenuEntry08, main.MenuEntry09, main.MenuEntry11,
                                                          main.MenuEntry18, main.MenuEntry19, main.MenuEntry20, main.MenuEntry26, main.MenuEntry28,
                                                          main.MenuEntry29, main.MenuEntry32, main.RecentFile2Item}
                     Assert.Empty(items.Where(Function(i) i.Enabled).Select(Function(i) i.Name))
                     Assert.Equal({False, False}, {main.CancelButton.Enabled, main.RefreshButton.Enabled})
                     main.QueryTextBox.Text = "select"
                     Assert.Equal({True, True}, {main.CancelButton.Enabled, main.RefreshButton.Enabled})
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub
End Class
