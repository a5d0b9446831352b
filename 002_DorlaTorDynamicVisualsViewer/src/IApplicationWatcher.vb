''' <summary>
''' Tied to an IApplicationEngine, it reports changes to things, to the landscape and to the
''' workspace through three separate events.
''' </summary>
Public Interface IApplicationWatcher

    Property ApplicationEngine() As IApplicationEngine

    Event ThingsChanged(ByVal environment As IEnvironment)
    Event LandscapeChanged(ByVal landscape As ILandscape)
    Event WorkspaceChanged(ByVal workspace As IWorkspace)

End Interface
