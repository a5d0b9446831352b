''' <summary>
''' Identifies an application-level command by a Guid and a name, for IApplicationEngine.
''' </summary>
Public Interface IApplicationCommand

    Property CommandId() As Guid
    Property Name() As String

End Interface
