' Moves things gradually: CreateMovement queues a movement, and a dispatcher timer started in the
' constructor steps every queued movement each tick by an equal share of its start-to-end offset
' until its duration has passed. Finished movements drop out on the following tick, and
' CancelMovementsForThing drops them early. Workspace must be set before a movement is queued.
Imports System.Windows.Threading

Public Class MovementEngine
    Implements IMovementEngine

    Private WithEvents _Timer As DispatcherTimer
    Private _Interval As Integer = 50
    ''' <summary>
    ''' Setting this also resets the running timer, and later ticks divide durations by the new
    ''' value, so steps for movements under way change size.
    ''' </summary>
    Public Property Interval As Integer Implements IMovementEngine.Interval
        Get
            Return _Interval
        End Get
        Set(value As Integer)
            _Interval = value
            _Timer.Interval = New TimeSpan(0, 0, 0, 0, _Interval)
        End Set
    End Property

    Public Property Movements As New List(Of IMovement) Implements IMovementEngine.Movements

    Public Property Workspace As IWorkspace Implements IMovementEngine.Workspace
    ''' <summary>
    ''' CurrentTime starts at 0; several movements for one thing all apply each tick, so their
    ''' offsets add up.
    ''' </summary>
    Public Function CreateMovement(thingId As System.Guid, duration As Integer, startPoint As Unit3D, endPoint As Unit3D) As System.Guid Implements IMovementEngine.CreateMovement
        Dim movement As New Movement With {.Duration = duration, .MovementId = Guid.NewGuid,
                                           .ThingId = thingId, .StartPoint = startPoint, .EndPoint = endPoint}
        _Movements.Add(movement)
        Return movement.MovementId
    End Function

    Private Sub _Timer_Tick(sender As Object, e As EventArgs) Handles _Timer.Tick
        Dim toRemove As New List(Of Movement)
        If _Movements.Count > 0 Then
            For Each movement As IMovement In _Movements
                If movement.CurrentTime < movement.Duration Then

                    ' Duration 1000 at interval 50 gives 20 iterations; moving X from 0 to 10 adds
                    ' 0.5 per tick while CurrentTime climbs by 50 to 1000. The step is added to
                    ' the current location, not derived from StartPoint, and Y is kept.
                    Dim iterations As Double = movement.Duration / _Interval
                    Dim XIncrement As Double = (movement.EndPoint.X - movement.StartPoint.X) / iterations
                    Dim ZIncrement As Double = (movement.EndPoint.Z - movement.StartPoint.Z) / iterations
                    Dim thing As IThing = EntityFinder.GetThing(Workspace, movement.ThingId)

                    thing.Location = New Unit3D With {.X = thing.Location.X + XIncrement, .Y = thing.Location.Y, .Z = thing.Location.Z + ZIncrement}
                    movement.CurrentTime += movement.Duration / iterations
                Else
                    ' A zero duration lands here on the first tick with no step taken; removal
                    ' waits because changing a list inside For Each throws.
                    toRemove.Add(movement)
                End If
            Next
        End If
        If toRemove.Count > 0 Then
            For Each m As Movement In toRemove
                _Movements.Remove(m)
            Next
        End If
    End Sub

    Public Sub CancelMovementsForThing(thingId As System.Guid) Implements IMovementEngine.CancelMovementsForThing
        Dim toRemove As New List(Of IMovement)
        If _Movements.Count > 0 Then
            For Each movement In _Movements
                If movement.ThingId = thingId Then
                    toRemove.Add(movement)
                End If
            Next
        End If
        If toRemove.Count > 0 Then
            For Each movement In toRemove
                _Movements.Remove(movement)
            Next
        End If
    End Sub

    Public Sub New()
        _Timer = New DispatcherTimer
        _Timer.Interval = New TimeSpan(0, 0, 0, 0, _Interval)
        _Timer.Start()
    End Sub


End Class
