''' <summary>
''' Holds a title, a description, a source panel and two points for one item.
''' </summary>
Public Class ItemInfo
    Public Property Title As String
    Public Property Description As String
    Public Property Source As ItemPanel
    Public Property Position As Point
    Public Property Offset As Point
End Class
