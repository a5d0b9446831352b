''' <summary>
''' A named list of commands with a Guid key, held in IThing.Events.
''' </summary>
Public Interface IEvent
    Property EventId As Guid
    Property Name As String
    Property Commands As List(Of ICommand)

End Interface
