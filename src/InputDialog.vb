Public NotInheritable Class InputDialog

    Protected ResultText As String = String.Empty
    Public Overloads Function ShowPrompt(ByVal AskPasswordQuestionString As String, ByVal AskPasswordTitleString As String, ByRef PasswordString As String) As DialogResult
        ' Init
        Me.PromptLabel.Text = AskPasswordQuestionString
        Me.Text = AskPasswordTitleString
        ' Warning Dialogbox
        Me.ShowDialog()
        ' Return the password name
        PasswordString = ResultText
        ' Return message
        Return Me.DialogResult
    End Function

    Private Sub KeepPic_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.DialogResult = DialogResult.OK
        If Me.SaveCheckBox.Checked AndAlso Me.InputTextBox.Text.Length > 0 Then
            ' =======================================================================
            ' Only save the password in the Settings file if it doesn't already exist
            ' =======================================================================
            Dim apassword As String
            apassword = AppHelpers.ProtectString(Me.InputTextBox.Text)
            Dim PasswordAlreadyInList As Boolean
            PasswordAlreadyInList = False
            If AppHelpers.StoredPasswords.Length > 0 Then
                For Each us As String In AppHelpers.StoredPasswords
                    If us = apassword Then
                        ' It already exists
                        PasswordAlreadyInList = True
                        Exit For
                    End If
                Next
            End If
            If PasswordAlreadyInList = False Then
                ' New password, so add it
                Try
                    If AppHelpers.StoredPasswords.Length > 0 Then
                        ReDim Preserve AppHelpers.StoredPasswords(0 To AppHelpers.StoredPasswords.Length)
                        AppHelpers.StoredPasswords(AppHelpers.StoredPasswords.Length - 1) = apassword
                        My.Settings.PasswordString = String.Join(CallerValidator.GetText(319873720), AppHelpers.StoredPasswords)
                        My.Settings.Save()
                    End If
                Catch
                    ' Nothing here
                End Try
            End If
        End If
        Me.ResultText = Me.InputTextBox.Text
        Me.Close()
    End Sub

    Private Sub RewindButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.ResultText = String.Empty
        Me.Close()
    End Sub

End Class
