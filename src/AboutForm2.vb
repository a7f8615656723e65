Public NotInheritable Class AboutForm2

#Region " Mouse Functions "

    ''' <summary> Simulates a mouse event. </summary>
    ''' <param name="dwFlags">
    ''' Controls various aspects of mouse motion and button clicking. This parameter can be one or
    ''' more of the following values, combined using the bitwise-OR (|) operator.
    ''' </param>
    ''' <param name="dx">
    ''' Specify an absolute or relative motion in the X direction. The units depend on the dwFlags
    ''' value.
    ''' </param>
    ''' <param name="dy">
    ''' Specify an absolute or relative motion in the Y direction. The units depend on the dwFlags
    ''' value.
    ''' </param>
    ''' <param name="dwData">
    ''' <para>
    ''' If dwFlags contains MOUSEEVENTF_WHEEL, then dwData specifies the amount of wheel movement.
    ''' A positive value indicates that the wheel was rotated forward, away from the user; a
    ''' negative value indicates that the wheel was rotated backward, toward the user. One wheel
    ''' click is defined as WHEEL_DELTA, which is 120.
    ''' </para>
    ''' <para>
    ''' If dwFlags contains MOUSEEVENTF_XDOWN or MOUSEEVENTF_XUP, then dwData specifies which X
    ''' buttons were pressed or released. This value may be any combination of the following flags.
    ''' </para>
    ''' <para>If dwFlags is not MOUSEEVENT_WHEEL, MOUSEEVENTF_XDOWN, or MOUSEEVENTF_XUP, then dwData
    ''' should be zero.</para>
    ''' </param>
    ''' <param name="dwExtraInfo">
    ''' An additional value associated with the mouse event. An application calls GetMessageExtraInfo
    ''' to obtain this extra information.
    ''' </param>
    Public Declare Function MouseEvent Lib "user32.dll" Alias "mouse_event" (ByVal dwFlags As UInt32,
                                                                           ByVal dx As UInt32,
                                                                           ByVal dy As UInt32,
                                                                           ByVal dwData As UInt32,
                                                                           ByVal dwExtraInfo As Integer) As Long

#End Region ' Mouse Functions

    Private Sub AboutForm2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If My.Application.Info.Title <> String.Empty Then
            Me.TitleLabel.Text = My.Application.Info.Title
        Else
            Me.TitleLabel.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        Me.VersionLabel.Text = String.Format(CallerValidator.GetText(319857282),
                                             My.Application.Info.Version.Major,
                                             My.Application.Info.Version.Minor,
                                             My.Application.Info.Version.Build)

        Me.CopyrightLabel.Text = My.Application.Info.Copyright

    End Sub

    Private Sub AboutForm2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        Me.Activate()

        Me.SimulateClick()

    End Sub

    Private Sub SimulateClick()

        Try

            ' Mouse clicks: https://msdn.microsoft.com/en-us/library/windows/desktop/ms646260(v=vs.85).aspx
            ' Left mouse button - down
            AboutForm2.MouseEvent(2UI, 0, 0, 0, 0)
            ' Left mouse button - up
            AboutForm2.MouseEvent(4UI, 0, 0, 0, 0)

        Catch
            ' Nothing here
        End Try

    End Sub

End Class
