''' <summary>
''' Groups a named list of commands under an event id; the list starts empty.
''' </summary>
Public Class [Event]
    Implements IEvent

    Public Property Commands As New List(Of ICommand) Implements IEvent.Commands
    Public Property EventId As Guid Implements IEvent.EventId
    Public Property Name As String Implements IEvent.Name


End Class
