''' <summary>
''' Terrain as a jagged array of three-point units, each with an integer color, while the landscape
''' itself has a Color value.
''' </summary>
Public Interface ILandUnit
    Property LandUnitId As Guid
    Property Point1 As Unit3D
    Property Point2 As Unit3D
    Property Point3 As Unit3D
    Property Color As Integer
End Interface

Public Interface ILandscape
    Property Units As ILandUnit()()
    Property Color As Color

End Interface
