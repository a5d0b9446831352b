''' <summary>
''' Holds a colour as four separate bytes: alpha, red, green and blue.
''' </summary>
Public Structure Color
    Public A As Byte
    Public R As Byte
    Public G As Byte
    Public B As Byte
End Structure
