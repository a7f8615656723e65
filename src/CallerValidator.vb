' The program's hidden strings are read through these six names by id. Their text is not part of
' the source: every member answers the id itself in angle brackets, the same for all six, a text
' that a regular expression, String.Format, Like or a type name reads only literally.
Friend NotInheritable Class CallerValidator
    Public Shared Function brl(ByVal id As Integer) As String
        Return "<" & id.ToString() & ">"
    End Function

    Public Shared Function GetString(ByVal id As Integer) As String
        Return brl(id)
    End Function

    Public Shared Function GetText(ByVal id As Integer) As String
        Return brl(id)
    End Function

    Public Shared Function DecodeString(ByVal id As Integer) As String
        Return brl(id)
    End Function

    Public Shared Function Decrypt(ByVal id As Integer) As String
        Return brl(id)
    End Function

    Public Shared Function DecryptString(ByVal id As Integer) As String
        Return brl(id)
    End Function
End Class
