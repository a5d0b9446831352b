''' <summary>
''' Fires IApplicationCommand objects for an IApplication, raising CommandFiring before each one and
''' CommandFired after it, which also reports whether things changed.
''' </summary>
Public Interface IApplicationEngine

    Event CommandFiring(ByVal command As IApplicationCommand)
    Event CommandFired(ByVal command As IApplicationCommand, ByVal thingsChanged As Boolean)

    Property Application() As IApplication
    Property Commands() As List(Of IApplicationCommand)

    Sub FireCommand(ByVal command As IApplicationCommand)

End Interface
