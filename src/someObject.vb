''' <summary>
''' Row record whose property names, such as First, serve as grid column keys.
''' </summary>
Class someObject
    Public Property ID As Integer
    Public Property First As String
    Public Property Last As String
    Public Property SomeBoolean As Boolean
End Class
