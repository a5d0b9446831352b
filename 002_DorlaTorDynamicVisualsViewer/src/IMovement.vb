''' <summary>
''' One move of the thing keyed by ThingId between two points, with Duration and CurrentTime
''' counters.
''' </summary>
Public Interface IMovement
    Property MovementId As Guid
    Property ThingId As Guid
    Property Duration As Integer
    Property StartPoint As Unit3D
    Property EndPoint As Unit3D
    Property CurrentTime As Integer
End Interface
