''' <summary>
''' Command naming an event and its thing for CommandEngine to run. Its Name matches GetName, which
''' the engine and EntityCopier switch on.
''' </summary>
Public Class ExecuteEventCommand
    Implements ICommand

    Public Property CommandId As Guid Implements ICommand.CommandId
    Public Property Delay As Integer Implements ICommand.Delay
    Public Property Name As String = "ExecuteEvent" Implements ICommand.Name
    Public Property ThingId As Guid

    Public Property EventId As Guid

    Public Shared Function GetName() As String
        Return "ExecuteEvent"
    End Function

    ''' <summary>
    ''' The copy is independent, so the delay countdown changes only the clone's Delay.
    ''' </summary>
    Public Function Clone() As ICommand Implements ICommand.Clone
        Return New ExecuteEventCommand With {.CommandId = Me.CommandId, .Delay = Me.Delay, .EventId = Me.EventId, .ThingId = Me.ThingId}
    End Function

End Class
