''' <summary>
''' Keeps a workspace's rotations and a millisecond Interval; CreateRotation takes start, end and
''' direction vectors, returning a Guid.
''' </summary>
Public Interface IRotateEngine
    Property Workspace As IWorkspace
    Property Interval As Integer  'specified in milliseconds
    Property Rotations As List(Of IRotation)
    Function CreateRotation(thingId As Guid, duration As Integer, startVector As Vector3D, endVector As Vector3D, directionVector As Vector3D) As Guid
End Interface
