''' <summary>
''' Fires ICommand objects against a workspace, raising CommandFiring and CommandFired around each
''' one, and exposes the movement, rotate, environment, narration and when engines next to its
''' command list.
''' </summary>
Public Interface ICommandEngine

    Event CommandFiring(ByVal command As ICommand)
    Event CommandFired(ByVal command As ICommand)

    Property Workspace() As IWorkspace
    Property Commands() As List(Of ICommand)
    Property MovementEngine() As IMovementEngine
    Property RotateEngine() As IRotateEngine
    Property EnvironmentEngine() As IEnvironmentEngine
    Property NarrationEngine() As INarrationEngine
    Property WhenEngine() As IWhenEngine

    Sub FireCommand(ByVal command As ICommand)

End Interface
