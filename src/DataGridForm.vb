''' <summary>
''' Users cannot add or delete rows in this grid.
''' </summary>
Public NotInheritable Class DataGridForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
