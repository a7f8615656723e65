''' <summary>
''' Shows a dialog saying a table already exists and records the user's choice in importResult for
''' the caller to read after the form closes. TableName must be set before the form loads, because
''' Load puts it into the message. Load also sets importResult to "button_cancel", so closing
''' without choosing leaves that value. Rename, Import and Skip each set their own value before
''' closing.
''' </summary>
Public Class TableExists

    Private m_tableName As String = String.Empty
    Public Property TableName() As String
        Get
            Return m_tableName
        End Get
        Set(ByVal value As String)
            m_tableName = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TableExists_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The table name fills the format placeholder of the first localized string, and the other
        ' strings are added below it as tab-indented lines.
        LabError.Text = String.Format(lang.GetString("table_exists1"), m_tableName) + vbNewLine + lang.GetString("table_exists2") + vbNewLine + _
            vbNewLine + vbTab + lang.GetString("table_exists3") + vbNewLine + vbTab + lang.GetString("table_exists4") + vbNewLine + vbTab + lang.GetString("table_exists5") + _
            vbNewLine + vbTab + lang.GetString("table_exists6")
        importResult = "button_cancel"
    End Sub

    Private Sub ButRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButRename.Click
        importResult = "button_rename"
        Close()
    End Sub

    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        importResult = "button_overwrite"
        Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' Sets no value, so importResult stays "button_cancel" from Load.
        Close()
    End Sub

    Private Sub ButSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSkip.Click
        importResult = "button_skip"
        Close()
    End Sub
End Class
