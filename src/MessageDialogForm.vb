''' <summary>
''' Asks what to do with an imported table whose name already exists. The answer is left in
''' AppHelpers.ExistingTableAction as "Rename", "Skip", "Cancel" or empty (import into the existing table).
''' </summary>
Public NotInheritable Class MessageDialogForm
    Private messageText As String = String.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set this before the form loads, because Load reads it only once.
    ''' </summary>
    Public Property Message() As String
        Get
            Return messageText
        End Get
        Set(ByVal value As String)
            messageText = value
        End Set
    End Property

    Private Sub MessageDialogForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' {0} in MsgReadOnly receives Message. The four options are numbered in fixed order:
        ' update, read, ignore, cancel.
        MessageLabel.Text = String.Format(AppHelpers.Resources.GetString("MsgReadOnly"), messageText) & Environment.NewLine & Environment.NewLine & AppHelpers.Resources.GetString("MsgReadOnly2") & Environment.NewLine & Environment.NewLine & "1. " & AppHelpers.Resources.GetString("MsgReadOnlyUpdateText") & Environment.NewLine & "2. " & AppHelpers.Resources.GetString("MsgReadOnlyReadText") & Environment.NewLine & "3. " & AppHelpers.Resources.GetString("MsgReadOnlyIgnoreText") & Environment.NewLine & "4. " & AppHelpers.Resources.GetString("MsgReadOnlyCancelText")
        ' The default is Skip, so CloseButton, Esc and the window's close box all leave "Skip".
        AppHelpers.ExistingTableAction = "Skip"
    End Sub

    Private Sub YesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesButton.Click
        AppHelpers.ExistingTableAction = "Rename"
        Me.Close()
    End Sub

    Private Sub NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        AppHelpers.ExistingTableAction = String.Empty
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub RetryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetryButton.Click
        AppHelpers.ExistingTableAction = "Cancel"
        Me.Close()
    End Sub

End Class
