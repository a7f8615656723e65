Public NotInheritable Class ItemPanel
    Inherits Panel

    Private _title As String
    Private _index As Integer
    Private _items As String()
    Private _flags As Boolean()
    Private _marks As Boolean()
    Private _note As String

    Public Function GetTitle() As String
        Return _title
    End Function

    Public Sub SetTitle(ByVal value As String)
        _title = value
    End Sub

    Public Function GetIndex() As Integer
        Return _index
    End Function

    Public Sub SetIndex(ByVal value As Integer)
        _index = value
    End Sub

    Public Function GetItems() As String()
        Return _items
    End Function

    Public Sub SetItems(ByVal value As String())
        _items = value
    End Sub

    Public Function GetFlags() As Boolean()
        Return _flags
    End Function

    Public Sub SetFlags(ByVal value As Boolean())
        _flags = value
    End Sub

    Public Function GetMarks() As Boolean()
        Return _marks
    End Function

    Public Sub SetMarks(ByVal value As Boolean())
        _marks = value
    End Sub

    Public Function GetNote() As String
        Return _note
    End Function

    Public Sub SetNote(ByVal value As String)
        _note = value
    End Sub

End Class
