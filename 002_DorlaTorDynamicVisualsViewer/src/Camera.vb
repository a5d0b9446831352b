''' <summary>
''' Plain holder for the ICamera field of view, location and look direction.
''' </summary>
Public Class Camera
    Implements ICamera

    Public Property FieldOfView As Double Implements ICamera.FieldOfView
    Public Property Location As Unit3D Implements ICamera.Location
    Public Property LookDirection As Vector3D Implements ICamera.LookDirection

End Class
