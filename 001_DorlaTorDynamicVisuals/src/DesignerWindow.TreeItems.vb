' Handles the designer window's tree-view, context-menu and canvas-waypoint interactions for
' things, their events and the commands inside those events. Each handler reads a Guid or string
' from the Tag of the sending tree item, menu item or ellipse and resolves it to a workspace
' entity. It then turns the user's choice into application commands fired through
' _Application.ApplicationEngine. Selection is three-level state on _Application: Selection holds
' the thing, SubSelection the event and SubSubSelection the command, and several handlers re-fire
' all three so they point at one chain before acting. Editing an existing command is a delete
' followed by an insert at the old index, done only after a CommandDialog returns OK.
Imports DorlaTor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Shapes
Imports System.Windows.Input
Imports ICommand = DorlaTor.DynamicVisuals.Viewer.ICommand

Partial Public Class DesignerWindow
    Inherits Window


    ''' <summary>
    ''' Opens a command dialog preloaded with a new NarrateCommand and, on OK, adds it to an event
    ''' of the selected thing. The target event is the current SubSelection if there is one,
    ''' otherwise the thing's first event, otherwise a new event whose name the user types (default
    ''' "OnLoad"). Nothing is inserted when no thing is selected or the typed name is blank.
    ''' </summary>
    Private Sub NarrateContextMenuNarrate_Clicked( _
        sender As Object, _
        e As RoutedEventArgs _
    )
        Dim Dialog As New CommandDialog
        Dialog.Application = _Application
        ' Duration 3000 is only the starting value shown in the dialog; the user can change it
        ' before pressing OK.
        Dialog.Command = New NarrateCommand With {.Duration = 3000}
        If Dialog.ShowDialog() = Forms.DialogResult.OK Then
            Dim Thing As IThing = _Application.Selection
            If Thing IsNot Nothing Then
                Dim [Event] As IEvent = _Application.SubSelection
                ' Proceed starts True so an existing event goes straight to the insert; it is
                ' cleared only on the path that must first create an event.
                Dim Proceed As Boolean = True
                If [Event] Is Nothing Then
                    If Thing.Events.Count > 0 Then
                        [Event] = Thing.Events(0)
                    End If
                End If
                If [Event] Is Nothing Then
                    Dim EventName As String = InputBox("Event Name", "New Event", "OnLoad")
                    ' From here Proceed becomes True again only if an event with the typed name is
                    ' found on the thing after the insert command has been fired.
                    Proceed = False
                    If EventName <> "" Then
                        _Application.ApplicationEngine.FireCommand(New InsertEventApplicationCommand With {.CommandId = Guid.NewGuid(), .Event = EventName, .ThingId = Thing.ThingId})
                        If Thing.Events.Count > 0 Then
                            ' The first event in Events order whose name matches is taken, whether
                            ' or not it is the one just inserted.
                            For Each ThingEvent As IEvent In Thing.Events
                                If ThingEvent.Name = EventName Then
                                    [Event] = ThingEvent
                                    Proceed = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                If Proceed Then
                    ' No InsertIndex is set here, unlike the edit paths further down, so the
                    ' position is whatever InsertCommandApplicationCommand defaults to.
                    _Application.ApplicationEngine.FireCommand(New InsertCommandApplicationCommand With {.Command = Dialog.Command, .CommandId = Guid.NewGuid(), .EventId = [Event].EventId, .ThingId = Thing.ThingId})
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shortens text for display. Strings longer than 10 characters become their first 10 plus
    ''' "...", so "HelloWorld!" (11 characters) gives "HelloWorld...". Strings of 10 or fewer come
    ''' back unchanged, and Nothing yields an empty string.
    ''' </summary>
    Private Function SampleText(
        text As String
    ) As String
        Dim returnvalue As String = ""
        Dim length As Integer = 10
        If text IsNot Nothing Then
            If text.Length > length Then
                returnvalue = text.Substring(0, length) & "..."
            Else
                returnvalue = text
            End If
        End If
        Return returnvalue
    End Function


    ''' <summary>
    ''' The ellipse's Tag holds the CommandId of a MoveThingCommand. A left press tells _Designer
    ''' which waypoint was hit, stores the press position relative to DesignerCanvas in _MouseDownX
    ''' and _MouseDownY, and sets _Holding. A right press only makes the ellipse's context menu
    ''' visible.
    ''' </summary>
    Private Sub WayPoint_MouseDown(
        sender As Object,
        e As MouseEventArgs
    )
        Dim Waypoint As Ellipse = DirectCast(sender, Ellipse)
        If e.LeftButton = MouseButtonState.Pressed Then
            ' The Tag must be the Guid of a MoveThingCommand in the workspace; CType fails for a
            ' command of any other type.
            Dim MoveThingCommand As MoveThingCommand = CType(EntityFinder.GetCommand(_Application.Workspace, CType(Waypoint.Tag, Guid)), MoveThingCommand)
            _Designer.WayPointClicked(MoveThingCommand.CommandId)
            Dim Point As Point = e.GetPosition(DesignerCanvas)
            _MouseDownX = Point.X
            _MouseDownY = Point.Y
            _Holding = True
            ' Marking the event handled stops the routed MouseDown from bubbling on to the canvas
            ' or other parent elements.
            e.Handled = True
        Else
            If e.RightButton = MouseButtonState.Pressed Then
                Waypoint.ContextMenu.Visibility = Windows.Visibility.Visible
            End If
        End If
    End Sub


    Private Sub WayPoint_MouseUp(
        sender As Object,
        e As RoutedEventArgs
    )
    End Sub


    ''' <summary>
    ''' Edits an existing NarrateCommand whose CommandId is the menu item's Tag. First the command
    ''' is made the sub-sub-selection. If no event is sub-selected, or a different one is, the
    ''' owning thing, its event and the command are then selected again so all three levels agree.
    ''' Next the command dialog is shown, and on OK the command is replaced in place. Last, the
    ''' narration menu is hidden and the command is reported to _Designer.
    ''' </summary>
    Private Sub NarrationMenuItem_MouseDown(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim NarrateCommand As NarrateCommand = CType(EntityFinder.GetCommand(_Application.Workspace, CType(DirectCast(sender, MenuItem).Tag, Guid)), NarrateCommand)
        ' Set first so the command is selected even when the thing and event lookups below find
        ' nothing.
        _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSubSelection = NarrateCommand})
        ' Both branches fire the same three selection commands. The first does so whenever no
        ' event is sub-selected; the second only when the sub-selected event is not the command's
        ' owner.
        If _Application.SubSelection Is Nothing Then
            Dim [Event] As IEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, NarrateCommand.CommandId)
            If [Event] IsNot Nothing Then
                Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
                If Thing IsNot Nothing Then
                    ' The order is thing, then event, then command, so the command is the last
                    ' selection level set.
                    _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = Thing})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSelection = [Event]})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSubSelection = NarrateCommand})
                End If
            End If
        Else
            Dim [Event] As IEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, NarrateCommand.CommandId)
            If [Event] IsNot _Application.SubSelection Then
                Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
                If Thing IsNot Nothing Then
                    _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = Thing})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSelection = [Event]})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSubSelection = NarrateCommand})
                End If
            End If
        End If
        ' Both values are read after the re-selection above, so they describe the event that owns
        ' the command and the command itself.
        Dim ParentEvent As IEvent = _Application.SubSelection
        Dim ParentCommand As ICommand = _Application.SubSubSelection
        Dim Dialog As New CommandDialog
        Dialog.Application = _Application
        ' The dialog edits the selected command; on OK, Dialog.Command is what gets inserted.
        Dialog.Command = ParentCommand
        If _Application.Selection IsNot Nothing Then
            If _Application.SubSelection IsNot Nothing Then
                If Dialog.ShowDialog() = Forms.DialogResult.OK Then
                    Dim InsertCommand As New InsertCommandApplicationCommand
                    With InsertCommand
                        .Command = Dialog.Command
                        .ThingId = CType(_Application.Selection, IThing).ThingId
                        .EventId = CType(_Application.SubSelection, IEvent).EventId
                        ' The index is taken before the delete fires, so the edited command goes
                        ' back into the old slot. With commands A, B, C and B edited, IndexOf
                        ' gives 1; B is removed and the new command is inserted at index 1,
                        ' between A and C.
                        .InsertIndex = ParentEvent.Commands.IndexOf(ParentCommand)
                    End With
                    Dim DeleteCommand As New DeleteCommandApplicationCommand
                    With DeleteCommand
                        .DeleteCommandId = ParentCommand.CommandId
                    End With
                    ' Delete fires before Insert so the slot at InsertIndex is free when the
                    ' edited command goes in.
                    _Application.ApplicationEngine.FireCommand(DeleteCommand)
                    _Application.ApplicationEngine.FireCommand(InsertCommand)
                End If
            End If
        End If
        ' The menu is hidden and _Designer notified whether or not the dialog was confirmed.
        DesignerNarrationMenu.Visibility = Windows.Visibility.Hidden
        _Designer.NarratePointClicked(NarrateCommand.CommandId)
        e.Handled = True
    End Sub


    Private Sub NarratePoint_MouseUp(
        sender As Object,
        e As RoutedEventArgs
    )
    End Sub


    ''' <summary>
    ''' The location item sits under a thing's tree item, and that parent's Tag holds the ThingId.
    ''' On OK the new location is applied by thing name. If MoveWaypoints is checked, every
    ''' MoveThingCommand for this thing, in any of its events, is shifted by the same X and Z
    ''' change.
    ''' </summary>
    Private Sub LocationTreeItem_Selected(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As TreeViewItem = CType(sender, TreeViewItem)
        ' The parent must be a TreeViewItem whose Tag is a Guid; CType fails otherwise.
        Dim ParentTreeItem As TreeViewItem = CType(TreeItem.Parent, TreeViewItem)
        Dim ThingId As Guid = CType(ParentTreeItem.Tag, Guid)
        Dim Thing As IThing = GetThing(ThingId)
        If Thing IsNot Nothing Then
            Dim Dialog As New LocationDialog
            With Dialog
                .Thing = Thing
                .ThingLocation = Thing.Location
            End With
            If Dialog.ShowDialog() = Forms.DialogResult.OK Then
                ' Deltas are taken against Thing.Location before the location command fires.
                ' Moving from X=2, Z=5 to X=7, Z=3 gives DeltaX=5 and DeltaZ=-2, so a waypoint at
                ' (10, 0, 10) becomes (15, 0, 8).
                Dim DeltaX As Double = Dialog.ThingLocation.X - Thing.Location.X
                Dim DeltaZ As Double = Dialog.ThingLocation.Z - Thing.Location.Z
                _Application.ApplicationEngine.FireCommand(
                    New SetThingLocationApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .ThingName = Thing.Name, _
                        .Location = Dialog.ThingLocation _
                    }
                )
                If Dialog.MoveWaypoints Then
                    If Thing.Events.Count > 0 Then
                        For Each [Event] As IEvent In Thing.Events
                            If [Event].Commands.Count > 0 Then
                                For Each Command As ICommand In [Event].Commands
                                    ' The name check comes before the DirectCast so other command
                                    ' types are never cast. The ThingId check leaves alone
                                    ' commands in this thing's events that move some other thing.
                                    If Command.Name = MoveThingCommand.GetName Then
                                        Dim MoveThingCommand As MoveThingCommand = DirectCast(Command, MoveThingCommand)
                                        If MoveThingCommand.ThingId = Thing.ThingId Then
                                            With MoveThingCommand
                                                ' X and Z are shifted and Y is kept. The
                                                ' waypoint is changed on the command object itself,
                                                ' not through FireCommand.
                                                .Point = New Unit3D With {.X = MoveThingCommand.Point.X + DeltaX, .Y = MoveThingCommand.Point.Y, .Z = MoveThingCommand.Point.Z + DeltaZ}
                                            End With
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Works like the location item: the parent tree item's Tag gives the thing, and this item's
    ''' own Tag holds the current state string that is preloaded into the dialog. On OK the chosen
    ''' state is applied by thing name.
    ''' </summary>
    Private Sub StateTreeItem_Selected(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As TreeViewItem = CType(sender, TreeViewItem)
        Dim ParentTreeItem As TreeViewItem = CType(TreeItem.Parent, TreeViewItem)
        Dim ThingId As Guid = CType(ParentTreeItem.Tag, Guid)
        Dim Thing As IThing = GetThing(ThingId)
        If Thing IsNot Nothing Then
            Dim Dialog As New StateDialog
            With Dialog
                .Thing = Thing
                .State = CStr(TreeItem.Tag)
            End With
            If Dialog.ShowDialog() = Forms.DialogResult.OK Then
                _Application.ApplicationEngine.FireCommand(
                    New SetStateApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .ThingName = Thing.Name, _
                        .State = Dialog.State _
                    }
                )
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets only the top selection level, to the thing whose ThingId is the item's Tag.
    ''' </summary>
    Private Sub ThingTreeItem_Selected(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As TreeViewItem = CType(sender, TreeViewItem)
        Dim ThingId As Guid = CType(TreeItem.Tag, Guid)
        Dim Thing As IThing = GetThing(ThingId)
        _Application.ApplicationEngine.FireCommand(
            New MakeSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .Selection = Thing _
            }
        )
    End Sub


    ''' <summary>
    ''' Sets only the event level; the thing selection is not touched here.
    ''' </summary>
    Private Sub EventTreeItem_Selected(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As TreeViewItem = CType(sender, TreeViewItem)
        Dim EventId As Guid = CType(TreeItem.Tag, Guid)
        Dim [Event] As IEvent = GetEvent(EventId)
        _Application.ApplicationEngine.FireCommand(
            New MakeSubSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .SubSelection = [Event] _
            }
        )
    End Sub


    ''' <summary>
    ''' Sets only the command level; the thing and event selections are not touched here.
    ''' </summary>
    Private Sub CommandTreeItem_Selected(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As TreeViewItem = CType(sender, TreeViewItem)
        Dim CommandId As Guid = CType(TreeItem.Tag, Guid)
        Dim Command As ICommand = GetCommand(CommandId)
        _Application.ApplicationEngine.FireCommand(
            New MakeSubSubSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .SubSubSelection = Command _
            }
        )
    End Sub


    ''' <summary>
    ''' Selects the command named by the menu item's Tag, then fires the delete only if
    ''' SubSubSelection is set afterwards. The delete uses the Tag's id, not the id of
    ''' SubSubSelection.
    ''' </summary>
    Private Sub CommandTreeItemContextMenuDelete(
        sender As Object,
        e As EventArgs
    )
        Dim TreeItem As MenuItem = CType(sender, MenuItem)
        Dim CommandId As Guid = CType(TreeItem.Tag, Guid)
        Dim Command As ICommand = GetCommand(CommandId)
        _Application.ApplicationEngine.FireCommand(
            New MakeSubSubSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .SubSubSelection = Command _
            }
        )
        If _Application.SubSubSelection IsNot Nothing Then
            _Application.ApplicationEngine.FireCommand( _
                New DeleteCommandApplicationCommand _
                With {
                    .CommandId = Guid.NewGuid(), _
                    .DeleteCommandId = CType(TreeItem.Tag, Guid) _
                }
            )
        End If
    End Sub


    ''' <summary>
    ''' The Yes/No prompt appears only while some event is sub-selected. The event deleted is the
    ''' one in the menu item's Tag, which need not be the sub-selected one.
    ''' </summary>
    Private Sub EventTreeItemContextMenuDelete(
        sender As Object,
        e As EventArgs
    )
        If _Application.SubSelection IsNot Nothing Then
            If MsgBox("Delete the event?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim TreeItem As MenuItem = CType(sender, MenuItem)
                Try
                    _Application.ApplicationEngine.FireCommand(
                        New DeleteEventApplicationCommand _
                        With {
                            .CommandId = Guid.NewGuid(), _
                            .EventId = CType(TreeItem.Tag, Guid) _
                        }
                    )
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' The prompt appears only while some thing is selected. The thing deleted is the one in the
    ''' menu item's Tag, which need not be the selected one.
    ''' </summary>
    Private Sub ThingTreeItemContextMenuDelete(
        sender As Object,
        e As EventArgs
    )
        If _Application.Selection IsNot Nothing Then
            If MsgBox("Delete the selection?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim TreeItem As MenuItem = CType(sender, MenuItem)
                Try
                    _Application.ApplicationEngine.FireCommand(
                        New DeleteThingApplicationCommand _
                        With {
                            .CommandId = Guid.NewGuid(), _
                            .ThingId = CType(TreeItem.Tag, Guid) _
                        }
                    )
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the rename dialog repeatedly until the user either picks a name no thing in the
    ''' workspace already has or cancels. A taken name shows a message and reopens the dialog; a
    ''' free name fires the rename and ends the loop.
    ''' </summary>
    Private Sub ThingTreeItemContextMenuRename(
        sender As Object,
        e As EventArgs
    )
        If _Application.Selection IsNot Nothing Then
            Dim TreeItem As MenuItem = CType(sender, MenuItem)
            Dim Thing As IThing = EntityFinder.GetThing(_Application.Workspace, TreeItem.Tag)
            If Thing IsNot Nothing Then
                Dim Dialog As New RenameDialog With {.Rename = Thing.Name}
                Dim Retry As Boolean = True
                Do While Retry
                    If Dialog.ShowDialog = Forms.DialogResult.OK Then
                        ' The lookup is by name across the whole workspace, so a name used by a
                        ' thing anywhere blocks the rename.
                        If EntityFinder.GetThing(_Application.Workspace, Dialog.Rename) Is Nothing Then
                            _Application.ApplicationEngine.FireCommand( _
                                New RenameThingApplicationCommand _
                                With {
                                    .CommandId = Guid.NewGuid(), _
                                    .ThingId = Thing.ThingId, _
                                    .NewName = Dialog.Rename _
                                }
                            )
                            Retry = False
                        Else
                            MsgBox("This name is already being used. Please choose another name.")
                        End If
                    Else
                        Retry = False
                    End If
                Loop
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same retry loop as for things, but a name only has to differ from the other events of the
    ''' owning thing. The event itself is excluded from the check, so confirming its current name
    ''' fires a rename to that same name.
    ''' </summary>
    Private Sub EventTreeItemContextMenuRename(
        sender As Object,
        e As EventArgs
    )
        If _Application.Selection IsNot Nothing Then
            Dim TreeItem As MenuItem = CType(sender, MenuItem)
            Dim [Event] As IEvent = EntityFinder.GetEvent(_Application.Workspace, CType(TreeItem.Tag, Guid))
            If [Event] IsNot Nothing Then
                Dim Dialog As New RenameDialog With {.Rename = [Event].Name}
                Dim Retry As Boolean = True
                Do While Retry
                    If Dialog.ShowDialog = Forms.DialogResult.OK Then
                        ' The name is checked against the other events of the same thing.
                        If Not CType(EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId), IThing).Events.Any(Function(other) other IsNot [Event] AndAlso other.Name = Dialog.Rename) Then
                            _Application.ApplicationEngine.FireCommand( _
                                New RenameEventApplicationCommand _
                                With {
                                    .CommandId = Guid.NewGuid(), _
                                    .EventId = [Event].EventId, _
                                    .NewName = Dialog.Rename _
                                }
                            )
                            Retry = False
                        Else
                            MsgBox("This name is already being used. Please choose another name.")
                        End If
                    Else
                        Retry = False
                    End If
                Loop
            End If
        End If
    End Sub


    ''' <summary>
    ''' Selects the thing from the menu item's Tag, asks for an event name (default "OnLoad") and
    ''' inserts the event into that selection. It then sub-selects the first event found with that
    ''' name. Cancelling the input box returns an empty string, so nothing is inserted.
    ''' </summary>
    Private Sub NewEventItem_Clicked(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As MenuItem = CType(sender, MenuItem)
        Dim Thing As IThing = GetThing(CType(TreeItem.Tag, Guid))
        _Application.ApplicationEngine.FireCommand(
            New MakeSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .Selection = Thing
            }
        )
        Dim EventName As String = InputBox("Event Name", "New Event", "OnLoad")
        If EventName <> "" Then
            _Application.ApplicationEngine.FireCommand(
                New InsertEventApplicationCommand _
                With {
                    .CommandId = Guid.NewGuid(), _
                    .Event = EventName, _
                    .ThingId = CType(_Application.Selection, IThing).ThingId _
                }
            )
            Dim TargetEvent As IEvent = Nothing
            ' If no event with the typed name is found, the sub-selection is left as it was.
            If Thing.Events.Count > 0 Then
                For Each [Event] As IEvent In Thing.Events
                    If [Event].Name = EventName Then
                        TargetEvent = [Event]
                        Exit For
                    End If
                Next
            End If
            If TargetEvent IsNot Nothing Then
                _Application.ApplicationEngine.FireCommand(
                    New MakeSubSelectionApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .SubSelection = TargetEvent _
                    }
                )
            End If
        End If
    End Sub


    ''' <summary>
    ''' Makes sure the owning thing and the event from the menu item's Tag are selected, then
    ''' inserts a new UndefinedCommand into the sub-selected event. Both branches below fire the
    ''' same two selection commands, so they run whenever the event's owning thing is found,
    ''' whatever was sub-selected before.
    ''' </summary>
    Private Sub NewCommandItem_Clicked(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim TreeItem As MenuItem = CType(sender, MenuItem)
        Dim [Event] As IEvent = EntityFinder.GetEvent(_Application.Workspace, CType(TreeItem.Tag, Guid))
        If _Application.SubSelection Is Nothing Then
            Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
            If Thing IsNot Nothing Then
                _Application.ApplicationEngine.FireCommand(
                    New MakeSelectionApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .Selection = Thing
                    }
                )
                _Application.ApplicationEngine.FireCommand(
                    New MakeSubSelectionApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .SubSelection = [Event]
                    }
                )
            End If
        Else
            Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
            If Thing IsNot Nothing Then
                _Application.ApplicationEngine.FireCommand(
                    New MakeSelectionApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .Selection = Thing
                    }
                )
                _Application.ApplicationEngine.FireCommand(
                    New MakeSubSelectionApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .SubSelection = [Event]
                    }
                )
            End If
        End If
        ' The insert uses the current Selection and SubSelection rather than the Tag's event
        ' directly.
        If _Application.SubSelection IsNot Nothing Then
            If _Application.SubSelection.GetType.Equals(GetType([Event])) Then
                _Application.ApplicationEngine.FireCommand(
                    New InsertCommandApplicationCommand _
                    With {
                        .CommandId = Guid.NewGuid(), _
                        .EventId = CType(_Application.SubSelection, IEvent).EventId, _
                        .ThingId = CType(_Application.Selection, IThing).ThingId, _
                        .Command = New UndefinedCommand() _
                    }
                )
            End If
        End If
    End Sub


    ''' <summary>
    ''' Does for any command in the tree what the narration menu does for NarrateCommand: select the
    ''' command, line up the thing and event selections, then edit through the dialog. Unlike the
    ''' narration path, it does not hide a menu or notify _Designer afterwards.
    ''' </summary>
    Private Sub CommandItem_Clicked(
        sender As Object,
        e As RoutedEventArgs
    )
        Dim Command As ICommand = GetCommand(CType(DirectCast(sender, TreeViewItem).Tag, Guid))
        _Application.ApplicationEngine.FireCommand(
            New MakeSubSubSelectionApplicationCommand _
            With {
                .CommandId = Guid.NewGuid(), _
                .SubSubSelection = Command _
            }
        )
        If _Application.SubSelection Is Nothing Then
            Dim [Event] As IEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, Command.CommandId)
            If [Event] IsNot Nothing Then
                Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
                If Thing IsNot Nothing Then
                    _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = Thing})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSelection = [Event]})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSubSelection = Command})
                End If
            End If
        Else
            Dim [Event] As IEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, Command.CommandId)
            If [Event] IsNot _Application.SubSelection Then
                Dim Thing As Object = EntityFinder.GetThingOfEvent(_Application.Workspace, [Event].EventId)
                If Thing IsNot Nothing Then
                    _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = Thing})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSelection = [Event]})
                    _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .SubSubSelection = Command})
                End If
            End If
        End If
        ' Same delete-then-insert replacement as the narration editor, keeping the command's index
        ' within its event.
        Dim ParentEvent As IEvent = _Application.SubSelection
        Dim ParentCommand As ICommand = _Application.SubSubSelection
        Dim Dialog As New CommandDialog
        Dialog.Application = _Application
        Dialog.Command = ParentCommand
        If _Application.Selection IsNot Nothing Then
            If _Application.SubSelection IsNot Nothing Then
                If Dialog.ShowDialog() = Forms.DialogResult.OK Then
                    Dim InsertCommand As New InsertCommandApplicationCommand
                    With InsertCommand
                        .Command = Dialog.Command
                        .ThingId = CType(_Application.Selection, IThing).ThingId
                        .EventId = CType(_Application.SubSelection, IEvent).EventId
                        .InsertIndex = ParentEvent.Commands.IndexOf(ParentCommand)
                    End With
                    Dim DeleteCommand As New DeleteCommandApplicationCommand
                    With DeleteCommand
                        .DeleteCommandId = ParentCommand.CommandId
                    End With
                    _Application.ApplicationEngine.FireCommand(DeleteCommand)
                    _Application.ApplicationEngine.FireCommand(InsertCommand)
                End If
            End If
        End If
    End Sub


    Private Sub ThingContextMenuNewEvent_Clicked(
        sender As Object,
        e As RoutedEventArgs
    )
    End Sub

End Class
