''' <summary>
''' Only a grid, which does not let users add or delete rows.
''' </summary>
Public Class Preview

    Public Sub New()
        ' This call is required by designer
        InitializeComponent()

        ' Insert any code after InitializeComponent
    End Sub

End Class
