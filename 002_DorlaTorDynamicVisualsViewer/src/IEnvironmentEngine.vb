''' <summary>
''' Edits the things of a workspace: CreateThing returns a Guid, the same key that DeleteThing and
''' ChangeThingState take to name a thing.
''' </summary>
Public Interface IEnvironmentEngine
    Property Workspace As IWorkspace
    Function CreateThing(location As Unit3D, size As Unit3D, name As String, state As String, thingType As String, categoryType As String) As Guid
    Sub DeleteThing(thingId As Guid)
    Sub ChangeThingState(thingId As Guid, state As String, visualText As String)
End Interface
