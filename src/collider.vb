''' <summary>
''' Pairs a name with a floating-point rectangle, with no behavior of its own.
''' </summary>
Public Structure collider
    Public name As String
    Public rect As RectangleF
End Structure
