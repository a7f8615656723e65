''' <summary>
''' Lets a caller run an implementer's one parameterless action through Execute.
''' </summary>
Friend Interface IActionHost
    Sub Execute()
End Interface
