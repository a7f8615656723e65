''' <summary>
''' Lets callers ask an implementer whether it is ready, read its state as an untyped object, and
''' reset it.
''' </summary>
Friend Interface IStatusSource
    Function IsReady() As Boolean
    Function GetState() As Object
    Sub Reset()
End Interface
