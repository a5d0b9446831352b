Imports System.Collections
Imports System.Globalization
Imports System.Windows
Imports DorlaTor.DynamicVisuals.Viewer.Libraries

''' <summary>The designer's editing, saving and opening, through the calls it makes: IApplication and ApplicationEngine.FireCommand.</summary>
Public MustInherit Class EditingFixture

    ''' <summary>
    ''' Rebuilt before every test by NewApplication.
    ''' </summary>
    Protected App As DynamicVisualsApplication
    ''' <summary>
    ''' Identifies the library added in setup; AddThing points every thing it inserts at it.
    ''' </summary>
    Protected ReadOnly LibraryId As Guid = Guid.NewGuid

    ''' <summary>
    ''' NewWorkspace must run before any edit so a workspace exists. Messages raised during setup
    ''' are cleared so each test sees only its own.
    ''' </summary>
    <SetUp>
    Public Sub NewApplication()
        App = New DynamicVisualsApplication With {.ResourceEngine = New SilverlightResourceEngine}
        App.AddLibrary(New Library With {.ID = LibraryId, .Name = "Shapes"})
        Fire(New NewWorkspaceApplicationCommand)
        MessageBox.Shown.Clear()
    End Sub

    ''' <summary>
    ''' Each firing gets a new CommandId, so one command object can be fired more than once, as
    ''' selectBox is in the undo test.
    ''' </summary>
    Protected Sub Fire(ByVal command As IApplicationCommand)
        command.CommandId = Guid.NewGuid
        App.ApplicationEngine.FireCommand(command)
    End Sub

    ''' <summary>
    ''' Returns the live list, so later edits show through it.
    ''' </summary>
    Protected Function Things() As List(Of IThing)
        Return App.Workspace.Environment.Things
    End Function

    ''' <summary>
    ''' The first state becomes the current one, so at least one state must be given. The result is
    ''' Things.Last because an insert without InsertIndex appends.
    ''' </summary>
    Protected Function AddThing(ByVal name As String, ParamArray states() As String) As IThing
        Fire(New InsertThingApplicationCommand With {.ThingName = name, .Location = New Unit3D With {.X = 10, .Z = 20}, .State = states(0),
                                                     .LibraryItemName = "Ball", .LibraryId = LibraryId, .States = states})
        Return Things.Last
    End Function

    ''' <summary>
    ''' Returns Events.Last, which relies on the same append rule as AddThing.
    ''' </summary>
    Protected Function AddEvent(ByVal thing As IThing, ByVal name As String) As IEvent
        Fire(New InsertEventApplicationCommand With {.ThingId = thing.ThingId, .Event = name})
        Return thing.Events.Last
    End Function

    ''' <summary>
    ''' Likewise returns the last When, relying on the same append rule.
    ''' </summary>
    Protected Function AddWhen(ByVal name As String) As IWhen
        Fire(New InsertWhenApplicationCommand With {.WhenName = name})
        Return App.Workspace.Whens.Last
    End Function

    ''' <summary>Every value the workspace holds, as text, members in declaration order.</summary>
    Protected Shared Function Describe(ByVal value As Object) As String
        ' Leaf values print with the invariant culture, and Nothing formats as an empty text.
        ' Strings are caught here so they are not walked as characters.
        If value Is Nothing OrElse TypeOf value Is String OrElse TypeOf value Is Guid OrElse value.GetType.IsPrimitive Then
            Return String.Format(CultureInfo.InvariantCulture, "{0}", value)
        End If
        ' A list becomes its items' descriptions, comma-joined inside brackets, in enumeration
        ' order.
        If TypeOf value Is IEnumerable Then Return "[" & String.Join(",", CType(value, IEnumerable).Cast(Of Object).Select(AddressOf Describe)) & "]"
        ' Any other object prints as its type name followed by its public properties, then its
        ' public fields, each described in turn. This lets the undo test compare whole workspaces
        ' as text.
        Return value.GetType.Name & "{" & String.Join(";",
            value.GetType.GetProperties.Select(Function(p) p.Name & "=" & Describe(p.GetValue(value))).Concat(
            value.GetType.GetFields.Select(Function(f) f.Name & "=" & Describe(f.GetValue(value))))) & "}"
    End Function

End Class

<TestFixture>
Public Class WorkspaceEditingTests
    Inherits EditingFixture

    ''' <summary>
    ''' Commands after the rename address the thing by its new name. Deleting Red leaves Green and
    ''' the appended Blue, so SetState can then pick Blue.
    ''' </summary>
    <Test>
    Public Sub ThingIsInsertedRenamedMovedRestatedAndDeleted()
        Dim ball As IThing = AddThing("Ball", "Red", "Green")
        Assert.That({ball.Name, ball.State, ball.LibraryItemName, ball.LibraryId.ToString}, [Is].EqualTo({"Ball", "Red", "Ball", LibraryId.ToString}))
        Fire(New RenameThingApplicationCommand With {.ThingId = ball.ThingId, .NewName = "Globe"})
        Fire(New SetThingLocationApplicationCommand With {.ThingName = "Globe", .Location = New Unit3D With {.X = 5, .Y = 6, .Z = 7}})
        Fire(New InsertStateApplicationCommand With {.ThingName = "Globe", .State = "Blue"})
        Fire(New DeleteStateApplicationCommand With {.ThingName = "Globe", .State = "Red"})
        Fire(New SetStateApplicationCommand With {.ThingName = "Globe", .State = "Blue"})
        Assert.That({ball.Location.X, ball.Location.Y, ball.Location.Z}, [Is].EqualTo({5, 6, 7}))
        Assert.That(ball.States, [Is].EqualTo({"Green", "Blue"}))
        Assert.That({ball.Name, ball.State}, [Is].EqualTo({"Globe", "Blue"}))
        Fire(New MakeSelectionApplicationCommand With {.Selection = ball})
        ' A handler of DeletingThing can cancel the delete.
        Dim refuse As Boolean = True
        ' The handler reads refuse each time it is raised, so flipping it later lets the second
        ' delete through.
        AddHandler App.DeletingThing, Sub(a As IApplication, ByRef cancel As Boolean) cancel = refuse
        Fire(New DeleteThingApplicationCommand With {.ThingId = ball.ThingId})
        Assert.That(Things, [Is].EqualTo({ball}))
        refuse = False
        Fire(New DeleteThingApplicationCommand With {.ThingId = ball.ThingId})
        Assert.That(Things, [Is].Empty)
        ' Deleting the selected thing also clears the selection.
        Assert.That(App.Selection, [Is].Null)
    End Sub

    ''' <summary>
    ''' InsertCommand stores the very instance given, so the later way-point edit shows up on move
    ''' itself.
    ''' </summary>
    <Test>
    Public Sub EventAndItsCommandsAreInsertedRenamedMovedAndDeleted()
        Dim ball As IThing = AddThing("Ball", "Red")
        Dim roll As IEvent = AddEvent(ball, "Roll")
        Fire(New RenameEventApplicationCommand With {.EventId = roll.EventId, .NewName = "Spin"})
        Dim move As New MoveThingCommand With {.ThingId = ball.ThingId}
        Fire(New InsertCommandApplicationCommand With {.Command = move, .ThingId = ball.ThingId, .EventId = roll.EventId})
        Fire(New SetWayPointLocationApplicationCommand With {.WayPointCommandId = move.CommandId, .Location = New Unit3D With {.X = 40, .Z = 50}})
        Assert.That(ball.Events.Single.Name, [Is].EqualTo("Spin"))
        Assert.That(ball.Events.Single.Commands.Single, [Is].SameAs(move))
        Assert.That({move.Point.X, move.Point.Z}, [Is].EqualTo({40, 50}))
        Fire(New DeleteCommandApplicationCommand With {.DeleteCommandId = move.CommandId})
        Assert.That(roll.Commands, [Is].Empty)
        Fire(New DeleteEventApplicationCommand With {.EventId = roll.EventId})
        Assert.That(ball.Events, [Is].Empty)
    End Sub

    ''' <summary>
    ''' The condition and command are kept as the given instances. Deleting each by ID leaves the
    ''' When itself in place until DeleteWhen.
    ''' </summary>
    <Test>
    Public Sub WhenAndItsConditionsAndCommandsAreInsertedAndDeleted()
        Dim whenItem As IWhen = AddWhen("When open")
        Dim condition As New IsThingStateCondition With {.State = "Open"}
        Dim command As New NarrateCommand With {.CommandId = Guid.NewGuid, .Text = "Open"}
        Fire(New InsertConditionApplicationCommand With {.WhenId = whenItem.WhenId, .Condition = condition})
        Fire(New InsertWhenCommandApplicationCommand With {.WhenId = whenItem.WhenId, .Command = command})
        Assert.That(whenItem.Name, [Is].EqualTo("When open"))
        Assert.That({whenItem.Conditions.Single, whenItem.Commands.Single}, [Is].EqualTo({condition, command}))
        Fire(New DeleteConditionApplicationCommand With {.ConditionId = condition.ConditionId})
        Fire(New DeleteWhenCommandApplicationCommand With {.DeleteCommandId = command.CommandId})
        Assert.That({whenItem.Conditions.Count, whenItem.Commands.Count}, [Is].EqualTo({0, 0}))
        Fire(New DeleteWhenApplicationCommand With {.WhenId = whenItem.WhenId})
        Assert.That(App.Workspace.Whens, [Is].Empty)
    End Sub

    ''' <summary>
    ''' Selections fire with thingsChanged False. Selecting anew at the top level clears the sub and
    ''' sub-sub levels. With an event selected, DeleteSelection removes that event from Box; with a
    ''' thing selected, it removes the thing.
    ''' </summary>
    <Test>
    Public Sub SelectionLevelsAndDeleteSelection()
        Dim ball As IThing = AddThing("Ball", "Red"), box As IThing = AddThing("Box", "Closed")
        Dim roll As IEvent = AddEvent(box, "Roll"), open As IEvent = AddEvent(box, "Open")
        Dim changes As New List(Of Boolean)
        AddHandler App.ApplicationEngine.CommandFired, Sub(c, thingsChanged) changes.Add(thingsChanged)
        Fire(New MakeSelectionApplicationCommand With {.Selection = box})
        Fire(New MakeSubSelectionApplicationCommand With {.SubSelection = roll})
        Fire(New MakeSubSubSelectionApplicationCommand With {.SubSubSelection = "command"})
        Assert.That({App.Selection, App.SubSelection, App.SubSubSelection}, [Is].EqualTo({box, roll, "command"}))
        Assert.That(changes, [Is].EqualTo({False, False, False}))
        Fire(New MakeSelectionApplicationCommand With {.Selection = roll})
        Assert.That({App.Selection, App.SubSelection, App.SubSubSelection}, [Is].EqualTo({roll, Nothing, Nothing}))
        Fire(New DeleteSelectionApplicationCommand)
        Assert.That(box.Events, [Is].EqualTo({open}))
        Fire(New MakeSelectionApplicationCommand With {.Selection = ball})
        Fire(New DeleteSelectionApplicationCommand)
        Assert.That(Things, [Is].EqualTo({box}))
    End Sub

    ''' <summary>
    ''' A new workspace drops the things and resets both history counts.
    ''' </summary>
    <Test>
    Public Sub LandscapeColourIsSetAndNewWorkspaceStartsEmpty()
        AddThing("Ball", "Red")
        Fire(New SetLandscapeColorApplicationCommand With {.Color = New Color With {.A = 255, .R = 10, .G = 20, .B = 30}})
        Dim c As Color = App.Workspace.Environment.Landscape.Color
        Assert.That({c.A, c.R, c.G, c.B}, [Is].EqualTo({255, 10, 20, 30}))
        Fire(New NewWorkspaceApplicationCommand)
        Assert.That(Things, [Is].Empty)
        Assert.That({App.UndoCount, App.RedoCount}, [Is].EqualTo({0, 0}))
    End Sub

End Class

<TestFixture>
Public Class UndoRedoTests
    Inherits EditingFixture

    ''' <summary>
    ''' UndoMax 100 leaves room for every edit. The fields set directly below bypass the history but
    ''' are part of what Describe compares, so undo must restore them too.
    ''' </summary>
    <Test>
    Public Sub EveryRecordedEditIsUndoneAndRedone()
        App.UndoMax = 100
        Dim ball As IThing = AddThing("Ball", "Red", "Green"), box As IThing = AddThing("Box", "Closed")
        Dim roll As IEvent = AddEvent(ball, "Roll"), whenItem As IWhen = AddWhen("W")
        Dim move As New MoveThingCommand With {.ThingId = ball.ThingId, .Delay = 3, .Duration = 4}
        Dim condition As New IsThingStateCondition With {.ThingId = box.ThingId, .State = "Closed"}
        Fire(New InsertCommandApplicationCommand With {.Command = New ExecuteEventCommand With {.EventId = roll.EventId}, .ThingId = ball.ThingId, .EventId = roll.EventId})
        For Each command As ICommand In {New SetStateCommand With {.State = "Green", .VisualText = "v"}, New NarrateCommand With {.Text = "n", .Duration = 2}}
            Fire(New InsertWhenCommandApplicationCommand With {.WhenId = whenItem.WhenId, .Command = command})
        Next
        ball.VisualText = "shown"
        ball.XAML = "<Canvas />"
        App.Workspace.Narration = "told"
        App.Workspace.Environment.DefaultViewIs3D = False
        App.Workspace.Environment.Camera = New Camera With {.FieldOfView = 45}
        ' Fired before each arrangement and before the selection delete, but not checked itself.
        ' Its placeholder Selection is replaced with Box at each use.
        Dim selectBox As IApplicationCommand = New MakeSelectionApplicationCommand With {.Selection = "box"}
        Dim edits As IApplicationCommand() = {
            New InsertCommandApplicationCommand With {.Command = move, .ThingId = ball.ThingId, .EventId = roll.EventId},
            New SetWayPointLocationApplicationCommand With {.WayPointCommandId = move.CommandId, .Location = New Unit3D With {.X = 1}},
            New SetThingLocationApplicationCommand With {.ThingName = "Box", .Location = New Unit3D With {.Z = 9}},
            New InsertStateApplicationCommand With {.ThingName = "Box", .State = "Open"},
            New SetStateApplicationCommand With {.ThingName = "Box", .State = "Open"},
            New DeleteStateApplicationCommand With {.ThingName = "Box", .State = "Closed"},
            New InsertConditionApplicationCommand With {.WhenId = whenItem.WhenId, .Condition = condition},
            New DeleteConditionApplicationCommand With {.ConditionId = condition.ConditionId},
            New DeleteWhenCommandApplicationCommand With {.DeleteCommandId = whenItem.Commands(0).CommandId},
            New DeleteWhenApplicationCommand With {.WhenId = whenItem.WhenId},
            New InsertWhenApplicationCommand With {.WhenName = "V"},
            New SetLandscapeColorApplicationCommand With {.Color = New Color With {.R = 7}},
            New DeleteCommandApplicationCommand With {.DeleteCommandId = move.CommandId},
            New InsertEventApplicationCommand With {.ThingId = box.ThingId, .Event = "Open"},
            New DeleteEventApplicationCommand With {.EventId = roll.EventId},
            selectBox, New SendSelectionToBackApplicationCommand, selectBox, New BringSelectionToFrontApplicationCommand,
            selectBox, New SendSelectionBackwardApplicationCommand, selectBox, New BringSelectionForwardApplicationCommand,
            selectBox, New DeleteSelectionApplicationCommand,
            New DeleteThingApplicationCommand With {.ThingId = ball.ThingId},
            New InsertThingApplicationCommand With {.ThingName = "Cone", .States = {"Up"}}}
        For Each edit As IApplicationCommand In edits
            If edit Is selectBox Then
                ' Box is looked up in the current workspace each time, since undo and redo swap in
                ' other workspace objects, as HistoryIsBoundedBranchesAndSignalsItsChanges shows
                ' through Undone and Redone.
                CType(selectBox, MakeSelectionApplicationCommand).Selection = EntityFinder.GetThing(App.Workspace, "Box")
                Fire(selectBox)
                Continue For
            End If
            ' Every edit must change the described workspace and add exactly one undo step. Undo
            ' must give back the exact text from before, and redo the exact text from after.
            Dim before As String = Describe(App.Workspace), undoCount As Integer = App.UndoCount
            Fire(edit)
            Dim after As String = Describe(App.Workspace)
            Assert.That({after <> before, App.UndoCount = undoCount + 1}, [Is].EqualTo({True, True}), edit.Name)
            App.Undo()
            Assert.That(Describe(App.Workspace), [Is].EqualTo(before), edit.Name & " undone")
            App.Redo()
            Assert.That(Describe(App.Workspace), [Is].EqualTo(after), edit.Name & " redone")
        Next
    End Sub

    ''' <summary>
    ''' With UndoMax 2, only two steps remain after adding A, B and C. The three undos therefore
    ''' remove C and B, and the third does nothing, leaving A. Undone and Redone pass the workspace
    ''' being left, holding 3, 2 and 1 things.
    ''' </summary>
    <Test>
    Public Sub HistoryIsBoundedBranchesAndSignalsItsChanges()
        Dim raised As New List(Of String), left As New List(Of IWorkspace)
        AddHandler App.UndoCountChanged, Sub(a) raised.Add("undo " & a.UndoCount)
        AddHandler App.RedoCountChanged, Sub(a) raised.Add("redo " & a.RedoCount)
        AddHandler App.Undone, Sub(a, previous) left.Add(previous)
        AddHandler App.Redone, Sub(a, previous) left.Add(previous)
        App.UndoMax = 2
        For Each name As String In {"A", "B", "C"}
            AddThing(name, "S")
        Next
        Assert.That(App.UndoCount, [Is].EqualTo(2))
        App.Undo()
        App.Undo()
        App.Undo()
        Assert.That(Things.Select(Function(t) t.Name), [Is].EqualTo({"A"}))
        App.Redo()
        Assert.That(left.Select(Function(w) w.Environment.Things.Count), [Is].EqualTo({3, 2, 1}))
        ' A new edit after an undo drops the redo step, so the redo that follows D changes nothing
        ' and leaves A, B, D.
        AddThing("D", "S")
        ' Trace: the three adds raise undo 1, 2, 2. The two working undos raise undo 1 with redo
        ' 1, then undo 0 with redo 2, and the empty third raises nothing. The redo raises undo 1
        ' and redo 1, and D raises redo 0 then undo 2.
        Assert.That(raised, [Is].EqualTo({"undo 1", "undo 2", "undo 2", "undo 1", "redo 1", "undo 0", "redo 2", "undo 1", "redo 1", "redo 0", "undo 2"}))
        App.Redo()
        Assert.That(Things.Select(Function(t) t.Name), [Is].EqualTo({"A", "B", "D"}))

        ' With recording off, E adds no step, so the undo restores the workspace from before D and
        ' drops E with it.
        App.IsUndoEnabled = False
        AddThing("E", "S")
        App.Undo()
        Assert.That(Things.Select(Function(t) t.Name), [Is].EqualTo({"A", "B"}))

        ' A new workspace drops the history, and the toolbar's Undo and Redo follow the counts.
        raised.Clear()
        Fire(New NewWorkspaceApplicationCommand)
        Assert.That(raised, [Is].EqualTo({"undo 0", "redo 0"}))
    End Sub

End Class

<TestFixture>
Public Class EditingRuleTests
    Inherits EditingFixture

    ''' <summary>
    ''' An insert without InsertIndex appends, and index 0 puts the item first. This is shown for
    ''' things, states, events, event commands, Whens, conditions and When commands. The same two
    ''' command instances go into both an event and a When.
    ''' </summary>
    <Test>
    Public Sub InsertIndexMinusOneAppendsAndAPositionInsertsThere()
        Dim first As IThing = AddThing("First", "S")
        Fire(New InsertThingApplicationCommand With {.ThingName = "Zero", .States = {"S"}, .InsertIndex = 0})
        Fire(New InsertStateApplicationCommand With {.ThingName = "First", .State = "T", .InsertIndex = 0})
        Dim late As IEvent = AddEvent(first, "Late")
        Fire(New InsertEventApplicationCommand With {.ThingId = first.ThingId, .Event = "Early", .InsertIndex = 0})
        Dim commands As ICommand() = {New NarrateCommand, New NarrateCommand}
        Fire(New InsertCommandApplicationCommand With {.Command = commands(0), .ThingId = first.ThingId, .EventId = late.EventId})
        Fire(New InsertCommandApplicationCommand With {.Command = commands(1), .ThingId = first.ThingId, .EventId = late.EventId, .InsertIndex = 0})
        Dim lastWhen As IWhen = AddWhen("Late")
        Fire(New InsertWhenApplicationCommand With {.WhenName = "Early", .InsertIndex = 0})
        Dim conditions As ICondition() = {New IsThingStateCondition, New IsThingStateCondition}
        Fire(New InsertConditionApplicationCommand With {.WhenId = lastWhen.WhenId, .Condition = conditions(0)})
        Fire(New InsertConditionApplicationCommand With {.WhenId = lastWhen.WhenId, .Condition = conditions(1), .InsertIndex = 0})
        Fire(New InsertWhenCommandApplicationCommand With {.WhenId = lastWhen.WhenId, .Command = commands(0)})
        Fire(New InsertWhenCommandApplicationCommand With {.WhenId = lastWhen.WhenId, .Command = commands(1), .InsertIndex = 0})

        Assert.That(Things.Select(Function(t) t.Name), [Is].EqualTo({"Zero", "First"}))
        Assert.That(first.States, [Is].EqualTo({"T", "S"}))
        Assert.That(first.Events.Select(Function(e) e.Name), [Is].EqualTo({"Early", "Late"}))
        Assert.That(late.Commands, [Is].EqualTo(commands.Reverse))
        Assert.That(App.Workspace.Whens.Select(Function(w) w.Name), [Is].EqualTo({"Early", "Late"}))
        Assert.That(lastWhen.Conditions, [Is].EqualTo(conditions.Reverse))
        Assert.That(lastWhen.Commands, [Is].EqualTo(commands.Reverse))
    End Sub

    ''' <summary>
    ''' An unknown state leaves the thing as it was and SettedState unraised. A known state is set
    ''' and raises the event once.
    ''' </summary>
    <Test>
    Public Sub SetStateRefusesAStateTheThingDoesNotHave()
        Dim ball As IThing = AddThing("Ball", "Red", "Green")
        Dim raised As Integer = 0
        AddHandler App.SettedState, Sub(a) raised += 1
        Fire(New SetStateApplicationCommand With {.ThingName = "Ball", .State = "Blue"})
        Assert.That({ball.State, raised.ToString}, [Is].EqualTo({"Red", "0"}))
        Fire(New SetStateApplicationCommand With {.ThingName = "Ball", .State = "Green"})
        Assert.That({ball.State, raised.ToString}, [Is].EqualTo({"Green", "1"}))
    End Sub

    ''' <summary>
    ''' One command instance sits in three events. Deleting by ID removes it from the first match in
    ''' each thing, One on Ball and Three on Box, so Two keeps it.
    ''' </summary>
    <Test>
    Public Sub DeleteCommandRemovesOnlyTheFirstMatchInEachThing()
        Dim ball As IThing = AddThing("Ball", "S"), box As IThing = AddThing("Box", "S")
        Dim common As New NarrateCommand With {.CommandId = Guid.NewGuid}
        Dim events As IEvent() = {AddEvent(ball, "One"), AddEvent(ball, "Two"), AddEvent(box, "Three")}
        For Each e As IEvent In events
            Fire(New InsertCommandApplicationCommand With {.Command = common, .ThingId = EntityFinder.GetThingOfEvent(App.Workspace, e.EventId).ThingId, .EventId = e.EventId})
        Next
        Fire(New DeleteCommandApplicationCommand With {.DeleteCommandId = common.CommandId})
        Assert.That(events.Select(Function(e) e.Commands.Count), [Is].EqualTo({0, 1, 0}))
    End Sub

    ''' <summary>
    ''' The list runs from back to front, and A starts selected and first. To back and backward
    ''' change nothing, forward gives BAC, and to front gives BCA. Forward and to front at the end
    ''' then change nothing, backward gives BAC, and to back restores ABC.
    ''' </summary>
    <Test>
    Public Sub ArrangementCommandsStopAtTheEndsOfTheList()
        Dim a As IThing = AddThing("A", "S"), b As IThing = AddThing("B", "S"), c As IThing = AddThing("C", "S")
        Fire(New MakeSelectionApplicationCommand With {.Selection = a})
        Dim order As New List(Of String)
        For Each arrange As IApplicationCommand In {New SendSelectionToBackApplicationCommand, New SendSelectionBackwardApplicationCommand,
                New BringSelectionForwardApplicationCommand, New BringSelectionToFrontApplicationCommand, New BringSelectionForwardApplicationCommand,
                New BringSelectionToFrontApplicationCommand, New SendSelectionBackwardApplicationCommand, New SendSelectionToBackApplicationCommand}
            Fire(arrange)
            order.Add(String.Concat(Things.Select(Function(t) t.Name)))
        Next
        Assert.That(order, [Is].EqualTo({"ABC", "ABC", "BAC", "BCA", "BCA", "BCA", "BAC", "ABC"}))
    End Sub

    ''' <summary>
    ''' A new application starts locked. Unlock is called through IApplication, and its result must
    ''' agree with IsUnlocked.
    ''' </summary>
    <Test>
    Public Sub ASuccessfulUnlockUnlocksTheApplication()
        Assert.That(App.IsUnlocked, [Is].False)
        Dim unlocked As Boolean = CType(App, IApplication).Unlock("")
        Assert.That({unlocked, App.IsUnlocked}, [Is].EqualTo({True, True}))
    End Sub

End Class
