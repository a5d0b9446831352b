''' <summary>
''' One thing's rotation between two vectors, with a direction vector, millisecond Duration and
''' CurrentTime.
''' </summary>
Public Interface IRotation
    Property ThingId As Guid
    Property Duration As Integer 'specified in milliseconds
    Property StartVector As Vector3D
    Property EndVector As Vector3D
    Property DirectionVector As Vector3D
    Property CurrentTime As Integer
End Interface
