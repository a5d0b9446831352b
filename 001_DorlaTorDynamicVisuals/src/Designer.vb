''' <summary>
''' The designer's model of the canvas: one Visual per thing of the workspace. Clicks on the canvas
''' come in here and go out as selection commands.
''' </summary>
Public Class Designer

    Public Event Updating(ByVal sender As Object)
    Public Event Updated(ByVal sender As Object)
    Public Event InitializingView(ByVal sender As Object)
    Public Event InitializedView(ByVal sender As Object)
    Public Event VisualAdded(ByVal sender As Object, ByVal visual As IVisual)

    Private WithEvents _Application As IApplication
    Private _Visuals As New List(Of IVisual)

    Public Property Toolbox As Toolbox

    Public Property Application As IApplication
        Get
            Return _Application
        End Get
        Set(ByVal value As IApplication)
            _Application = value
            RefreshVisuals()
        End Set
    End Property

    Public ReadOnly Property Visuals As List(Of IVisual)
        Get
            Return _Visuals
        End Get
    End Property

    Public Sub InitializeView()
        RaiseEvent InitializingView(Me)
        RaiseEvent InitializedView(Me)
    End Sub

    Private Sub RefreshVisuals()
        RaiseEvent Updating(Me)
        _Visuals.Clear()
        If _Application IsNot Nothing Then
            For Each thing As IThing In _Application.Workspace.Environment.Things
                _Visuals.Add(New Visual With {.RepresentId = thing.ThingId})
            Next
        End If
        RaiseEvent Updated(Me)
    End Sub

    ''' <summary>
    ''' A click on a thing's visual selects the thing.
    ''' </summary>
    Public Sub VisualClicked(ByVal id As Guid)
        Dim thing As IThing = EntityFinder.GetThing(_Application.Workspace, id)
        If thing IsNot Nothing Then
            _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid, .Selection = thing})
        End If
    End Sub

    ''' <summary>
    ''' A click on a waypoint selects its move: the moving thing, the event and the command.
    ''' </summary>
    Public Sub WayPointClicked(ByVal commandId As Guid)
        SelectCommand(commandId)
    End Sub

    Public Sub NarratePointClicked(ByVal commandId As Guid)
        SelectCommand(commandId)
    End Sub

    Private Sub SelectCommand(ByVal commandId As Guid)
        Dim [event] As IEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, commandId)
        If [event] Is Nothing Then Return
        Dim thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [event].EventId)
        With _Application.ApplicationEngine
            If thing IsNot _Application.Selection Then .FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid, .Selection = thing})
            If [event] IsNot _Application.SubSelection Then .FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid, .SubSelection = [event]})
            .FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid, .SubSubSelection = EntityFinder.GetCommand(_Application.Workspace, commandId)})
        End With
    End Sub

    Private Sub _Application_InsertedThing(ByVal application As IApplication, ByVal thing As IThing) Handles _Application.InsertedThing
        Dim visual As New Visual With {.RepresentId = thing.ThingId}
        _Visuals.Add(visual)
        RaiseEvent VisualAdded(Me, visual)
    End Sub

    ''' <summary>
    ''' A new workspace, a deleted thing or a new arrangement: the visuals are rebuilt in the things'
    ''' order, and Updated has the window redraw the canvas from them.
    ''' </summary>
    Private Sub _Application_WorkspaceChanged(ByVal application As IApplication) Handles _Application.CreatedNewWorkspace, _Application.DeletedThing, _Application.DeletedSelection, _Application.ArrangementChanged
        RefreshVisuals()
    End Sub

    Private Sub _Application_Opened(ByVal application As IApplication, ByVal requiredNewLibraries As Boolean) Handles _Application.Opened
        RefreshVisuals()
    End Sub

    Private Sub _Application_HistoryChanged(ByVal application As IApplication, ByVal previousWorkspace As IWorkspace) Handles _Application.Undone, _Application.Redone
        RefreshVisuals()
    End Sub

    Private Sub _Application_OpenedCommunityWorkspace(ByVal application As IApplication, ByVal workspace As IWorkspace) Handles _Application.OpenedCommunityWorkspace
        RefreshVisuals()
    End Sub

End Class
