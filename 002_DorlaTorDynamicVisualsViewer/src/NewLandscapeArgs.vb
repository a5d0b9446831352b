''' <summary>
''' Plain values for a landscape: color, X, Z and size.
''' </summary>
Public Class NewLandscapeArgs

    Public Property Color As Integer
    Public Property X As Integer
    Public Property Z As Integer
    Public Property Size As Double

End Class
