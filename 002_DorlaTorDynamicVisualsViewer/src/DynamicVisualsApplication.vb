' Keeps one live workspace and performs every edit on it. Each editing method raises a cancellable
' "-ing" event, takes an undo snapshot, changes the workspace and then raises the matching "-ed"
' event. Undo and redo swap whole-workspace copies held on two stacks. Whenever the workspace is
' replaced, the engines are rebuilt and wired to the new workspace. Opening a file or a passed-in
' workspace first checks that the libraries its things use are loaded. If any are missing, it
' offers to download them through the community service.
Imports System.IO
Imports System.Windows
Imports System.Xml.Linq
Imports DorlaTor.DynamicVisuals.Viewer.Libraries

Public Class DynamicVisualsApplication
    Implements IApplication

    ''' <summary>
    ''' Redone and Undone pass as previousWorkspace a copy of the workspace taken just before the
    ''' switch. That copy is the same object pushed onto the opposite stack, so a handler that
    ''' changes it also changes that stack entry.
    ''' </summary>
    Public Event Redone(ByVal sender As IApplication, ByVal previousWorkspace As IWorkspace) Implements IApplication.Redone
    Public Event Undone(ByVal sender As IApplication, ByVal previousWorkspace As IWorkspace) Implements IApplication.Undone

    Public Event AddedLibrary(ByVal sender As IApplication, ByVal library As Libraries.Library) Implements IApplication.AddedLibrary
    Public Event SettedWayPointLocation(sender As IApplication) Implements IApplication.SettedWayPointLocation
    ''' <summary>
    ''' Events ending in -ing carry a ByRef cancel flag that the raising method starts at False. A
    ''' handler that sets it to True makes the method return early. In the editing methods this
    ''' check comes before RecordUndo, so a cancelled edit leaves no undo entry and changes nothing.
    ''' </summary>
    Public Event SettingWayPointLocation(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.SettingWayPointLocation
    Public Event ClipboardCopied(ByVal sender As IApplication) Implements IApplication.ClipboardCopied
    Public Event ClipboardCopying(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.ClipboardCopying
    Public Event ClipboardCutted(ByVal sender As IApplication) Implements IApplication.ClipboardCutted
    Public Event ClipboardCutting(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.ClipboardCutting
    Public Event ClipboardPasted(ByVal sender As IApplication) Implements IApplication.ClipboardPasted
    Public Event ClipboardPasting(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.ClipboardPasting
    Public Event CreatedNewWorkspace(ByVal sender As IApplication) Implements IApplication.CreatedNewWorkspace
    Public Event CreatingNewWorkspace(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.CreatingNewWorkspace
    Public Event DeletedCommand(ByVal sender As IApplication) Implements IApplication.DeletedCommand
    Public Event DeletedEvent(ByVal sender As IApplication) Implements IApplication.DeletedEvent
    Public Event DeletedSelection(ByVal sender As IApplication) Implements IApplication.DeletedSelection
    Public Event DeletedState(ByVal sender As IApplication) Implements IApplication.DeletedState
    Public Event DeletedThing(ByVal sender As IApplication) Implements IApplication.DeletedThing
    Public Event DeletingCommand(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingCommand
    Public Event DeletingEvent(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingEvent
    Public Event DeletingSelection(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingSelection
    Public Event DeletingState(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingState
    Public Event DeletingThing(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingThing
    Public Event InsertedCommand(ByVal sender As IApplication, ByVal command As ICommand) Implements IApplication.InsertedCommand
    Public Event InsertedEvent(ByVal sender As IApplication, ByVal [event] As IEvent) Implements IApplication.InsertedEvent
    Public Event InsertedState(ByVal sender As IApplication, state As String) Implements IApplication.InsertedState
    Public Event InsertedThing(ByVal sender As IApplication, ByVal thing As IThing) Implements IApplication.InsertedThing
    Public Event InsertingCommand(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingCommand
    Public Event InsertingEvent(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingEvent
    Public Event InsertingState(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingState
    Public Event InsertingThing(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingThing
    Public Event MadeSelection(ByVal sender As IApplication) Implements IApplication.MadeSelection
    Public Event MakingSelection(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.MakingSelection
    Public Event MadeSubSelection(ByVal sender As IApplication) Implements IApplication.MadeSubSelection
    Public Event MakingSubSelection(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.MakingSubSelection
    Public Event MadeSubSubSelection(ByVal sender As IApplication) Implements IApplication.MadeSubSubSelection
    Public Event MakingSubSubSelection(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.MakingSubSubSelection
    ''' <summary>
    ''' requestedMissingLibraries is True when the workspace opened only after its missing libraries
    ''' were downloaded. It is False when every library was already loaded.
    ''' </summary>
    Public Event Opened(ByVal sender As IApplication, ByVal requestedMissingLibraries As Boolean) Implements IApplication.Opened
    Public Event Opening(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.Opening
    Public Event Saved(ByVal sender As IApplication) Implements IApplication.Saved
    Public Event Saving(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.Saving
    Public Event SettedThingLocation(ByVal sender As IApplication) Implements IApplication.SettedThingLocation
    Public Event SettingThingLocation(ByVal sender As IApplication, ByRef cancel As Boolean) Implements IApplication.SettingThingLocation
    Public Event SettedState(sender As IApplication) Implements IApplication.SettedState
    Public Event SettingState(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.SettingState
    Public Event SettedLandscapeColor(sender As IApplication) Implements IApplication.SettedLandscapeColor
    Public Event SettingLandscapeColor(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.SettingLandscapeColor
    Public Event InsertedWhen(sender As IApplication) Implements IApplication.InsertedWhen
    Public Event InsertingWhen(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingWhen
    Public Event DeletedCondition(sender As IApplication) Implements IApplication.DeletedCondition
    Public Event DeletingCondition(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingCondition
    Public Event DeletedWhen(sender As IApplication) Implements IApplication.DeletedWhen
    Public Event DeletingWhen(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingWhen
    Public Event InsertedCondition(sender As IApplication) Implements IApplication.InsertedCondition
    Public Event InsertingCondition(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingCondition
    Public Event DeletedWhenCommand(sender As IApplication) Implements IApplication.DeletedWhenCommand
    Public Event DeletingWhenCommand(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.DeletingWhenCommand
    Public Event InsertedWhenCommand(sender As IApplication, command As ICommand) Implements IApplication.InsertedWhenCommand
    Public Event InsertingWhenCommand(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.InsertingWhenCommand
    Public Event RenamedThing(sender As IApplication) Implements IApplication.RenamedThing
    Public Event RenamingThing(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.RenamingThing
    Public Event RenamedEvent(sender As IApplication) Implements IApplication.RenamedEvent
    Public Event RenamingEvent(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.RenamingEvent
    Public Event ArrangementChanged(sender As IApplication) Implements IApplication.ArrangementChanged
    Public Event ArrangementChanging(sender As IApplication, ByRef cancel As Boolean) Implements IApplication.ArrangementChanging
    Public Event LibraryRequired(sender As IApplication, acquiredLibrary As Boolean) Implements IApplication.LibraryRequired
    Public Event OpenedCommunityWorkspace(sender As IApplication, workspace As IWorkspace) Implements IApplication.OpenedCommunityWorkspace
    ''' <summary>
    ''' Both count events are raised after each change to the matching stack, including clears and
    ''' pushes at the size cap. Handlers read the new values from UndoCount and RedoCount.
    ''' </summary>
    Public Event RedoCountChanged(sender As IApplication) Implements IApplication.RedoCountChanged
    Public Event UndoCountChanged(sender As IApplication) Implements IApplication.UndoCountChanged

    Private _ApplicationEngine As IApplicationEngine
    Private _CommandEngine As ICommandEngine
    Private _EnvironmentEngine As IEnvironmentEngine
    Private _MovementEngine As IMovementEngine
    Private _NarrationEngine As INarrationEngine
    Private _RotateEngine As IRotateEngine
    ''' <summary>
    ''' These three fields form the selection levels. MakeSelection clears the lower two when the
    ''' top level changes to another object. Undo and Redo clear all three, while InitializeFlags
    ''' clears only _Selection.
    ''' </summary>
    Private _Selection As Object
    Private _SubSelection As Object
    Private _SubSubSelection As Object
    ''' <summary>
    ''' Storage path and flags are typed Object. Open and SaveAs assign them, and Save converts the
    ''' path with CStr before writing.
    ''' </summary>
    Private _StorageFlags As Object
    Private _StoragePath As Object
    Private _WhenEngine As IWhenEngine
    Private _Workspace As IWorkspace
    Private _Narration As String
    Private _ResourceEngine As IResourceEngine
    Private _CommunityServiceUri As String
    Private _LibraryRootFolder As String
    ''' <summary>
    ''' Starts as a default CommunityService instance. Open and OpenCommunityWorkspace call it to
    ''' fetch missing libraries by id.
    ''' </summary>
    Private _CommunityService As Services.ICommunityService = New Services.CommunityService
    ''' <summary>
    ''' RecordUndo drops the oldest snapshot once the list holds this many entries. With the default
    ''' of 20, the 21st recorded edit discards the very first snapshot, and the list stays at 20.
    ''' </summary>
    Private _UndoMax As Integer = 20
    ''' <summary>
    ''' These counters are set equal to the counts of _UndoWorkspaces and _RedoWorkspaces after
    ''' every change to the lists. Undo and Redo test the counters rather than the lists.
    ''' </summary>
    Private _UndoCount As Integer = 0
    Private _RedoCount As Integer = 0
    Private _IsUndoEnabled As Boolean = True
    ''' <summary>
    ''' Stacks of whole-workspace snapshots, newest at the end. Entries are copies made by
    ''' EntityCopier.CopyWorkspace. The entry popped by Undo or Redo becomes the live workspace
    ''' itself, not a copy of it.
    ''' </summary>
    Private _UndoWorkspaces As New List(Of IWorkspace)
    Private _RedoWorkspaces As New List(Of IWorkspace)
    ''' <summary>
    ''' Starts False and is changed only by Unlock.
    ''' </summary>
    Private _IsUnlocked As Boolean = False

    Public Property CommunityService As Services.ICommunityService Implements IApplication.CommunityService
        Get
            Return _CommunityService
        End Get
        Set(value As Services.ICommunityService)
            _CommunityService = value
        End Set
    End Property

    Public Property LibraryRootFolder As String Implements IApplication.LibraryRootFolder
        Get
            Return _LibraryRootFolder
        End Get
        Set(value As String)
            _LibraryRootFolder = value
        End Set
    End Property

    Public Property ResourceEngine As IResourceEngine Implements IApplication.ResourceEngine
        Get
            Return _ResourceEngine
        End Get
        Set(ByVal value As IResourceEngine)
            _ResourceEngine = value
        End Set
    End Property

    Public Property ApplicationEngine As IApplicationEngine Implements IApplication.ApplicationEngine
        Get
            Return _ApplicationEngine
        End Get
        Set(ByVal value As IApplicationEngine)
            _ApplicationEngine = value
        End Set
    End Property

    Public Property CommandEngine As ICommandEngine Implements IApplication.CommandEngine
        Get
            Return _CommandEngine
        End Get
        Set(ByVal value As ICommandEngine)
            _CommandEngine = value
        End Set
    End Property

    Public Property EnvironmentEngine As IEnvironmentEngine Implements IApplication.EnvironmentEngine
        Get
            Return _EnvironmentEngine
        End Get
        Set(ByVal value As IEnvironmentEngine)
            _EnvironmentEngine = value
        End Set
    End Property

    Public Property MovementEngine As IMovementEngine Implements IApplication.MovementEngine
        Get
            Return _MovementEngine
        End Get
        Set(ByVal value As IMovementEngine)
            _MovementEngine = value
        End Set
    End Property

    Public Property NarrationEngine As INarrationEngine Implements IApplication.NarrationEngine
        Get
            Return _NarrationEngine
        End Get
        Set(value As INarrationEngine)
            _NarrationEngine = value
        End Set
    End Property

    Public Property RotateEngine As IRotateEngine Implements IApplication.RotateEngine
        Get
            Return _RotateEngine
        End Get
        Set(ByVal value As IRotateEngine)
            _RotateEngine = value
        End Set
    End Property

    Public Property Selection As Object Implements IApplication.Selection
        Get
            Return _Selection
        End Get
        Set(ByVal value As Object)
            _Selection = value
        End Set
    End Property

    Public Property StorageFlags As Object Implements IApplication.StorageFlags
        Get
            Return _StorageFlags
        End Get
        Set(ByVal value As Object)
            _StorageFlags = value
        End Set
    End Property

    Public Property StoragePath As Object Implements IApplication.StoragePath
        Get
            Return _StoragePath
        End Get
        Set(ByVal value As Object)
            _StoragePath = value
        End Set
    End Property

    Public Property WhenEngine As IWhenEngine Implements IApplication.WhenEngine
        Get
            Return _WhenEngine
        End Get
        Set(ByVal value As IWhenEngine)
            _WhenEngine = value
        End Set
    End Property

    Public Property Workspace As IWorkspace Implements IApplication.Workspace
        Get
            Return _Workspace
        End Get
        Set(ByVal value As IWorkspace)
            _Workspace = value
            ' A non-Nothing workspace rebuilds all engines around it. Selections, storage path and
            ' undo history are left as they were. NewWorkspace and Open behave differently: they
            ' write _Workspace directly and reset all of these.
            If _Workspace IsNot Nothing Then
                InitializeEngines()
            End If
        End Set
    End Property

    Public Property SubSelection As Object Implements IApplication.SubSelection
        Get
            Return _SubSelection
        End Get
        Set(ByVal value As Object)
            _SubSelection = value
        End Set
    End Property

    Public Property SubSubSelection As Object Implements IApplication.SubSubSelection
        Get
            Return _SubSubSelection
        End Get
        Set(ByVal value As Object)
            _SubSubSelection = value
        End Set
    End Property

    Public Property SilverlightJavascriptFilename As String Implements IApplication.SilverlightJavascriptFilename
    Public Property SilverlightViewerFilename As String Implements IApplication.SilverlightViewerFilename
    Public Property PublishHtmlFilename As String Implements IApplication.PublishHtmlFilename

    Public Property CommunityServiceUri As String Implements IApplication.CommunityServiceUri
        Get
            Return _CommunityServiceUri
        End Get
        Set(value As String)
            _CommunityServiceUri = value
            ' The URI is pushed into the current service only when it is non-empty, and only at
            ' the moment of assignment. Replacing CommunityService afterwards does not carry the
            ' URI over to the new service.
            If _CommunityServiceUri IsNot Nothing AndAlso _CommunityServiceUri <> "" Then
                _CommunityService.ServiceUri = _CommunityServiceUri
            End If
        End Set
    End Property

    Public Property IsUndoEnabled As Boolean Implements IApplication.IsUndoEnabled
        Get
            Return _IsUndoEnabled
        End Get
        Set(value As Boolean)
            _IsUndoEnabled = value
        End Set
    End Property

    Public ReadOnly Property RedoCount As Integer Implements IApplication.RedoCount
        Get
            Return _RedoCount
        End Get
    End Property

    Public ReadOnly Property UndoCount As Integer Implements IApplication.UndoCount
        Get
            Return _UndoCount
        End Get
    End Property

    Public Property UndoMax As Integer Implements IApplication.UndoMax
        Get
            Return _UndoMax
        End Get
        Set(value As Integer)
            _UndoMax = value
        End Set
    End Property

    Public ReadOnly Property IsUnlocked As Boolean Implements IApplication.IsUnlocked
        Get
            Return _IsUnlocked
        End Get
    End Property

    ''' <summary>
    ''' Stores the library in the resource engine, which InitializeEngines never replaces, so added
    ''' libraries survive workspace changes. ResourceEngine must have been assigned by the caller,
    ''' since the constructor does not create one.
    ''' </summary>
    Public Sub AddLibrary(ByVal library As Libraries.Library) Implements IApplication.AddLibrary
        _ResourceEngine.AddLibrary(library)
        RaiseEvent AddedLibrary(Me, library)
    End Sub

    Public Sub ClipboardCopy(ByVal flags As Object) Implements IApplication.ClipboardCopy
    End Sub

    Public Sub ClipboardCut(ByVal flags As Object) Implements IApplication.ClipboardCut
    End Sub

    Public Sub ClipboardPaste(ByVal flags As Object) Implements IApplication.ClipboardPaste
    End Sub

    ''' <summary>
    ''' Searches every event of every thing for a command with this id. Within one event the inner
    ''' loop keeps going after a match, so index ends at the last matching command. After a removal,
    ''' Exit For leaves only the loop over that thing's events, and the search carries on with the
    ''' next thing.
    ''' </summary>
    Public Sub DeleteCommand(ByVal commandId As System.Guid) Implements IApplication.DeleteCommand
        Dim cancel As Boolean
        RaiseEvent DeletingCommand(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Environment.Things.Count > 0 Then
            For Each thing In _Workspace.Environment.Things
                If thing.Events.Count > 0 Then
                    For Each evnt In thing.Events
                        If evnt.Commands.Count > 0 Then
                            Dim index As Integer = -1
                            ' The position is found here and the removal happens after the loop.
                            ' Removing from the collection inside the For Each over it would
                            ' disturb the enumeration.
                            For Each command As ICommand In evnt.Commands
                                If command.CommandId = commandId Then
                                    index = evnt.Commands.IndexOf(command)
                                End If
                            Next
                            If index > -1 Then
                                evnt.Commands.RemoveAt(index)
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next
        End If
        RaiseEvent DeletedCommand(Me)
    End Sub

    ''' <summary>
    ''' Removes the first event whose EventId matches, then stops searching other things. An unknown
    ''' id changes nothing, but still leaves an undo entry and raises DeletedEvent.
    ''' </summary>
    Public Sub DeleteEvent(ByVal eventId As System.Guid) Implements IApplication.DeleteEvent
        Dim cancel As Boolean
        RaiseEvent DeletingEvent(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Environment.Things.Count > 0 Then
            For Each thing In _Workspace.Environment.Things
                If thing.Events.Count > 0 Then
                    Dim index As Integer = -1
                    For i = 0 To thing.Events.Count - 1
                        If thing.Events(i).EventId = eventId Then
                            index = i
                            Exit For
                        End If
                    Next
                    If index > -1 Then
                        thing.Events.RemoveAt(index)
                        Exit For
                    End If
                End If
            Next
        End If
        RaiseEvent DeletedEvent(Me)
    End Sub

    Public Sub DeleteSelection() Implements IApplication.DeleteSelection
        Dim cancel As Boolean
        RaiseEvent DeletingSelection(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Selection IsNot Nothing Then
            ' Types are matched by comparing full type names, so only an exact Thing or [Event]
            ' instance is deleted. A subclass instance, or a String selection, falls through and
            ' nothing is removed.
            Dim typeName As String = _Selection.GetType.ToString
            Select Case typeName
                Case GetType(Thing).ToString
                    If _Workspace.Environment.Things.Count > 0 Then
                        Dim theIndex As Integer = -1
                        For i = 0 To _Workspace.Environment.Things.Count - 1
                            If _Workspace.Environment.Things(i).ThingId = DirectCast(_Selection, Thing).ThingId Then
                                theIndex = i
                                Exit For
                            End If
                        Next
                        If theIndex > -1 Then
                            _Workspace.Environment.Things.RemoveAt(theIndex)
                        End If
                    End If
                ' For an event selection, every thing's event list is searched. The first event
                ' with the selected EventId is removed from each thing that has one.
                Case GetType([Event]).ToString
                    If _Workspace.Environment.Things.Count > 0 Then
                        For Each thing In _Workspace.Environment.Things
                            If thing.Events.Count > 0 Then
                                Dim theIndex As Integer = -1
                                For i = 0 To thing.Events.Count - 1
                                    If thing.Events(i).EventId = DirectCast(_Selection, [Event]).EventId Then
                                        theIndex = i
                                        Exit For
                                    End If
                                Next
                                If theIndex > -1 Then
                                    thing.Events.RemoveAt(theIndex)
                                End If
                            End If
                        Next
                    End If
                Case GetType(String).ToString
            End Select
        End If
        RaiseEvent DeletedSelection(Me)
    End Sub

    ''' <summary>
    ''' Finds the thing by name through EntityFinder. If it is found, Remove drops the first entry
    ''' equal to state, so when a state was inserted twice, one copy remains. An absent state leaves
    ''' the list unchanged.
    ''' </summary>
    Public Sub DeleteState(ByVal thingName As String, ByVal state As String) Implements IApplication.DeleteState
        Dim cancel As Boolean
        RaiseEvent DeletingState(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim theThing As IThing = EntityFinder.GetThing(_Workspace, thingName)
        If theThing IsNot Nothing Then
            If theThing.States.Count > 0 Then
                theThing.States.Remove(state)
            End If
        End If
        RaiseEvent DeletedState(Me)
    End Sub

    ''' <summary>
    ''' Removes the first thing with the given ThingId after the scan ends, because removing inside
    ''' the For Each would disturb the enumeration. An unknown id removes nothing, but still records
    ''' undo and raises DeletedThing.
    ''' </summary>
    Public Sub DeleteThing(ByVal thingId As System.Guid) Implements IApplication.DeleteThing
        Dim cancel As Boolean
        RaiseEvent DeletingThing(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim theThing As IThing = Nothing
        ' GetType.Equals requires the selection's runtime type to be exactly Thing. When the
        ' selection is the thing being deleted, deselection is sent through the application engine
        ' as a MakeSelectionApplicationCommand before the removal.
        If _Selection IsNot Nothing AndAlso _Selection.GetType.Equals(GetType(Thing)) Then
            Dim thing As IThing = _Selection
            If thing.ThingId = thingId Then
                _ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = System.Guid.NewGuid, .Selection = Nothing})
            End If
        End If
        If _Workspace.Environment.Things.Count > 0 Then
            For Each thing In _Workspace.Environment.Things
                If thing.ThingId = thingId Then
                    theThing = thing
                    Exit For
                End If
            Next
        End If
        If theThing IsNot Nothing Then
            _Workspace.Environment.Things.Remove(theThing)
        End If
        RaiseEvent DeletedThing(Me)
    End Sub

    ''' <summary>
    ''' An insertIndex of -1 appends. Any other value is passed to Insert, so it must lie between 0
    ''' and the current command count. The event is looked up by both thingId and eventId and is
    ''' expected to exist.
    ''' </summary>
    Public Sub InsertCommand(ByVal command As ICommand, ByVal thingId As System.Guid, ByVal eventId As System.Guid, ByVal insertIndex As Integer) Implements IApplication.InsertCommand
        Dim cancel As Boolean
        RaiseEvent InsertingCommand(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim theEvent As IEvent = EntityFinder.GetEvent(_Workspace, thingId, eventId)
        If insertIndex = -1 Then
            theEvent.Commands.Add(command)
        Else
            theEvent.Commands.Insert(insertIndex, command)
        End If
        RaiseEvent InsertedCommand(Me, command)
    End Sub

    ''' <summary>
    ''' The event is created here with a fresh EventId, so callers supply only its name. The new
    ''' IEvent is handed to InsertedEvent. The thing must exist, and insertIndex follows the same
    ''' rule as InsertCommand: -1 appends.
    ''' </summary>
    Public Sub InsertEvent(ByVal thingId As System.Guid, ByVal [event] As String, ByVal insertIndex As Integer) Implements IApplication.InsertEvent
        Dim cancel As Boolean
        RaiseEvent InsertingEvent(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim insertedEvent As IEvent = New [Event]() With {.EventId = System.Guid.NewGuid, .Name = [event]}
        Dim theThing As IThing = EntityFinder.GetThing(_Workspace, thingId)
        If insertIndex = -1 Then
            theThing.Events.Add(insertedEvent)
        Else
            theThing.Events.Insert(insertIndex, insertedEvent)
        End If
        RaiseEvent InsertedEvent(Me, insertedEvent)
    End Sub

    ''' <summary>
    ''' States are plain strings on the named thing, which must exist. -1 appends and other values
    ''' insert at that position. The same string can be added twice; DeleteState then removes only
    ''' one copy.
    ''' </summary>
    Public Sub InsertState(ByVal thingName As String, ByVal state As String, ByVal insertIndex As Integer) Implements IApplication.InsertState
        Dim cancel As Boolean
        RaiseEvent InsertingState(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If insertIndex = -1 Then
            EntityFinder.GetThing(_Workspace, thingName).States.Add(state)
        Else
            EntityFinder.GetThing(_Workspace, thingName).States.Insert(insertIndex, state)
        End If
        RaiseEvent InsertedState(Me, state)
    End Sub

    ''' <summary>
    ''' Builds the thing with a fresh ThingId. states is copied into a new List, so later changes to
    ''' the caller's array do not reach the thing. Passing Nothing for states makes the List
    ''' constructor throw ArgumentNullException. The state argument becomes the current state
    ''' without the membership check that SetState applies.
    ''' </summary>
    Public Sub InsertThing(ByVal name As String, ByVal location As Unit3D, ByVal size As Unit3D, ByVal state As String, ByVal libraryItemName As String, ByVal libraryId As System.Guid, ByVal states() As String, ByVal insertIndex As Integer, ByVal xaml As String) Implements IApplication.InsertThing
        Dim cancel As Boolean
        RaiseEvent InsertingThing(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim insertedThing As IThing = New Thing() With {.ThingId = System.Guid.NewGuid, .LibraryId = libraryId, .Location = location, .Name = name, .Size = size, .State = state, .LibraryItemName = libraryItemName, .States = New List(Of String)(states), .XAML = xaml}
        ' Things is the same list that the arrange methods reorder. The index chosen here is the
        ' thing's starting position in that order.
        If insertIndex = -1 Then
            _Workspace.Environment.Things.Add(insertedThing)
        Else
            _Workspace.Environment.Things.Insert(insertIndex, insertedThing)
        End If
        RaiseEvent InsertedThing(Me, insertedThing)
    End Sub

    ''' <summary>
    ''' Selecting the object that is already selected (the same reference) keeps the sub-selections
    ''' and only raises MadeSelection again. Selecting anything else clears the sub-sub-selection,
    ''' then the sub-selection, and only then stores the new selection. Handlers of those
    ''' intermediate events therefore still see the old Selection.
    ''' </summary>
    Public Sub MakeSelection(ByVal selection As Object) Implements IApplication.MakeSelection
        Dim cancel As Boolean
        RaiseEvent MakingSelection(Me, cancel)
        If cancel Then Return
        If _Selection IsNot selection Then
            ' These Making events are raised with a literal False rather than a variable. A
            ' handler that sets cancel cannot stop the clearing.
            RaiseEvent MakingSubSelection(Me, False)
            RaiseEvent MakingSubSubSelection(Me, False)
            _SubSubSelection = Nothing
            RaiseEvent MadeSubSubSelection(Me)
            _SubSelection = Nothing
            RaiseEvent MadeSubSelection(Me)
            _Selection = selection
        End If
        RaiseEvent MadeSelection(Me)
    End Sub

    ''' <summary>
    ''' Replaces only the middle level. The sub-sub-selection is left untouched whatever it was.
    ''' </summary>
    Public Sub MakeSubSelection(ByVal subSelection As Object) Implements IApplication.MakeSubSelection
        Dim cancel As Boolean
        RaiseEvent MakingSubSelection(Me, cancel)
        If cancel Then Return
        _SubSelection = subSelection
        RaiseEvent MadeSubSelection(Me)
    End Sub

    ''' <summary>
    ''' Sets only the lowest level; the two higher levels are neither checked nor changed.
    ''' </summary>
    Public Sub MakeSubSubSelection(ByVal subSubSelection As Object) Implements IApplication.MakeSubSubSelection
        Dim cancel As Boolean
        RaiseEvent MakingSubSubSelection(Me, cancel)
        If cancel Then Return
        _SubSubSelection = subSubSelection
        RaiseEvent MadeSubSubSelection(Me)
    End Sub

    Public Sub NewWorkspace(ByVal flags As Object) Implements IApplication.NewWorkspace
        Dim cancel As Boolean
        RaiseEvent CreatingNewWorkspace(Me, cancel)
        If cancel Then Return
        Dim newLandscapeFlags As NewLandscapeArgs = Nothing
        ' History is discarded and both count events are raised before the new workspace exists,
        ' so handlers of those events still see the old Workspace.
        _UndoCount = 0
        _UndoWorkspaces.Clear()
        _RedoCount = 0
        _RedoWorkspaces.Clear()
        RaiseEvent UndoCountChanged(Me)
        RaiseEvent RedoCountChanged(Me)
        ' The field is written directly, bypassing the Workspace setter. The engines are built
        ' explicitly further down, once the landscape is in place.
        _Workspace = New Workspace() With {.WorkspaceId = System.Guid.NewGuid, .Environment = New Environment()}
        ' Landscape settings come from flags only when its runtime type is exactly
        ' NewLandscapeArgs. Any other object, or Nothing, gets the fixed default landscape.
        If flags IsNot Nothing AndAlso flags.GetType.Equals(GetType(NewLandscapeArgs)) Then
            newLandscapeFlags = DirectCast(flags, NewLandscapeArgs)
        End If
        If newLandscapeFlags Is Nothing Then
            _Workspace.Environment.Landscape = New Landscape(100, 100, 1000, 1)
        Else
            _Workspace.Environment.Landscape = New Landscape(newLandscapeFlags.X, newLandscapeFlags.Z, newLandscapeFlags.Color, newLandscapeFlags.Size)
        End If
        InitializeEngines()
        ' Clears the selection and the storage path. Save therefore has no path to write to until
        ' SaveAs supplies one.
        InitializeFlags()
        RaiseEvent CreatedNewWorkspace(Me)
    End Sub

    Public Sub Open(ByVal storagePath As Object, ByVal flags As Object) Implements IApplication.Open
        ' The path is converted with CStr. If no file exists there, the method returns without any
        ' event, message or state change.
        Dim filePath As String = CStr(storagePath)
        If File.Exists(filePath) Then
            ' The file is loaded as XML, written back out without formatting, and that text is
            ' what Workspace.FromXml parses. PreserveWhitespace keeps text content as stored in
            ' the file.
            Dim contents As String = XDocument.Load(filePath, LoadOptions.PreserveWhitespace).ToString(SaveOptions.DisableFormatting)
            Dim workspace As IWorkspace = Global.DorlaTor.DynamicVisuals.Viewer.Workspace.FromXml(contents)

            ' When every library is already loaded, history is cleared before the workspace is
            ' installed. Otherwise the user is asked whether to download the missing libraries.
            If HaveAllNeededLibraries(workspace) = True Then
                _UndoCount = 0
                _UndoWorkspaces.Clear()
                _RedoCount = 0
                _RedoWorkspaces.Clear()
                RaiseEvent UndoCountChanged(Me)
                RaiseEvent RedoCountChanged(Me)
                _Workspace = workspace
                ' Opened is raised after _Workspace is replaced but before InitializeEngines and
                ' InitializeFlags. Handlers see the new workspace while the engines, the selection
                ' and the storage path still belong to the previous one.
                RaiseEvent Opened(Me, False)
                InitializeEngines()
                InitializeFlags()
                ' The path is stored after InitializeFlags, which would otherwise clear it. This
                ' is what lets a later Save write back to the opened file.
                _StoragePath = storagePath
            Else
                Select Case MessageBox.Show("Your computer does not have a library required to open this file. Do you want DorlaTor Figure to attempt to download the required library from the Internet?", "Missing Libraries", MessageBoxButton.OKCancel)
                    Case MessageBoxResult.OK
                        ' Only distinct missing ids are requested. A result counts only if it is
                        ' exactly a Libraries.Library. Each one found is added to the resource
                        ' engine at once, and it stays added even if the open then fails because
                        ' another id was not found.
                        Dim missingLibraryIds() As System.Guid = GetMissingLibraryIds(workspace)
                        Dim foundCount As Integer = 0
                        If missingLibraryIds.Count > 0 Then
                            For Each libraryId As System.Guid In missingLibraryIds
                                Dim retrievedObject As Object = _CommunityService.GetContentNow(libraryId)
                                If retrievedObject IsNot Nothing AndAlso retrievedObject.GetType.Equals(GetType(Libraries.Library)) Then
                                    Dim library As Libraries.Library = DirectCast(retrievedObject, Libraries.Library)
                                    _ResourceEngine.AddLibrary(library)
                                    foundCount += 1
                                End If
                            Next
                        End If
                        ' Example: two things use missing library X and one uses missing Y.
                        ' GetMissingLibraryIds returns two ids, and the workspace opens only if
                        ' foundCount reaches 2.
                        If missingLibraryIds.Count = foundCount Then
                            ' On this path the workspace, engines and storage path are set before
                            ' the history is cleared, and Opened reports True.
                            _Workspace = workspace
                            RaiseEvent Opened(Me, True)
                            InitializeEngines()
                            InitializeFlags()
                            _StoragePath = storagePath
                            _UndoCount = 0
                            _UndoWorkspaces.Clear()
                            _RedoCount = 0
                            _RedoWorkspaces.Clear()
                            RaiseEvent UndoCountChanged(Me)
                            RaiseEvent RedoCountChanged(Me)
                            Exit Select
                        Else
                            MessageBox.Show("All required libraries could not be located online. The file can not be opened.")
                        End If
                    Case MessageBoxResult.Cancel
                        MessageBox.Show("DorlaTor Figure can not open the file because of a missing library.")
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns each inaccessible LibraryId once, in order of first appearance among the things. The
    ''' Contains check is what lets Open compare the array's length with the number of successful
    ''' downloads.
    ''' </summary>
    Private Function GetMissingLibraryIds(workspace As IWorkspace) As System.Guid()
        Dim libraryIds As New List(Of System.Guid)
        If workspace.Environment.Things.Count > 0 Then
            For Each item In workspace.Environment.Things
                If IsLibraryAccessible(item.LibraryId) = False AndAlso Not libraryIds.Contains(item.LibraryId) Then
                    libraryIds.Add(item.LibraryId)
                End If
            Next
        End If
        Return libraryIds.ToArray
    End Function

    ''' <summary>
    ''' Stops at the first thing whose library is not accessible. A workspace with no things counts
    ''' as having all it needs.
    ''' </summary>
    Private Function HaveAllNeededLibraries(workspace As IWorkspace) As Boolean
        Dim result As Boolean = True
        If workspace.Environment.Things.Count > 0 Then
            For Each item In workspace.Environment.Things
                If IsLibraryAccessible(item.LibraryId) = False Then
                    result = False
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Asks the resource engine for the loaded library ids on every call, so the two callers above
    ''' fetch that list once per thing. A Nothing list counts as no libraries loaded.
    ''' </summary>
    Private Function IsLibraryAccessible(libraryId As System.Guid) As Boolean
        Dim result As Boolean = False
        Dim libraryIds() As System.Guid = _ResourceEngine.GetLibraryIds()
        If libraryIds IsNot Nothing Then
            result = libraryIds.Contains(libraryId)
        End If
        ' A LibraryId left at the default Guid value is always treated as accessible, so such
        ' things never trigger the download prompt.
        If libraryId = New Guid Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Writes the workspace to StoragePath as a workspace file (.xsw).
    ''' </summary>
    Public Sub Save() Implements IApplication.Save
        ' Only Saving and Saved surround the write. Undo history, selection and storage flags are
        ' not touched.
        Dim cancel As Boolean
        RaiseEvent Saving(Me, cancel)
        If cancel Then Return
        ' The text comes from _Workspace.ToXml, which Open reads back through Workspace.FromXml.
        ' File.WriteAllText throws when there is no path, so the path must have come from Open or
        ' SaveAs.
        File.WriteAllText(CStr(_StoragePath), _Workspace.ToXml)
        RaiseEvent Saved(Me)
    End Sub

    ''' <summary>
    ''' The path and flags are stored before Save runs. Saving handlers therefore already see the
    ''' new StoragePath, and a cancelled save still leaves the path changed. The flags are kept but
    ''' Save does not read them.
    ''' </summary>
    Public Sub SaveAs(ByVal storagePath As Object, ByVal flags As Object) Implements IApplication.SaveAs
        _StoragePath = storagePath
        _StorageFlags = flags
        Save()
    End Sub

    ''' <summary>
    ''' The named thing must exist. The requested state is applied only if it is already in the
    ''' thing's States list. Otherwise the call does nothing: no SettingState, no undo entry and no
    ''' SettedState. Example: with States open and closed, asking for ajar is ignored, while closed
    ''' is applied.
    ''' </summary>
    Public Sub SetState(ByVal thingName As String, ByVal state As String) Implements IApplication.SetState
        Dim theThing As IThing = EntityFinder.GetThing(_Workspace, thingName)
        Dim stateIsReal As Boolean = False
        If theThing.States.Count > 0 Then
            For Each itemState In theThing.States
                If itemState = state Then
                    stateIsReal = True
                    Exit For
                End If
            Next
        End If
        If stateIsReal Then
            Dim cancel As Boolean
            RaiseEvent SettingState(Me, cancel)
            If cancel Then Return
            RecordUndo()
            theThing.State = state
            RaiseEvent SettedState(Me)
        End If
    End Sub

    ''' <summary>
    ''' Starts with an empty workspace whose environment has a fresh id but no landscape, and builds
    ''' the engines around it. ResourceEngine and CommunityServiceUri are left for the caller to
    ''' assign.
    ''' </summary>
    Public Sub New()
        _Workspace = New Workspace
        _Workspace.Environment = New Environment With {.EnvironmentId = System.Guid.NewGuid}
        InitializeEngines()
        InitializeFlags()
    End Sub

    ''' <summary>
    ''' Creates a fresh set of engines and binds each to the current _Workspace. It must run
    ''' whenever _Workspace is replaced, or the engines keep working on the old workspace. The
    ''' resource engine is not recreated here.
    ''' </summary>
    Private Sub InitializeEngines()
        ' The application engine receives this object rather than the workspace, so it can call
        ' back into these methods.
        _ApplicationEngine = New ApplicationEngine
        _ApplicationEngine.Application = Me
        _EnvironmentEngine = New EnvironmentEngine
        _EnvironmentEngine.Workspace = _Workspace
        _MovementEngine = New MovementEngine
        _MovementEngine.Workspace = _Workspace
        _NarrationEngine = New NarrationEngine
        _NarrationEngine.Workspace = _Workspace
        _RotateEngine = New RotateEngine
        _RotateEngine.Workspace = _Workspace
        _WhenEngine = New WhenEngine
        _WhenEngine.Workspace = _Workspace
        ' CommandEngine is created after the engines it is handed, and WhenEngine receives
        ' CommandEngine last, so each holds a reference to the other. Reordering these lines would
        ' leave one side holding Nothing or an engine from a previous call.
        _CommandEngine = New CommandEngine
        _CommandEngine.Workspace = _Workspace
        _CommandEngine.EnvironmentEngine = _EnvironmentEngine
        _CommandEngine.MovementEngine = _MovementEngine
        _CommandEngine.NarrationEngine = _NarrationEngine
        _CommandEngine.RotateEngine = _RotateEngine
        _CommandEngine.WhenEngine = _WhenEngine
        _WhenEngine.CommandEngine = _CommandEngine
    End Sub

    ''' <summary>
    ''' Clears only the top-level selection and the storage settings. The sub-selections are left as
    ''' they were.
    ''' </summary>
    Private Sub InitializeFlags()
        _Selection = Nothing
        _StorageFlags = Nothing
        _StoragePath = Nothing
    End Sub

    ''' <summary>
    ''' Matches things by Name and keeps scanning after a hit, so every thing sharing the name gets
    ''' the same location. With two things both named Door, both move.
    ''' </summary>
    Public Sub SetThingLocation(ByVal thingName As String, ByVal location As Unit3D) Implements IApplication.SetThingLocation
        Dim cancel As Boolean
        RaiseEvent SettingThingLocation(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Environment.Things.Count > 0 Then
            For Each thing In _Workspace.Environment.Things
                If thing.Name = thingName Then
                    thing.Location = location
                End If
            Next
        End If
        RaiseEvent SettedThingLocation(Me)
    End Sub

    ''' <summary>
    ''' The command is looked up anywhere in the workspace by id. DirectCast passes Nothing through,
    ''' which the check below handles, but a command of any type other than MoveThingCommand throws
    ''' InvalidCastException.
    ''' </summary>
    Public Sub SetWayPointLocation(ByVal commandId As System.Guid, ByVal location As Unit3D) Implements IApplication.SetWayPointLocation
        Dim cancel As Boolean
        RaiseEvent SettingWayPointLocation(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim moveThingCommand As MoveThingCommand = DirectCast(EntityFinder.GetCommand(_Workspace, commandId), MoveThingCommand)
        If moveThingCommand IsNot Nothing Then
            moveThingCommand.Point = location
        End If
        RaiseEvent SettedWayPointLocation(Me)
    End Sub

    ''' <summary>
    ''' Writes into the existing Landscape. NewWorkspace always assigns one, while the workspace
    ''' built by the constructor has none.
    ''' </summary>
    Public Sub SetLandscapeColor(ByVal color As Color) Implements IApplication.SetLandscapeColor
        Dim cancel As Boolean
        RaiseEvent SettingLandscapeColor(Me, cancel)
        If cancel Then Return
        RecordUndo()
        _Workspace.Environment.Landscape.Color = color
        RaiseEvent SettedLandscapeColor(Me)
    End Sub

    ''' <summary>
    ''' Adds a When that carries only the given name. -1 appends and other values insert at that
    ''' position in Whens.
    ''' </summary>
    Public Sub InsertWhen(ByVal whenName As String, ByVal insertIndex As Integer) Implements IApplication.InsertWhen
        Dim cancel As Boolean
        RaiseEvent InsertingWhen(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If insertIndex = -1 Then
            _Workspace.Whens.Add(New [When] With {.Name = whenName})
        Else
            _Workspace.Whens.Insert(insertIndex, New [When] With {.Name = whenName})
        End If
        RaiseEvent InsertedWhen(Me)
    End Sub

    ''' <summary>
    ''' Checks every When and removes the matching condition from each one that holds it. The stash
    ''' keeps the removal outside the inner For Each over Conditions.
    ''' </summary>
    Public Sub DeleteCondition(ByVal conditionId As System.Guid) Implements IApplication.DeleteCondition
        Dim cancel As Boolean
        RaiseEvent DeletingCondition(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Whens.Count > 0 Then
            For Each whenItem In _Workspace.Whens
                Dim stash As ICondition = Nothing
                If whenItem.Conditions.Count > 0 Then
                    For Each condition In whenItem.Conditions
                        If condition.ConditionId = conditionId Then
                            stash = condition
                            Exit For
                        End If
                    Next
                End If
                If stash IsNot Nothing Then
                    whenItem.Conditions.Remove(stash)
                End If
            Next
        End If
        RaiseEvent DeletedCondition(Me)
    End Sub

    ''' <summary>
    ''' Finds the first When with the id during the scan and removes it only after the loop has
    ''' ended.
    ''' </summary>
    Public Sub DeleteWhen(ByVal whenId As System.Guid) Implements IApplication.DeleteWhen
        Dim cancel As Boolean
        RaiseEvent DeletingWhen(Me, cancel)
        If cancel Then Return
        RecordUndo()
        Dim theWhen As IWhen = Nothing
        If _Workspace.Whens.Count > 0 Then
            For Each item In _Workspace.Whens
                If item.WhenId = whenId Then
                    theWhen = item
                    Exit For
                End If
            Next
        End If
        If theWhen IsNot Nothing Then
            _Workspace.Whens.Remove(theWhen)
        End If
        RaiseEvent DeletedWhen(Me)
    End Sub

    ''' <summary>
    ''' Adds the same condition object to every When whose WhenId matches, applying insertIndex to
    ''' each with -1 meaning append. InsertedCondition is raised even when no When matched.
    ''' </summary>
    Public Sub InsertCondition(ByVal whenId As System.Guid, ByVal condition As ICondition, ByVal insertIndex As Integer) Implements IApplication.InsertCondition
        Dim cancel As Boolean
        RaiseEvent InsertingCondition(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Whens.Count > 0 Then
            For Each whenItem In _Workspace.Whens
                If whenItem.WhenId = whenId Then
                    If insertIndex = -1 Then
                        whenItem.Conditions.Add(condition)
                    Else
                        whenItem.Conditions.Insert(insertIndex, condition)
                    End If
                End If
            Next
        End If
        RaiseEvent InsertedCondition(Me)
    End Sub

    ''' <summary>
    ''' Unlike DeleteCondition, this stops after the first When from which a command was removed. A
    ''' command id present under two Whens is removed only from the first of them.
    ''' </summary>
    Public Sub DeleteWhenCommand(ByVal commandId As System.Guid) Implements IApplication.DeleteWhenCommand
        Dim cancel As Boolean
        RaiseEvent DeletingWhenCommand(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Whens.Count > 0 Then
            For Each whenItem In _Workspace.Whens
                Dim stash As ICommand = Nothing
                If whenItem.Commands.Count > 0 Then
                    For Each command As ICommand In whenItem.Commands
                        If command.CommandId = commandId Then
                            stash = command
                            Exit For
                        End If
                    Next
                End If
                If stash IsNot Nothing Then
                    whenItem.Commands.Remove(stash)
                    Exit For
                End If
            Next
        End If
        RaiseEvent DeletedWhenCommand(Me)
    End Sub

    ''' <summary>
    ''' Inserts into every When with a matching id. InsertedWhenCommand carries the command whether
    ''' or not any When matched.
    ''' </summary>
    Public Sub InsertWhenCommand(ByVal command As ICommand, ByVal whenId As System.Guid, ByVal insertIndex As Integer) Implements IApplication.InsertWhenCommand
        Dim cancel As Boolean
        RaiseEvent InsertingWhenCommand(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Workspace.Whens.Count > 0 Then
            For Each item In _Workspace.Whens
                If item.WhenId = whenId Then
                    If insertIndex = -1 Then
                        item.Commands.Add(command)
                    Else
                        item.Commands.Insert(insertIndex, command)
                    End If
                End If
            Next
        End If
        RaiseEvent InsertedWhenCommand(Me, command)
    End Sub

    ''' <summary>
    ''' Renaming records no undo snapshot. An Undo after a rename goes back to the snapshot taken
    ''' before the previous recorded edit, which also restores the old name. Because SetState,
    ''' SetThingLocation and the state methods find things by name, callers must use the new name
    ''' afterwards.
    ''' </summary>
    Public Sub RenameThing(ByVal thingId As System.Guid, ByVal newName As String) Implements IApplication.RenameThing
        Dim cancel As Boolean
        RaiseEvent RenamingThing(Me, cancel)
        If cancel Then Return
        Dim theThing As IThing = EntityFinder.GetThing(_Workspace, thingId)
        If theThing IsNot Nothing Then
            theThing.Name = newName
        End If
        RaiseEvent RenamedThing(Me)
    End Sub

    ''' <summary>
    ''' Finds the event by id alone, across all things. Like RenameThing, it records no undo entry
    ''' and raises RenamedEvent even when nothing was found.
    ''' </summary>
    Public Sub RenameEvent(ByVal eventId As System.Guid, ByVal newName As String) Implements IApplication.RenameEvent
        Dim cancel As Boolean
        RaiseEvent RenamingEvent(Me, cancel)
        If cancel Then Return
        Dim theEvent As IEvent = EntityFinder.GetEvent(_Workspace, eventId)
        If theEvent IsNot Nothing Then
            theEvent.Name = newName
        End If
        RaiseEvent RenamedEvent(Me)
    End Sub

    ''' <summary>
    ''' toIndex is applied after the removal. Example: in [A,B,C], moving 0 to 2 removes A to give
    ''' [B,C], then inserts at 2 to give [B,C,A].
    ''' </summary>
    Private Sub MoveFromTo(ByVal list As List(Of IThing), ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Dim stash As IThing = list(fromIndex)
        list.RemoveAt(fromIndex)
        list.Insert(toIndex, stash)
    End Sub

    ''' <summary>
    ''' The editing methods call this after their cancel check and before changing anything, so the
    ''' snapshot holds the state to return to. A copy is stored because the live workspace keeps
    ''' being edited. Any new snapshot empties the redo stack. When undo is disabled, neither stack
    ''' changes.
    ''' </summary>
    Private Sub RecordUndo()
        If Not _IsUndoEnabled Then Return
        ' The test is equality with the cap. Reaching it removes the oldest entry at index 0
        ' before the new one is added.
        If _UndoWorkspaces.Count = _UndoMax Then
            _UndoWorkspaces.RemoveAt(0)
        End If
        ' Important: Copy the workspace
        _UndoWorkspaces.Add(EntityCopier.CopyWorkspace(_Workspace))
        _UndoCount = _UndoWorkspaces.Count
        If _RedoCount > 0 Then
            _RedoCount = 0
            _RedoWorkspaces.Clear()
            RaiseEvent RedoCountChanged(Me)
        End If
        RaiseEvent UndoCountChanged(Me)
    End Sub

    ''' <summary>
    ''' Moves the selected Thing one place toward the end of Things. The index &lt; Count - 1 test
    ''' leaves the last item where it is. An undo entry is recorded even when nothing moves.
    ''' Example: [A,B,C] with B selected becomes [A,C,B].
    ''' </summary>
    Public Sub BringSelectionForward() Implements IApplication.BringSelectionForward
        Dim cancel As Boolean
        RaiseEvent ArrangementChanging(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Selection IsNot Nothing Then
            If _Selection.GetType.Equals(GetType(Thing)) Then
                Dim things As List(Of IThing) = _Workspace.Environment.Things
                Dim index As Integer = things.IndexOf(DirectCast(_Selection, IThing))
                If index > -1 AndAlso index < things.Count - 1 Then
                    MoveFromTo(things, index, index + 1)
                End If
            End If
        End If
        RaiseEvent ArrangementChanged(Me)
    End Sub

    ''' <summary>
    ''' Targets Count - 1 as measured before the removal, and MoveFromTo removes first, so the
    ''' insert appends. Example: [A,B,C] with A selected: removing A gives [B,C], and inserting at 2
    ''' gives [B,C,A].
    ''' </summary>
    Public Sub BringSelectionToFront() Implements IApplication.BringSelectionToFront
        Dim cancel As Boolean
        RaiseEvent ArrangementChanging(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Selection IsNot Nothing Then
            If _Selection.GetType.Equals(GetType(Thing)) Then
                Dim things As List(Of IThing) = _Workspace.Environment.Things
                Dim index As Integer = things.IndexOf(DirectCast(_Selection, IThing))
                If index > -1 AndAlso index < things.Count - 1 Then
                    MoveFromTo(things, index, things.Count - 1)
                End If
            End If
        End If
        RaiseEvent ArrangementChanged(Me)
    End Sub

    ''' <summary>
    ''' Moves the selection one place toward the start. Example: [A,B,C] with C selected becomes
    ''' [A,C,B]. The first item is left where it is.
    ''' </summary>
    Public Sub SendSelectionBackward() Implements IApplication.SendSelectionBackward
        Dim cancel As Boolean
        RaiseEvent ArrangementChanging(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Selection IsNot Nothing Then
            If _Selection.GetType.Equals(GetType(Thing)) Then
                Dim things As List(Of IThing) = _Workspace.Environment.Things
                Dim index As Integer = things.IndexOf(DirectCast(_Selection, IThing))
                If index > -1 AndAlso index > 0 Then
                    MoveFromTo(things, index, index - 1)
                End If
            End If
        End If
        RaiseEvent ArrangementChanged(Me)
    End Sub

    ''' <summary>
    ''' Moves the selection to index 0. Example: [A,B,C] with C selected becomes [C,A,B].
    ''' </summary>
    Public Sub SendSelectionToBack() Implements IApplication.SendSelectionToBack
        Dim cancel As Boolean
        RaiseEvent ArrangementChanging(Me, cancel)
        If cancel Then Return
        RecordUndo()
        If _Selection IsNot Nothing Then
            If _Selection.GetType.Equals(GetType(Thing)) Then
                Dim things As List(Of IThing) = _Workspace.Environment.Things
                Dim index As Integer = things.IndexOf(DirectCast(_Selection, IThing))
                If index > -1 AndAlso index > 0 Then
                    MoveFromTo(things, index, 0)
                End If
            End If
        End If
        RaiseEvent ArrangementChanged(Me)
    End Sub

    ''' <summary>
    ''' Installs a workspace object passed in, not read from a file, using the same library check
    ''' and download prompt as Open. It does not clear the undo and redo history. Because
    ''' InitializeFlags clears StoragePath, the result has to be saved with SaveAs.
    ''' </summary>
    Public Sub OpenCommunityWorkspace(workspace As IWorkspace) Implements IApplication.OpenCommunityWorkspace
        If HaveAllNeededLibraries(workspace) = True Then
            _Workspace = workspace
            ' As in Open, Opened fires before the engines are rebuilt and the flags cleared.
            RaiseEvent Opened(Me, False)
            InitializeEngines()
            InitializeFlags()
        Else
            Select Case MessageBox.Show("Your computer does not have a library required to open this file. Do you want DorlaTor Figure to attempt to download the required library from the Internet?", "Missing Libraries", MessageBoxButton.OKCancel)
                Case MessageBoxResult.OK
                    Dim missingLibraryIds() As System.Guid = GetMissingLibraryIds(workspace)
                    Dim foundCount As Integer = 0
                    If missingLibraryIds.Count > 0 Then
                        For Each libraryId As System.Guid In missingLibraryIds
                            Dim retrievedObject As Object = _CommunityService.GetContentNow(libraryId)
                            If retrievedObject IsNot Nothing AndAlso retrievedObject.GetType.Equals(GetType(Libraries.Library)) Then
                                Dim library As Libraries.Library = DirectCast(retrievedObject, Libraries.Library)
                                _ResourceEngine.AddLibrary(library)
                                foundCount += 1
                            End If
                        Next
                    End If
                    If missingLibraryIds.Count = foundCount Then
                        _Workspace = workspace
                        RaiseEvent Opened(Me, True)
                        InitializeEngines()
                        InitializeFlags()
                        Exit Select
                    Else
                        MessageBox.Show("All required libraries could not be located online. The file can not be opened.")
                    End If
                Case MessageBoxResult.Cancel
                    MessageBox.Show("DorlaTor Figure can not open the file because of a missing library.")
            End Select
        End If
        ' Raised in every case, including a cancelled prompt or a failed download. It carries the
        ' workspace that was passed in, which is not necessarily the live one.
        RaiseEvent OpenedCommunityWorkspace(Me, workspace)
    End Sub

    ''' <summary>
    ''' Works on the end of the redo stack. The current workspace is copied onto the undo stack, and
    ''' the stored redo entry becomes live as is. This path bypasses RecordUndo, so UndoMax is not
    ''' applied. Example: with one undo and one redo entry, Redo leaves UndoCount 2 and RedoCount 0.
    ''' </summary>
    Public Sub Redo() Implements IApplication.Redo
        If _RedoCount > 0 Then
            Dim stash As IWorkspace = EntityCopier.CopyWorkspace(_Workspace)
            _Workspace = _RedoWorkspaces(_RedoWorkspaces.Count - 1)
            _UndoWorkspaces.Add(stash)
            _UndoCount = _UndoWorkspaces.Count
            _RedoWorkspaces.RemoveAt(_RedoWorkspaces.Count - 1)
            _RedoCount = _RedoWorkspaces.Count
            ' All three selection levels are cleared because they refer to objects in the replaced
            ' workspace. InitializeEngines then rebinds the engines to the restored one.
            _SubSubSelection = Nothing
            _SubSelection = Nothing
            _Selection = Nothing
            InitializeEngines()
            RaiseEvent UndoCountChanged(Me)
            RaiseEvent RedoCountChanged(Me)
            RaiseEvent Redone(Me, stash)
        End If
    End Sub

    ''' <summary>
    ''' Works on the end of the undo stack, mirroring Redo. Example: after two recorded edits
    ''' UndoCount is 2. One Undo makes it 1 and RedoCount 1, and the live workspace becomes the
    ''' snapshot taken before the second edit.
    ''' </summary>
    Public Sub Undo() Implements IApplication.Undo
        If _UndoCount > 0 Then
            ' The copy of the current state goes onto the redo stack. The popped snapshot is used
            ' directly, since it is removed from the undo list right after.
            Dim stash As IWorkspace = EntityCopier.CopyWorkspace(_Workspace)
            _Workspace = _UndoWorkspaces(_UndoWorkspaces.Count - 1)
            _RedoWorkspaces.Add(stash)
            _RedoCount = _RedoWorkspaces.Count
            _UndoWorkspaces.RemoveAt(_UndoWorkspaces.Count - 1)
            _UndoCount = _UndoWorkspaces.Count
            _SubSubSelection = Nothing
            _SubSelection = Nothing
            _Selection = Nothing
            InitializeEngines()
            RaiseEvent UndoCountChanged(Me)
            RaiseEvent RedoCountChanged(Me)
            RaiseEvent Undone(Me, stash)
        End If
    End Sub

    Private Function IsLetter(ByVal c As String) As Boolean
        Dim result As Boolean = False
        Select Case c.ToLower
            Case "a"
                result = True
            Case "b"
                result = True
            Case "c"
                result = True
            Case "d"
                result = True
            Case "e"
                result = True
            Case "f"
                result = True
            Case "g"
                result = True
            Case "h"
                result = True
            Case "i"
                result = True
            Case "j"
                result = True
            Case "k"
                result = True
            Case "l"
                result = True
            Case "m"
                result = True
            Case "n"
                result = True
            Case "o"
                result = True
            Case "p"
                result = True
            Case "q"
                result = True
            Case "r"
                result = True
            Case "s"
                result = True
            Case "t"
                result = True
            Case "u"
                result = True
            Case "v"
                result = True
            Case "w"
                result = True
            Case "x"
                result = True
            Case "y"
                result = True
            Case "z"
                result = True
        End Select
        Return result
    End Function

    Private Function IsLowerNumber(ByVal c As String) As Boolean
        Dim result As Boolean = False
        Select Case c
            Case "0"
                result = True
            Case "1"
                result = True
            Case "2"
                result = True
            Case "3"
                result = True
            Case "4"
                result = True
        End Select
        Return result
    End Function

    Private Function IsHigherNumber(ByVal c As String) As Boolean
        Dim result As Boolean = False
        Select Case c
            Case "5"
                result = True
            Case "6"
                result = True
            Case "7"
                result = True
            Case "8"
                result = True
            Case "9"
                result = True
        End Select
        Return result
    End Function

    Private Function IsNumber(ByVal c As String) As Boolean
        Dim result As Boolean = False
        Select Case c
            Case "0"
                result = True
            Case "1"
                result = True
            Case "2"
                result = True
            Case "3"
                result = True
            Case "4"
                result = True
            Case "5"
                result = True
            Case "6"
                result = True
            Case "7"
                result = True
            Case "8"
                result = True
            Case "9"
                result = True
        End Select
        Return result
    End Function

    Public Function Unlock(productKey As String) As Boolean Implements IApplication.Unlock
        _IsUnlocked = True
        Return True
    End Function
End Class
