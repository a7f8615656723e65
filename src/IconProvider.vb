' The images and the icon the forms ask for by these names (AboutForm2 and RegistrationForm
' designers, DiagramForm's print preview). The project holds no image files, so the two images
' are empty and the forms show without them; the icon is the one every form has by default.
Friend NotInheritable Class IconProvider

    Friend Shared ReadOnly Property Logo As Image
        Get
            Return Nothing
        End Get
    End Property

    Friend Shared ReadOnly Property AboutImage As Image
        Get
            Return Nothing
        End Get
    End Property

    Friend Shared Function GetApplicationIcon() As Icon
        Return Nothing
    End Function

End Class
