''' <summary>
''' Describes a viewpoint: a Unit3D position, a Vector3D look direction and a Double field of view.
''' </summary>
Public Interface ICamera

    Property Location() As Unit3D
    Property LookDirection() As Vector3D
    Property FieldOfView() As Double

End Interface
