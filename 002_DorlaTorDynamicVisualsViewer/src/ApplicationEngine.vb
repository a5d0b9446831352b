''' <summary>
''' Carries out editing commands against an IApplication and reports each one to listeners before
''' and after it runs. FireCommand records the command in Commands and raises CommandFiring. It then
''' matches the command's Name string to a single Application call, casting the command to its
''' concrete type to read the arguments, removes the command from Commands and raises CommandFired.
''' Application must be assigned before any command whose name matches a case is fired.
''' </summary>
Public Class ApplicationEngine
    Implements IApplicationEngine

    ''' <summary>
    ''' Every matched command is forwarded to this object, so if it is Nothing, FireCommand throws a
    ''' NullReferenceException on any recognised name.
    ''' </summary>
    Property Application As IApplication Implements IApplicationEngine.Application
    ''' <summary>
    ''' Holds a command only while it is being dispatched. If an Application call throws, the
    ''' command stays in the list because the removal step is never reached.
    ''' </summary>
    Property Commands As New List(Of IApplicationCommand) Implements IApplicationEngine.Commands

    ''' <summary>
    ''' Raised after dispatch. The flag is False only for ClipboardCopy, MakeSelection,
    ''' MakeSubSelection and MakeSubSubSelection, and True for every other name, including ones no
    ''' case matches.
    ''' </summary>
    Public Event CommandFired(ByVal command As IApplicationCommand, ByVal thingsChanged As Boolean) Implements IApplicationEngine.CommandFired

    ''' <summary>
    ''' Raised before the Application call, while the command is already in Commands.
    ''' </summary>
    Public Event CommandFiring(ByVal command As IApplicationCommand) Implements IApplicationEngine.CommandFiring

    Public Sub FireCommand(ByVal command As IApplicationCommand) Implements IApplicationEngine.FireCommand

        ' Starts as True, so any command not explicitly cleared below, including an unrecognised
        ' name, is reported as having changed things.
        Dim _ThingsChanged As Boolean = True

        ' Added before CommandFiring so that handlers of that event can find the command in
        ' Commands.
        Me.Commands.Add(command)

        RaiseEvent CommandFiring(command)

        ' The Name string alone selects the case, and the command is then cast to the matching
        ' class. A name paired with the wrong class throws InvalidCastException. A name with no
        ' case calls nothing on Application, but the command still passes through Commands and
        ' both events.
        Select Case command.Name
            Case "ClipboardCopy"
                Application.ClipboardCopy(CType(command, ClipboardCopyApplicationCommand).Flags)
                ' Copying leaves the content as it was, so the flag is cleared. ClipboardCut and
                ' ClipboardPaste keep it True.
                _ThingsChanged = False
            Case "ClipboardCut"
                Application.ClipboardCut(CType(command, ClipboardCutApplicationCommand).Flags)
            Case "ClipboardPaste"
                Application.ClipboardPaste(CType(command, ClipboardPasteApplicationCommand).Flags)
            Case "DeleteCommand"
                Application.DeleteCommand(CType(command, DeleteCommandApplicationCommand).DeleteCommandId)
            Case "DeleteEvent"
                Application.DeleteEvent(CType(command, DeleteEventApplicationCommand).EventId)
            Case "DeleteSelection"
                Application.DeleteSelection()
            Case "DeleteState"
                Application.DeleteState(CType(command, DeleteStateApplicationCommand).ThingName, CType(command, DeleteStateApplicationCommand).State)
            Case "DeleteThing"
                Application.DeleteThing(CType(command, DeleteThingApplicationCommand).ThingId)
            Case "InsertCommand"
                Application.InsertCommand(CType(command, InsertCommandApplicationCommand).Command, CType(command, InsertCommandApplicationCommand).ThingId, _
                    CType(command, InsertCommandApplicationCommand).EventId, CType(command, InsertCommandApplicationCommand).InsertIndex)
            Case "InsertEvent"
                Application.InsertEvent(CType(command, InsertEventApplicationCommand).ThingId, CType(command, InsertEventApplicationCommand).[Event], _
                    CType(command, InsertEventApplicationCommand).InsertIndex)
            Case "InsertState"
                Application.InsertState(CType(command, InsertStateApplicationCommand).ThingName, CType(command, InsertStateApplicationCommand).State, _
                    CType(command, InsertStateApplicationCommand).InsertIndex)
            Case "InsertThing"
                ' With casts the command once and supplies all nine arguments from that single
                ' result.
                With CType(command, InsertThingApplicationCommand)
                    Application.InsertThing(
                     .ThingName,
                     .Location,
                     .Size,
                     .State,
                     .LibraryItemName,
                     .LibraryId,
                     .States,
                     .InsertIndex,
                     .Xaml
                   )
                End With
            ' The three selection commands change only what is selected, so each one clears the
            ' flag.
            Case "MakeSelection"
                Application.MakeSelection(CType(command, MakeSelectionApplicationCommand).Selection)
                _ThingsChanged = False
            Case "MakeSubSelection"
                Application.MakeSubSelection(CType(command, MakeSubSelectionApplicationCommand).SubSelection)
                _ThingsChanged = False
            Case "MakeSubSubSelection"
                Application.MakeSubSubSelection(CType(command, MakeSubSubSelectionApplicationCommand).SubSubSelection)
                _ThingsChanged = False
            Case "SetState"
                Application.SetState(CType(command, SetStateApplicationCommand).ThingName, CType(command, SetStateApplicationCommand).State)
            Case "SetThingLocation"
                Application.SetThingLocation(CType(command, SetThingLocationApplicationCommand).ThingName, CType(command, SetThingLocationApplicationCommand).Location)
            Case "SetWayPointLocation"
                Application.SetWayPointLocation(CType(command, SetWayPointLocationApplicationCommand).WayPointCommandId, CType(command, SetWayPointLocationApplicationCommand).Location)
            Case "NewWorkspace"
                Application.NewWorkspace(CType(command, NewWorkspaceApplicationCommand).Flags)
            Case "SetLandscapeColor"
                Application.SetLandscapeColor(CType(command, SetLandscapeColorApplicationCommand).Color)
            Case "InsertWhen"
                Application.InsertWhen(CType(command, InsertWhenApplicationCommand).WhenName, CType(command, InsertWhenApplicationCommand).InsertIndex)
            Case "InsertCondition"
                Application.InsertCondition(CType(command, InsertConditionApplicationCommand).WhenId, CType(command, InsertConditionApplicationCommand).Condition, _
                    CType(command, InsertConditionApplicationCommand).InsertIndex)
            Case "DeleteCondition"
                Application.DeleteCondition(CType(command, DeleteConditionApplicationCommand).ConditionId)
            Case "InsertWhenCommand"
                Application.InsertWhenCommand(CType(command, InsertWhenCommandApplicationCommand).Command, CType(command, InsertWhenCommandApplicationCommand).WhenId, _
                    CType(command, InsertWhenCommandApplicationCommand).InsertIndex)
            Case "DeleteWhenCommand"
                Application.DeleteWhenCommand(CType(command, DeleteWhenCommandApplicationCommand).DeleteCommandId)
            Case "DeleteWhen"
                Application.DeleteWhen(CType(command, DeleteWhenApplicationCommand).WhenId)
            Case "RenameThing"
                Application.RenameThing(CType(command, RenameThingApplicationCommand).ThingId, CType(command, RenameThingApplicationCommand).NewName)
            Case "RenameEvent"
                Application.RenameEvent(CType(command, RenameEventApplicationCommand).EventId, CType(command, RenameEventApplicationCommand).NewName)
            Case "BringSelectionForward"
                Application.BringSelectionForward()
            Case "BringSelectionToFront"
                Application.BringSelectionToFront()
            Case "SendSelectionBackward"
                Application.SendSelectionBackward()
            Case "SendSelectionToBack"
                Application.SendSelectionToBack()
        End Select

        ' List.Remove drops the first equal entry. If the Application call above threw, this line
        ' is skipped and CommandFired is not raised for that command.
        Me.Commands.Remove(command)

        ' Listeners receive the same command object together with the flag worked out above.
        RaiseEvent CommandFired(command, _ThingsChanged)

    End Sub

End Class
