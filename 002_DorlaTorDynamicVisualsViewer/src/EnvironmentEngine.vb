''' <summary>
''' Applies state changes to things found in the workspace by id, so Workspace must be set first;
''' ChangeThingState sets the visual text before the state, so StateChanging and StateChanged
''' handlers on a Thing already see the new text.
''' </summary>
Public Class EnvironmentEngine
    Implements IEnvironmentEngine

    Public Property Workspace As IWorkspace Implements IEnvironmentEngine.Workspace
    Public Sub ChangeThingState(thingId As System.Guid, state As String, visualText As String) Implements IEnvironmentEngine.ChangeThingState
        Dim thing As IThing = EntityFinder.GetThing(_Workspace, thingId)
        thing.VisualText = visualText
        thing.State = state

    End Sub

    Public Function CreateThing(location As Unit3D, size As Unit3D, name As String, state As String, thingType As String, categoryType As String) As System.Guid Implements IEnvironmentEngine.CreateThing

    End Function

    Public Sub DeleteThing(thingId As System.Guid) Implements IEnvironmentEngine.DeleteThing

    End Sub

   
End Class
