''' <summary>
''' This is a value type, so assigning it copies all three coordinates.
''' </summary>
Public Structure Unit3D
    Public X As Double
    Public Y As Double
    Public Z As Double
End Structure
