Public NotInheritable Class OptionForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Setting DialogResult closes the dialog when shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public Function GetSelectedOption() As String
        ' May return typed text that matches no list item.
        Return OptionsComboBox.Text
    End Function

    Public Sub SetSelectedOption(ByVal name As String)
        OptionsComboBox.Text = name
    End Sub

End Class
