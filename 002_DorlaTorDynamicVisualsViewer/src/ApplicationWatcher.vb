''' <summary>
''' Turns every command the assigned engine finishes into a ThingsChanged event that carries the
''' current workspace environment.
''' </summary>
Public Class ApplicationWatcher
    Implements IApplicationWatcher

    Event ThingsChanged(ByVal environment As IEnvironment) Implements IApplicationWatcher.ThingsChanged

    Event LandscapeChanged(ByVal landscape As ILandscape) Implements IApplicationWatcher.LandscapeChanged

    Event WorkspaceChanged(ByVal workspace As IWorkspace) Implements IApplicationWatcher.WorkspaceChanged

    ''' <summary>
    ''' Because the field is declared WithEvents, assigning it through the property detaches the
    ''' CommandFired handler from the previous engine and attaches it to the new one.
    ''' </summary>
    Private WithEvents _ApplicationEngine As IApplicationEngine

    Public Property ApplicationEngine() As IApplicationEngine Implements IApplicationWatcher.ApplicationEngine
        Get
            Return _ApplicationEngine
        End Get
        Set(ByVal value As IApplicationEngine)
            _ApplicationEngine = value
        End Set
    End Property

    ''' <summary>
    ''' Raises ThingsChanged for every fired command and ignores the thingsChanged flag.
    ''' Engine.Application and its Workspace must be non-null when the event arrives.
    ''' </summary>
    Private Sub _ApplicationEngine_CommandFired(ByVal command As IApplicationCommand, ByVal thingsChanged As Boolean) Handles _ApplicationEngine.CommandFired

        RaiseEvent ThingsChanged(_ApplicationEngine.Application.Workspace.Environment)

    End Sub
End Class
