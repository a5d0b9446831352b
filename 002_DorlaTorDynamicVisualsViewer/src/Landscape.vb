''' <summary>
''' Holds a color, starting as opaque white, and a jagged array of land units; neither constructor
''' fills Units.
''' </summary>
Public Class Landscape
    Implements ILandscape

    Public Property Color As Color = New Color With {.A = 255, .R = 255, .G = 255, .B = 255} Implements ILandscape.Color
    Public Property Units As ILandUnit()() Implements ILandscape.Units

    Public Sub New()

    End Sub
    Public Sub New(x As Integer, z As Integer, color As Integer, size As Double)
    End Sub
End Class
