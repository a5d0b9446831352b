' Declares the application that the viewer drives: one workspace reached through Workspace, a set
' of engines, a three-level selection, undo and redo counters, and one method per editing
' operation. Most operations are announced twice: first by an -ing event whose ByRef isCanceled
' lets handlers block it, then by a matching -ed event. Things, events, commands, conditions and
' whens are mostly addressed by Guid, while state and location calls name a thing by String.
' Presenter reads Workspace.Environment.Things and fires commands through CommandEngine.
Imports DorlaTor.DynamicVisuals.Viewer.Libraries
Imports DorlaTor.DynamicVisuals.Viewer.Services

Public Interface IApplication

    ''' <summary>
    ''' Undone and Redone have no cancellable counterpart, and they pass a workspace named as the
    ''' one before the step, so a handler can compare it with the current Workspace.
    ''' </summary>
    Event Undone(ByVal application As IApplication, ByVal previousWorkspace As IWorkspace)
    Event Redone(ByVal application As IApplication, ByVal previousWorkspace As IWorkspace)

    ''' <summary>
    ''' No cancellable -ing event is declared for these two, so handlers have no hook to block
    ''' AddLibrary or OpenCommunityWorkspace.
    ''' </summary>
    Event AddedLibrary(ByVal application As IApplication, ByVal library As Library)
    Event OpenedCommunityWorkspace(ByVal application As IApplication, ByVal workspace As IWorkspace)
    ''' <summary>
    ''' isCanceled is passed ByRef in every -ing event. A handler that sets it to True stops the
    ''' operation before it changes anything.
    ''' </summary>
    Event Saving(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event Saved(ByVal application As IApplication)
    ''' <summary>
    ''' The same isCanceled variable goes ByRef to every handler in turn, so a later handler sees an
    ''' earlier handler's True and can also reset it to False; handler order therefore matters.
    ''' </summary>
    Event Opening(ByVal application As IApplication, ByRef isCanceled As Boolean)
    ''' <summary>
    ''' Opened is the only -ed event here that carries a Boolean alongside the application.
    ''' </summary>
    Event Opened(ByVal application As IApplication, ByVal requiredNewLibraries As Boolean)
    Event CreatingNewWorkspace(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event CreatedNewWorkspace(ByVal application As IApplication)
    ''' <summary>
    ''' The clipboard methods take an untyped flags argument, but their events pass only the
    ''' application, so details of what was copied, cut or pasted must be read back from the
    ''' application.
    ''' </summary>
    Event ClipboardCopying(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event ClipboardCopied(ByVal application As IApplication)
    Event ClipboardCutting(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event ClipboardCutted(ByVal application As IApplication)
    Event ClipboardPasting(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event ClipboardPasted(ByVal application As IApplication)
    Event DeletingSelection(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedSelection(ByVal application As IApplication)
    ''' <summary>
    ''' These three pairs match Selection, SubSelection and SubSubSelection; none passes the new
    ''' value, so a handler reads the property after MadeSelection and its siblings fire.
    ''' </summary>
    Event MakingSelection(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event MadeSelection(ByVal application As IApplication)
    Event MakingSubSelection(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event MadeSubSelection(ByVal application As IApplication)
    Event MakingSubSubSelection(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event MadeSubSubSelection(ByVal application As IApplication)
    ''' <summary>
    ''' Deleted events pass no identifier, so a handler cannot tell from the arguments which item
    ''' went away unless it kept its own record.
    ''' </summary>
    Event DeletingEvent(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedEvent(ByVal application As IApplication)
    Event DeletingCommand(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedCommand(ByVal application As IApplication)
    Event DeletingWhenCommand(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedWhenCommand(ByVal application As IApplication)
    ''' <summary>
    ''' Five Inserted events pass the new item (IEvent, ICommand for both command kinds, IThing, and
    ''' the state String); InsertedWhen and InsertedCondition pass only the application.
    ''' </summary>
    Event InsertingEvent(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedEvent(ByVal application As IApplication, ByVal [event] As IEvent)
    Event InsertingCommand(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedCommand(ByVal application As IApplication, ByVal command As ICommand)
    Event InsertingWhenCommand(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedWhenCommand(ByVal application As IApplication, ByVal command As ICommand)
    Event InsertingThing(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedThing(ByVal application As IApplication, ByVal thing As IThing)
    Event InsertingState(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedState(ByVal application As IApplication, ByVal state As String)
    Event DeletingThing(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedThing(ByVal application As IApplication)
    Event DeletingState(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedState(ByVal application As IApplication)
    Event DeletingCondition(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedCondition(ByVal application As IApplication)
    Event DeletingWhen(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event DeletedWhen(ByVal application As IApplication)
    ''' <summary>
    ''' As with deletes, the Setted events do not carry the new location, state or colour.
    ''' </summary>
    Event SettingThingLocation(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event SettedThingLocation(ByVal application As IApplication)
    Event SettingWayPointLocation(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event SettedWayPointLocation(ByVal application As IApplication)
    Event SettingState(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event SettedState(ByVal application As IApplication)
    Event SettingLandscapeColor(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event SettedLandscapeColor(ByVal application As IApplication)
    Event InsertingWhen(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedWhen(ByVal application As IApplication)
    Event InsertingCondition(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event InsertedCondition(ByVal application As IApplication)
    Event RenamingThing(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event RenamedThing(ByVal application As IApplication)
    Event RenamingEvent(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event RenamedEvent(ByVal application As IApplication)
    Event ArrangementChanging(ByVal application As IApplication, ByRef isCanceled As Boolean)
    Event ArrangementChanged(ByVal application As IApplication)
    Event LibraryRequired(ByVal application As IApplication, ByVal acquiredLibrary As Boolean)
    ''' <summary>
    ''' Neither count event carries the count; read UndoCount or RedoCount inside the handler.
    ''' </summary>
    Event UndoCountChanged(ByVal application As IApplication)
    Event RedoCountChanged(ByVal application As IApplication)

    ''' <summary>
    ''' IsUnlocked has no setter; Unlock is this contract's route to change it, and it returns a
    ''' Boolean for the given product key.
    ''' </summary>
    ReadOnly Property IsUnlocked As Boolean
    Property CommunityService() As ICommunityService
    Property LibraryRootFolder() As String
    Property CommunityServiceUri() As String
    Property SilverlightJavascriptFilename() As String
    Property SilverlightViewerFilename() As String
    Property PublishHtmlFilename() As String
    Property ResourceEngine() As IResourceEngine
    ''' <summary>
    ''' Every engine is a settable property, so callers can replace one after construction;
    ''' Presenter fires its onload commands through CommandEngine.
    ''' </summary>
    Property ApplicationEngine() As IApplicationEngine
    Property Workspace() As IWorkspace
    Property CommandEngine() As ICommandEngine
    Property WhenEngine() As IWhenEngine
    Property EnvironmentEngine() As IEnvironmentEngine
    Property MovementEngine() As IMovementEngine
    Property RotateEngine() As IRotateEngine
    Property NarrationEngine() As INarrationEngine

    ''' <summary>
    ''' StoragePath, StorageFlags and the three selection properties are Object, as are the
    ''' storagePath and flags arguments of SaveAs, Open and NewWorkspace, so caller and
    ''' implementation must agree on the concrete types without compiler checks.
    ''' </summary>
    Property StoragePath() As Object
    Property StorageFlags() As Object
    Property Selection() As Object
    Property SubSelection() As Object
    Property SubSubSelection() As Object
    ''' <summary>
    ''' Presenter sets this to False as soon as it is handed an application.
    ''' </summary>
    Property IsUndoEnabled() As Boolean
    ReadOnly Property UndoCount() As Integer
    ''' <summary>
    ''' UndoMax can be set, while UndoCount and RedoCount are read-only.
    ''' </summary>
    Property UndoMax() As Integer
    ReadOnly Property RedoCount() As Integer

    Function Unlock(ByVal productKey As String) As Boolean
    Sub Undo()
    Sub Redo()
    Sub OpenCommunityWorkspace(ByVal workspace As IWorkspace)
    Sub AddLibrary(ByVal library As Library)
    Sub SaveAs(ByVal storagePath As Object, ByVal flags As Object)
    Sub Save()
    Sub Open(ByVal storagePath As Object, ByVal flags As Object)
    Sub NewWorkspace(ByVal flags As Object)
    Sub ClipboardCopy(ByVal flags As Object)
    Sub ClipboardCut(ByVal flags As Object)
    Sub ClipboardPaste(ByVal flags As Object)
    Sub DeleteSelection()
    Sub MakeSelection(ByVal selection As Object)
    Sub MakeSubSelection(ByVal subSelection As Object)
    Sub MakeSubSubSelection(ByVal subSubSelection As Object)
    ''' <summary>
    ''' These deletes identify the item only by Guid, the kind of id Presenter reads from ThingId
    ''' and EventId in the workspace.
    ''' </summary>
    Sub DeleteEvent(ByVal eventId As Guid)
    Sub DeleteCommand(ByVal commandId As Guid)
    Sub DeleteWhenCommand(ByVal commandId As Guid)
    ''' <summary>
    ''' InsertEvent takes only the event's name and is a Sub, so the created IEvent reaches callers
    ''' only through the InsertedEvent argument.
    ''' </summary>
    Sub InsertEvent(ByVal thingId As Guid, ByVal [event] As String, ByVal insertIndex As Integer)
    ''' <summary>
    ''' A command sits inside an event of a thing, so both thingId and eventId are needed, while
    ''' InsertWhenCommand needs only the when's Guid; ICommand.Clone lets a caller insert a copy
    ''' instead of sharing one instance.
    ''' </summary>
    Sub InsertCommand(ByVal [command] As ICommand, ByVal thingId As Guid, ByVal eventId As Guid, ByVal insertIndex As Integer)
    Sub InsertWhenCommand(ByVal [command] As ICommand, ByVal whenId As Guid, ByVal insertIndex As Integer)
    ''' <summary>
    ''' The thing is built from loose values rather than an IThing: position and size as Unit3D, an
    ''' initial state plus the full states array, the library item and library Guid, and XAML as a
    ''' string.
    ''' </summary>
    Sub InsertThing(ByVal name As String, ByVal location As Unit3D, ByVal size As Unit3D, ByVal state As String, ByVal libraryItemName As String, ByVal libraryId As Guid, ByVal states As String(), ByVal insertIndex As Integer, ByVal xaml As String)
    Sub DeleteThing(ByVal thingId As Guid)
    Sub DeleteCondition(ByVal conditionId As Guid)
    Sub DeleteWhen(ByVal whenId As Guid)
    ''' <summary>
    ''' State, current-state and location calls name the thing by String rather than Guid, so after
    ''' RenameThing callers must pass the new name.
    ''' </summary>
    Sub InsertState(ByVal thingName As String, ByVal state As String, ByVal insertIndex As Integer)
    Sub InsertCondition(ByVal whenId As Guid, ByVal condition As ICondition, ByVal insertIndex As Integer)
    Sub DeleteState(ByVal thingName As String, ByVal state As String)
    Sub SetState(ByVal thingName As String, ByVal state As String)
    Sub SetThingLocation(ByVal thingName As String, ByVal location As Unit3D)
    ''' <summary>
    ''' The waypoint is addressed by the Guid of a command, not by a thing.
    ''' </summary>
    Sub SetWayPointLocation(ByVal commandId As Guid, ByVal location As Unit3D)
    ''' <summary>
    ''' Takes the Color structure declared alongside this interface, not a platform colour type.
    ''' </summary>
    Sub SetLandscapeColor(ByVal color As Color)
    Sub InsertWhen(ByVal whenName As String, ByVal insertIndex As Integer)
    Sub RenameThing(ByVal thingId As Guid, ByVal newName As String)
    Sub RenameEvent(ByVal eventId As Guid, ByVal newName As String)
    ''' <summary>
    ''' The four Bring/Send methods take no arguments and act on the current Selection.
    ''' </summary>
    Sub BringSelectionToFront()
    Sub BringSelectionForward()
    Sub SendSelectionToBack()
    Sub SendSelectionBackward()

End Interface
