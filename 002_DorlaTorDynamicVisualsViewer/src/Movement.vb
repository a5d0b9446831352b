''' <summary>
''' State of one timed move of a thing from StartPoint toward EndPoint; MovementEngine adds its
''' interval to CurrentTime each tick until it reaches Duration, both in milliseconds.
''' </summary>
Public Class Movement
    Implements IMovement

    Public Property CurrentTime As Integer Implements IMovement.CurrentTime
    Public Property Duration As Integer Implements IMovement.Duration
    Public Property EndPoint As Unit3D Implements IMovement.EndPoint
    Public Property MovementId As Guid Implements IMovement.MovementId
    Public Property StartPoint As Unit3D Implements IMovement.StartPoint
    Public Property ThingId As Guid Implements IMovement.ThingId
End Class
