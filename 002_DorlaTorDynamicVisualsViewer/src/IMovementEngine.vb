''' <summary>
''' Keeps a workspace's movement list and a millisecond Interval; CreateMovement returns a movement
''' Guid, while cancelling is keyed by thing Guid instead.
''' </summary>
Public Interface IMovementEngine
    Property Workspace As IWorkspace
    Property Movements As List(Of IMovement)
    Property Interval As Integer 'in milliseconds
    Function CreateMovement(thingId As Guid, duration As Integer, startPoint As Unit3D, endPoint As Unit3D) As Guid
    Sub CancelMovementsForThing(thingId As Guid)
End Interface
