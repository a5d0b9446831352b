''' <summary>
''' Basic contract for commands: a Guid, a name, an integer delay, and Clone for copying.
''' </summary>
Public Interface ICommand

    Property CommandId() As System.Guid
    Property Name() As String
    Property Delay() As Integer
    Function Clone() As ICommand

End Interface
