''' <summary>
''' Carries a move order: target ThingId, destination Point, Duration and Delay. Clone copies id,
''' delay, duration, target and point, so a clone keeps the source's CommandId instead of the fresh
''' one its initializer makes; Name stays at its default.
''' </summary>
Public Class MoveThingCommand
    Implements ICommand

    Public Property CommandId As Guid = Guid.NewGuid Implements ICommand.CommandId
    Public Property Delay As Integer Implements ICommand.Delay
    Public Property Name As String = "MoveThing" Implements ICommand.Name

    Public Shared Function GetName() As String
        Return "MoveThing"
    End Function

   
    Public Function Clone() As ICommand Implements ICommand.Clone
        Dim c As New MoveThingCommand
        c.CommandId = Me.CommandId
        c.Delay = Me.Delay
        c.Duration = Me.Duration
        c.ThingId = Me.ThingId
        c.Point = Me.Point
        Return c
    End Function



    Public Property Point As Unit3D
    Public Property Duration As Integer

    Public Property ThingId As Guid
End Class
