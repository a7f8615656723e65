' The predicate MatchesKnownError hands to Any: true when the error text holds the given part.
Friend Class ContainsFilter
    Public _pattern As String

    Public Function Matches(ByVal part As String) As Boolean
        Return _pattern.Contains(part)
    End Function
End Class
