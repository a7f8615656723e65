''' <summary>
''' Shows AppHelpers.StatementToCopy in an SQL text box so it can be copied.
''' </summary>
Public NotInheritable Class SqlCopyForm
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub SqlCopyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The text comes from shared state, so AppHelpers.StatementToCopy must be set before the
        ' form is shown.
        Me.QueryBox.Text = AppHelpers.StatementToCopy
    End Sub

    Private Sub CopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton.Click
        ' Clipboard.SetText throws on an empty string, so an empty box is skipped.
        If Not String.IsNullOrEmpty(Me.QueryBox.Text) Then
            Windows.Forms.Clipboard.SetText(Me.QueryBox.Text)
        End If
    End Sub

    Private Sub SqlCopyForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control = True AndAlso e.KeyCode = Windows.Forms.Keys.C Then
            CopyButton.PerformClick()
            ' Ctrl+C is routed through the copy button. Suppressing the key stops a second copy by
            ' the focused control.
            e.SuppressKeyPress = True
        End If
    End Sub

End Class
