''' <summary>
''' One piece of landscape, given by three 3D points and an integer color, with its own id.
''' </summary>
Public Class LandUnit
    Implements ILandUnit
    Public Property LandUnitId As Guid Implements ILandUnit.LandUnitId
    Public Property Color As Integer Implements ILandUnit.Color
    Public Property Point1 As Unit3D Implements ILandUnit.Point1
    Public Property Point2 As Unit3D Implements ILandUnit.Point2
    Public Property Point3 As Unit3D Implements ILandUnit.Point3

End Class
