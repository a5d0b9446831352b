''' <summary>
''' It has the same fields as Unit3D but is a separate type, so neither converts to the other
''' implicitly.
''' </summary>
Public Structure Vector3D
    Public X As Double
    Public Y As Double
    Public Z As Double
End Structure
