' Turns the workspace model into the environment tree and routes clicks on that tree, its context
' menus and the 2D canvas visuals back into the model as command objects passed to
' _Application.ApplicationEngine.FireCommand. RefreshEnvironmentTree clears and rebuilds every
' node from _Application.Workspace on each call. Each node's Tag holds either the model object
' (whens, conditions, when-commands) or a Guid id (things, events, event commands), and the
' handlers it attaches read those Tags back. Highlighting and expansion follow
' _Application.Selection, SubSelection and SubSubSelection, which several handlers change by
' firing selection commands. Dialog edits are applied as a delete followed by an insert at the old
' index, and the helpers at the end look up things and events by id with linear scans.
Imports System.ComponentModel
Imports System.IO.Packaging
Imports System.Windows.Markup

Partial Public Class DesignerWindow
    Inherits System.Windows.Window

#Region "Menu - Edit"
#End Region
#Region "Menu - Designer"
#End Region
#Region "Designer2DContextMenu - 2D Canvas (Landscape)"
    ''' <summary>
    ''' The four z-order handlers below carry no target in their command; each names only an action,
    ''' so what moves is decided from the current selection when the engine runs it.
    ''' </summary>
    Private Sub ThingContextMenuBringToFront_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim command As BringSelectionToFrontApplicationCommand
        command = New BringSelectionToFrontApplicationCommand
        ' A fresh Guid per click gives every fired command its own id, even when the same menu
        ' entry is clicked twice in a row.
        command.CommandId = Guid.NewGuid
        _Application.ApplicationEngine.FireCommand(command)
    End Sub
    Private Sub ThingContextMenuBringForward_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim command As BringSelectionForwardApplicationCommand
        command = New BringSelectionForwardApplicationCommand
        command.CommandId = Guid.NewGuid
        _Application.ApplicationEngine.FireCommand(command)
    End Sub
    Private Sub ThingContextMenuSendBackward_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim command As SendSelectionBackwardApplicationCommand
        command = New SendSelectionBackwardApplicationCommand
        command.CommandId = Guid.NewGuid
        _Application.ApplicationEngine.FireCommand(command)
    End Sub
    Private Sub ThingContextMenuSendToBack_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim command As SendSelectionToBackApplicationCommand
        command = New SendSelectionToBackApplicationCommand
        command.CommandId = Guid.NewGuid
        _Application.ApplicationEngine.FireCommand(command)
    End Sub
#End Region
#Region "Designer2DEnvironmentContextMenu - 2D Environment"
#End Region
#Region "EnvironmentTree - Window"
    ''' <summary>
    ''' Attached by RefreshEnvironmentTree to the "Background Color" node's Selected event, so
    ''' merely selecting that node opens the color dialog.
    ''' </summary>
    Private Sub LandscapeColorItem_Selected(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim dlg As RichColorDialog
        dlg = New RichColorDialog
        ' Only an OK result fires the command; cancelling the dialog leaves the landscape color as
        ' it was.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim color As Viewer.Color
            Dim command As SetLandscapeColorApplicationCommand
            ' Color is a structure, so Nothing starts all four channels at zero. Each channel is
            ' then copied from the dialog's color into the model Color the command takes.
            color = Nothing
            color.A = dlg.Color.A
            color.R = dlg.Color.R
            color.G = dlg.Color.G
            color.B = dlg.Color.B
            command = New SetLandscapeColorApplicationCommand
            command.Color = color
            ' The command carries the color by value, so later changes to the local structure
            ' would not reach the command once it is fired.
            _Application.ApplicationEngine.FireCommand(command)
        End If
    End Sub
    ''' <summary>
    ''' Called when a criteria node under a when is selected; its Tag holds the ICondition itself,
    ''' set in RefreshEnvironmentTree.
    ''' </summary>
    Private Sub ConditionItem_Selected(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim includeChangeSelection As Boolean
        Dim tvi As Windows.Controls.TreeViewItem
        tvi = sender
        Dim condition As ICondition
        condition = tvi.Tag
        ' With no selection at all, includeChangeSelection stays False and nothing is cleared.
        ' With a selection, it is cleared unless it is a When (exact runtime type) that already
        ' owns this condition. For example, clicking a criterion of the selected when keeps that
        ' when selected, while clicking one from a different when first fires commands that clear
        ' the selection and sub-sub-selection.
        If _Application.Selection IsNot Nothing Then
            includeChangeSelection = True
            If _Application.Selection.GetType.Equals(GetType([When])) Then
                If CType(_Application.Selection, [When]).Conditions.Contains(condition) Then
                    includeChangeSelection = False
                End If
            End If
            If includeChangeSelection Then
                Dim mscommand As MakeSelectionApplicationCommand
                mscommand = New MakeSelectionApplicationCommand
                mscommand.CommandId = Guid.NewGuid
                mscommand.Selection = Nothing
                _Application.ApplicationEngine.FireCommand(mscommand)
                Dim subSubSelectionCommand As MakeSubSubSelectionApplicationCommand
                subSubSelectionCommand = New MakeSubSubSelectionApplicationCommand
                subSubSelectionCommand.CommandId = Guid.NewGuid
                subSubSelectionCommand.SubSubSelection = Nothing
                _Application.ApplicationEngine.FireCommand(subSubSelectionCommand)
            End If
        End If
        ' The sub-selection is set to the clicked condition whether or not the main selection was
        ' cleared.
        Dim subSelectionCommand As MakeSubSelectionApplicationCommand
        subSelectionCommand = New MakeSubSelectionApplicationCommand
        subSelectionCommand.CommandId = Guid.NewGuid
        subSelectionCommand.SubSelection = condition
        _Application.ApplicationEngine.FireCommand(subSelectionCommand)
        Dim [when] As IWhen
        ' The owning when is looked up by condition id; if none is found, the dialog is never
        ' shown and only the selection changes above take effect.
        [when] = EntityFinder.GetWhenOfCondition(_Application.Workspace, condition.ConditionId)
        If [when] IsNot Nothing Then
            Dim cDlg As ConditionDialog
            cDlg = New ConditionDialog
            cDlg.Application = _Application
            ' The dialog is seeded with the same object the node's Tag holds, so cDlg.Condition
            ' starts as the clicked condition.
            cDlg.Condition = tvi.Tag
            If cDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim insertCommand As InsertConditionApplicationCommand
                Dim deleteCommand As DeleteConditionApplicationCommand
                insertCommand = New InsertConditionApplicationCommand
                insertCommand.Condition = cDlg.Condition
                insertCommand.WhenId = [when].WhenId
                ' The position is read from the when's list before any command is fired, so it is
                ' the condition's original slot. For example, editing B in [A, B, C] records 1.
                insertCommand.InsertIndex = [when].Conditions.IndexOf(condition)
                deleteCommand = New DeleteConditionApplicationCommand
                deleteCommand.ConditionId = condition.ConditionId
                ' The delete fires before the insert so that the recorded index applies to the
                ' list without the old entry. Reversing the order would put the new condition into
                ' a list that still holds the old one at that index.
                _Application.ApplicationEngine.FireCommand(deleteCommand)
                _Application.ApplicationEngine.FireCommand(insertCommand)
                subSelectionCommand = New MakeSubSelectionApplicationCommand
                subSelectionCommand.CommandId = Guid.NewGuid
                ' The new sub-selection points at the object returned by the dialog, so the edited
                ' condition stays selected after the replacement.
                subSelectionCommand.SubSelection = insertCommand.Condition
                _Application.ApplicationEngine.FireCommand(subSelectionCommand)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors ConditionItem_Selected for the commands of a when: locate the owner by command id,
    ''' edit in CommandDialog, then replace the old command by delete and insert at its recorded
    ''' index. Unlike the condition path, it does not touch any selection.
    ''' </summary>
    Private Sub WhenCommandItem_Selected(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim tvi As Windows.Controls.TreeViewItem
        tvi = sender
        Dim command As ICommand
        command = tvi.Tag
        Dim [when] As IWhen
        [when] = EntityFinder.GetWhenOfCommand(_Application.Workspace, command.CommandId)
        If [when] IsNot Nothing Then
            Dim cDlg As CommandDialog
            cDlg = New CommandDialog
            cDlg.Application = _Application
            cDlg.Command = tvi.Tag
            If cDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim insertCommand As InsertWhenCommandApplicationCommand
                Dim deleteCommand As DeleteWhenCommandApplicationCommand
                insertCommand = New InsertWhenCommandApplicationCommand
                insertCommand.Command = cDlg.Command
                insertCommand.WhenId = [when].WhenId
                ' The index is captured from Commands before the delete fires, for the same
                ' ordering reason as with conditions.
                insertCommand.InsertIndex = [when].Commands.IndexOf(command)
                deleteCommand = New DeleteWhenCommandApplicationCommand
                deleteCommand.DeleteCommandId = command.CommandId
                MsgBox(deleteCommand.Name)
                _Application.ApplicationEngine.FireCommand(deleteCommand)
                _Application.ApplicationEngine.FireCommand(insertCommand)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The when node's Tag holds the IWhen, so the selection becomes the when object itself.
    ''' RefreshEnvironmentTree then highlights and expands its subtree by comparing the selection
    ''' against each when with Is.
    ''' </summary>
    Private Sub WhenItem_Selected(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim tvi As Windows.Controls.TreeViewItem
        tvi = sender
        Dim mscommand As MakeSelectionApplicationCommand
        mscommand = New MakeSelectionApplicationCommand
        mscommand.CommandId = Guid.NewGuid
        mscommand.Selection = tvi.Tag
        _Application.ApplicationEngine.FireCommand(mscommand)
    End Sub
    ''' <summary>
    ''' Asks for a name, inserts a when with it, then finds it again by name to select it, because
    ''' the insert command exposes no handle to the created when.
    ''' </summary>
    Private Sub ConditionsContextMenuNewWhen_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim command As InsertWhenApplicationCommand
        Dim newName As String
        newName = InputBox("Condition Name", "New Condition", "Condition")
        command = New InsertWhenApplicationCommand
        command.WhenName = newName
        _Application.ApplicationEngine.FireCommand(command)
        Dim w As IWhen
        w = Nothing
        ' Only the first when whose Name equals the entered text is selected, and the Return stops
        ' after one selection command. With duplicate names, that may be an older when earlier in
        ' the list rather than the new one.
        If (_Application.Workspace.Whens.Count > 0) Then
            For Each w In _Application.Workspace.Whens
                If w.Name = newName Then
                    Dim mscommand As MakeSelectionApplicationCommand
                    mscommand = New MakeSelectionApplicationCommand
                    mscommand.CommandId = Guid.NewGuid
                    mscommand.Selection = w
                    _Application.ApplicationEngine.FireCommand(mscommand)
                    Return
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The "New Criteria" menu item's Tag holds the owning IWhen. The dialog starts from a new
    ''' IsThingStateCondition, so that is the condition type a user edits by default.
    ''' </summary>
    Private Sub ConditionsContextMenuNewCondition_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim mi As Windows.Controls.MenuItem
        mi = sender
        Dim [when] As IWhen
        [when] = mi.Tag
        If [when] IsNot Nothing Then
            Dim cDlg As ConditionDialog
            cDlg = New ConditionDialog
            cDlg.Application = _Application
            cDlg.Condition = New IsThingStateCondition
            If cDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim insertCommand As InsertConditionApplicationCommand
                insertCommand = New InsertConditionApplicationCommand
                insertCommand.WhenId = [when].WhenId
                insertCommand.Condition = cDlg.Condition
                ' No InsertIndex is assigned here, unlike the edit path in ConditionItem_Selected,
                ' so the command keeps whatever index it starts with.
                _Application.ApplicationEngine.FireCommand(insertCommand)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the IWhen stored in the "Delete" menu item's Tag and fires a delete by its WhenId. No
    ''' confirmation is asked.
    ''' </summary>
    Private Sub ConditionsContextMenuDeleteWhen_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim mi As Windows.Controls.MenuItem
        mi = sender
        Dim [when] As IWhen
        [when] = mi.Tag
        Dim dcommand As DeleteWhenApplicationCommand
        dcommand = New DeleteWhenApplicationCommand
        dcommand.CommandId = Guid.NewGuid
        dcommand.WhenId = [when].WhenId
        _Application.ApplicationEngine.FireCommand(dcommand)
    End Sub
    ''' <summary>
    ''' The menu item's Tag holds the ICondition itself; only its ConditionId travels in the
    ''' command.
    ''' </summary>
    Private Sub ConditionsContextMenuDeleteCondition_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim mi As Windows.Controls.MenuItem
        mi = sender
        Dim condition As ICondition
        condition = mi.Tag
        Dim dcommand As DeleteConditionApplicationCommand
        dcommand = New DeleteConditionApplicationCommand
        dcommand.CommandId = Guid.NewGuid
        dcommand.ConditionId = condition.ConditionId
        _Application.ApplicationEngine.FireCommand(dcommand)
    End Sub
    ''' <summary>
    ''' The Tag is the ICommand that belongs to a when. Its CommandId goes into DeleteCommandId,
    ''' while the delete command gets a separate new CommandId of its own.
    ''' </summary>
    Private Sub ConditionsContextMenuDeleteWhenCommand_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim mi As Windows.Controls.MenuItem
        mi = sender
        Dim command As ICommand
        command = mi.Tag
        Dim dcommand As DeleteWhenCommandApplicationCommand
        dcommand = New DeleteWhenCommandApplicationCommand
        dcommand.CommandId = Guid.NewGuid
        dcommand.DeleteCommandId = command.CommandId
        _Application.ApplicationEngine.FireCommand(dcommand)
    End Sub

    ''' <summary>
    ''' Returns the first thing, in environment order, that has at least one event, or Nothing when
    ''' no thing has one.
    ''' </summary>
    Private Function GetThingWithAnEvent() As IThing
        Dim result As IThing
        result = Nothing
        If (_Application.Workspace.Environment.Things.Count > 0) Then
            For Each t As IThing In _Application.Workspace.Environment.Things
                If (t.Events.Count > 0) Then
                    result = t
                    Exit For
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' A new when-command needs a thing and an event to point at. With no things, a message is
    ''' shown; with things but no events, GetThingWithAnEvent returns Nothing and a different
    ''' message is shown.
    ''' </summary>
    Private Sub ConditionCommandsContextMenuNewCommand_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If _Application.Workspace.Environment.Things.Count > 0 Then
            Dim thing As IThing
            thing = GetThingWithAnEvent()
            If thing Is Nothing Then
                MsgBox("Add at least one event to a thing.")
                Return
            End If
            Dim mi As Windows.Controls.MenuItem
            mi = sender
            Dim [when] As IWhen
            [when] = mi.Tag
            ' The dialog is seeded with an ExecuteEventCommand aimed at the first thing with an
            ' event and that thing's first event. For example, with things P (no events) and Q
            ' (events E1, E2), the defaults are Q and E1.
            Dim command As ExecuteEventCommand
            command = New ExecuteEventCommand
            command.CommandId = Guid.NewGuid
            command.ThingId = thing.ThingId
            command.EventId = thing.Events(0).EventId
            Dim cDlg As CommandDialog
            cDlg = New CommandDialog
            cDlg.Application = _Application
            cDlg.Command = command
            If cDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Goes through _Application.InsertWhenCommand directly rather than firing an
                ' insert command, passing -1 as the index argument.
                _Application.InsertWhenCommand(cDlg.Command, [when].WhenId, -1)
            End If
        Else
            MsgBox("Add a thing to the environment before adding commands.")
        End If
    End Sub
    Private Sub ConditionConditionsContextMenuNewCondition_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

    End Sub


    ''' <summary>
    ''' Nothing is updated in place. Each call clears the tree and rebuilds it, so every handler and
    ''' context menu is attached again to freshly made nodes. The resulting order under Workspace is
    ''' Conditions, then Background Color, then one node per thing.
    ''' </summary>
    Private Sub RefreshEnvironmentTree()
        EnvironmentTree.Items.Clear()
        Dim tvi As Windows.Controls.TreeViewItem
        Dim cm As Windows.Controls.ContextMenu
        Dim mi As Windows.Controls.MenuItem
        tvi = New Windows.Controls.TreeViewItem
        tvi.Header = "Workspace"
        tvi.IsExpanded = True
        Dim workspaceItem As Windows.Controls.TreeViewItem
        workspaceItem = tvi
        EnvironmentTree.Items.Add(workspaceItem)
        tvi = New Windows.Controls.TreeViewItem
        tvi.Header = "Conditions"
        Dim conditionsItem As Windows.Controls.TreeViewItem
        conditionsItem = tvi
        workspaceItem.Items.Add(conditionsItem)
        If _Application.Selection IsNot Nothing Then
            ' The Conditions group opens only when the selection's runtime type is exactly When.
            If _Application.Selection.GetType.Equals(GetType([When])) Then
                conditionsItem.IsExpanded = True
            End If
        End If
        cm = New Windows.Controls.ContextMenu
        mi = New Windows.Controls.MenuItem
        mi.Header = "New Condition"
        Dim conditionsContextMenuNewConditionSet As Windows.Controls.MenuItem
        conditionsContextMenuNewConditionSet = mi
        cm.Items.Add(conditionsContextMenuNewConditionSet)
        conditionsItem.ContextMenu = cm
        ' The root "New Condition" item creates a when, not a criterion; criteria are added from
        ' each when's "Criteria" node.
        AddHandler conditionsContextMenuNewConditionSet.Click, AddressOf ConditionsContextMenuNewWhen_Click
        If _Application.Workspace.Whens.Count > 0 Then
            Dim whenItem As Windows.Controls.TreeViewItem
            ' Each when becomes a node with a Delete menu and two groups: "Criteria", listing its
            ' conditions, and "Commands", listing its commands. The conditions and commands are
            ' stored as objects in Tag for the handlers above.
            For Each w As IWhen In _Application.Workspace.Whens
                tvi = New Windows.Controls.TreeViewItem
                tvi.Header = w.Name
                tvi.Tag = w
                whenItem = tvi
                conditionsItem.Items.Add(whenItem)
                cm = New Windows.Controls.ContextMenu
                whenItem.ContextMenu = cm
                mi = New Windows.Controls.MenuItem
                mi.Header = "Delete"
                mi.Tag = w
                Dim contextMenuDeleteConditionSet As Windows.Controls.MenuItem
                contextMenuDeleteConditionSet = mi
                cm.Items.Add(contextMenuDeleteConditionSet)
                AddHandler contextMenuDeleteConditionSet.Click, AddressOf ConditionsContextMenuDeleteWhen_Click
                tvi = New Windows.Controls.TreeViewItem
                tvi.Header = "Criteria"
                Dim conditionsSubItem As Windows.Controls.TreeViewItem
                conditionsSubItem = tvi
                whenItem.Items.Add(conditionsSubItem)
                AddHandler whenItem.Selected, AddressOf WhenItem_Selected
                cm = New Windows.Controls.ContextMenu
                conditionsSubItem.ContextMenu = cm
                mi = New Windows.Controls.MenuItem
                mi.Header = "New Criteria"
                mi.Tag = w
                Dim contextMenuNewCondition As Windows.Controls.MenuItem
                contextMenuNewCondition = mi
                cm.Items.Add(contextMenuNewCondition)
                AddHandler contextMenuNewCondition.Click, AddressOf ConditionsContextMenuNewCondition_Click
                If w.Conditions.Count > 0 Then
                    For Each c As ICondition In w.Conditions
                        tvi = New Windows.Controls.TreeViewItem
                        tvi.Header = c.ConditionName
                        tvi.Tag = c
                        Dim conditionSubItem As Windows.Controls.TreeViewItem
                        conditionSubItem = tvi
                        conditionsSubItem.Items.Add(conditionSubItem)
                        AddHandler conditionSubItem.Selected, AddressOf ConditionItem_Selected
                        cm = New Windows.Controls.ContextMenu
                        conditionSubItem.ContextMenu = cm
                        mi = New Windows.Controls.MenuItem
                        mi.Header = "Delete"
                        mi.Tag = c
                        Dim contextMenuDeleteCondition As Windows.Controls.MenuItem
                        contextMenuDeleteCondition = mi
                        cm.Items.Add(contextMenuDeleteCondition)
                        AddHandler contextMenuDeleteCondition.Click, AddressOf ConditionsContextMenuDeleteCondition_Click
                        ' Conditions, and the commands further down, are highlighted when their
                        ' owning when is the selection, matched by reference with Is.
                        If _Application.Selection Is w Then
                            conditionSubItem.Background = _EnvironmentTreeHighlightColor
                        End If
                    Next
                End If
                tvi = New Windows.Controls.TreeViewItem
                tvi.Header = "Commands"
                Dim commandsSubItem As Windows.Controls.TreeViewItem
                commandsSubItem = tvi
                whenItem.Items.Add(commandsSubItem)
                cm = New Windows.Controls.ContextMenu
                mi = New Windows.Controls.MenuItem
                mi.Header = "New Command"
                mi.Tag = w
                Dim contextMenuNewCommand As Windows.Controls.MenuItem
                contextMenuNewCommand = mi
                cm.Items.Add(contextMenuNewCommand)
                commandsSubItem.ContextMenu = cm
                AddHandler contextMenuNewCommand.Click, AddressOf ConditionCommandsContextMenuNewCommand_Click
                If w.Commands.Count > 0 Then
                    For Each c As ICommand In w.Commands
                        tvi = New Windows.Controls.TreeViewItem
                        tvi.Header = c.Name
                        tvi.Tag = c
                        Dim commandSubItem As Windows.Controls.TreeViewItem
                        commandSubItem = tvi
                        commandsSubItem.Items.Add(commandSubItem)
                        AddHandler commandSubItem.Selected, AddressOf WhenCommandItem_Selected
                        cm = New Windows.Controls.ContextMenu
                        commandSubItem.ContextMenu = cm
                        mi = New Windows.Controls.MenuItem
                        mi.Header = "Delete"
                        mi.Tag = c
                        Dim contextMenuDeleteCommand As Windows.Controls.MenuItem
                        contextMenuDeleteCommand = mi
                        cm.Items.Add(contextMenuDeleteCommand)
                        AddHandler contextMenuDeleteCommand.Click, AddressOf ConditionsContextMenuDeleteWhenCommand_Click
                        If _Application.Selection Is w Then
                            commandSubItem.Background = _EnvironmentTreeHighlightColor
                        End If
                    Next
                End If
                ' Selecting a when highlights it and both its groups and expands all three, so its
                ' conditions and commands are visible after the rebuild.
                If _Application.Selection Is w Then
                    whenItem.Background = _EnvironmentTreeHighlightColor
                    conditionsSubItem.Background = _EnvironmentTreeHighlightColor
                    commandsSubItem.Background = _EnvironmentTreeHighlightColor
                    whenItem.IsExpanded = True
                    conditionsSubItem.IsExpanded = True
                    commandsSubItem.IsExpanded = True
                End If
            Next
        End If

        tvi = New Windows.Controls.TreeViewItem
        tvi.Header = "Background Color"
        Dim bgItem As Windows.Controls.TreeViewItem
        bgItem = tvi
        workspaceItem.Items.Add(bgItem)
        ' Background Color is added after the Conditions group, so it sits between the conditions
        ' and the things.
        AddHandler bgItem.Selected, AddressOf LandscapeColorItem_Selected
        If _Application.Workspace.Environment.Things.Count > 0 Then
            Dim thingItem As Windows.Controls.TreeViewItem
            For Each t As IThing In _Application.Workspace.Environment.Things
                Dim selectedThingId As System.Guid
                selectedThingId = Nothing
                If _Application.Selection IsNot Nothing Then
                    ' Only a selection whose runtime type is exactly Thing yields an id here; any
                    ' other selection leaves selectedThingId unset.
                    If _Application.Selection.GetType.Equals(GetType(Thing)) Then
                        selectedThingId = CType(_Application.Selection, IThing).ThingId
                    End If
                End If
                tvi = New Windows.Controls.TreeViewItem
                tvi.Header = t.Name
                ' Thing nodes, and event and event-command nodes below, keep Guid ids in Tag
                ' rather than objects, so their handlers must resolve ids through lookups such as
                ' GetThing and GetEvent.
                tvi.Tag = t.ThingId
                thingItem = tvi
                If _Application.Selection IsNot Nothing Then
                    ' With any selection present, a thing node is expanded only if it is the
                    ' selected thing. With no selection, IsExpanded is not assigned and keeps the
                    ' node's default.
                    thingItem.IsExpanded = (t.ThingId = selectedThingId)
                End If

                cm = New Windows.Controls.ContextMenu

                mi = New Windows.Controls.MenuItem
                mi.Header = "Delete"
                mi.Tag = t.ThingId
                Dim contextMenuDeleteThing As Windows.Controls.MenuItem
                contextMenuDeleteThing = mi

                mi = New Windows.Controls.MenuItem
                mi.Header = "Rename"
                mi.Tag = t.ThingId
                Dim contextmenuRenameThing As Windows.Controls.MenuItem
                contextmenuRenameThing = mi

                ' Rename is added before Delete so the menu lists Rename first, even though Delete
                ' is built first.
                cm.Items.Add(contextmenuRenameThing)
                cm.Items.Add(contextMenuDeleteThing)
                thingItem.ContextMenu = cm
                AddHandler contextMenuDeleteThing.Click, AddressOf ThingTreeItemContextMenuDelete
                AddHandler contextmenuRenameThing.Click, AddressOf ThingTreeItemContextMenuRename


                tvi = New Windows.Controls.TreeViewItem
                ' Location shows X and Z with two decimals. For example, X = 3.14159 and Z = -1.5
                ' give "X=3.14, Z=-1.50".
                tvi.Header = "X=" & String.Format("{0:0.00}", t.Location.X) & ", Z=" & String.Format("{0:0.00}", t.Location.Z)
                Dim locationItem As Windows.Controls.TreeViewItem
                locationItem = tvi
                thingItem.Items.Add(locationItem)
                AddHandler locationItem.Selected, AddressOf LocationTreeItem_Selected


                tvi = New Windows.Controls.TreeViewItem
                ' The state node's header is "Is " plus the state text, and its Tag holds the raw
                ' state value for StateTreeItem_Selected.
                tvi.Header = "Is " & t.State
                tvi.Tag = t.State
                Dim stateItem As Windows.Controls.TreeViewItem

                stateItem = tvi
                thingItem.Items.Add(stateItem)
                AddHandler stateItem.Selected, AddressOf StateTreeItem_Selected

                tvi = New Windows.Controls.TreeViewItem
                tvi.Header = "Events"
                Dim eventsSubItem As Windows.Controls.TreeViewItem
                eventsSubItem = tvi

                ' The thing node is attached to the root only after its location and state
                ' children, and the Events group is appended last, giving the child order
                ' location, state, Events.
                workspaceItem.Items.Add(thingItem)
                thingItem.Items.Add(eventsSubItem)
                '-- set the tree item for the thing and the events sub item to the highlight color
                If t Is _Application.Selection Then
                    thingItem.Background = _EnvironmentTreeHighlightColor
                    eventsSubItem.Background = _EnvironmentTreeHighlightColor
                    locationItem.Background = _EnvironmentTreeHighlightColor
                    stateItem.Background = _EnvironmentTreeHighlightColor
                End If

                cm = New Windows.Controls.ContextMenu
                eventsSubItem.ContextMenu = cm

                mi = New Windows.Controls.MenuItem
                mi.Header = "New Event"
                mi.Tag = t.ThingId
                Dim contextMenuNewEvent As Windows.Controls.MenuItem
                contextMenuNewEvent = mi
                cm.Items.Add(contextMenuNewEvent)
                AddHandler contextMenuNewEvent.Click, AddressOf NewEventItem_Clicked

                AddHandler thingItem.Selected, AddressOf ThingTreeItem_Selected
                If t.Events.Count > 0 Then
                    Dim eventItem As Windows.Controls.TreeViewItem

                    ' Each event gets New Command, Rename and Delete entries, all tagged with the
                    ' EventId, and its commands are listed beneath it.
                    For Each e As IEvent In t.Events

                        tvi = New Windows.Controls.TreeViewItem
                        tvi.Header = e.Name
                        tvi.Tag = e.EventId
                        eventItem = tvi

                        eventsSubItem.Items.Add(eventItem)
                        AddHandler eventItem.Selected, AddressOf EventTreeItem_Selected
                        If t Is _Application.Selection Then
                            eventItem.Background = _EnvironmentTreeHighlightColor
                        End If

                        cm = New Windows.Controls.ContextMenu
                        eventItem.ContextMenu = cm

                        mi = New Windows.Controls.MenuItem
                        mi.Header = "New Command"
                        mi.Tag = e.EventId
                        Dim contextMenuNewCommand As Windows.Controls.MenuItem
                        contextMenuNewCommand = mi
                        cm.Items.Add(contextMenuNewCommand)
                        AddHandler contextMenuNewCommand.Click, AddressOf NewCommandItem_Clicked

                        mi = New Windows.Controls.MenuItem
                        mi.Header = "Rename"
                        mi.Tag = e.EventId
                        Dim contextMenuRenameEvent As Windows.Controls.MenuItem
                        contextMenuRenameEvent = mi
                        cm.Items.Add(contextMenuRenameEvent)
                        AddHandler contextMenuRenameEvent.Click, AddressOf EventTreeItemContextMenuRename

                        mi = New Windows.Controls.MenuItem
                        mi.Header = "Delete"
                        mi.Tag = e.EventId
                        Dim contextMenuDeleteEvent As Windows.Controls.MenuItem
                        contextMenuDeleteEvent = mi
                        cm.Items.Add(contextMenuDeleteEvent)
                        AddHandler contextMenuDeleteEvent.Click, AddressOf EventTreeItemContextMenuDelete

                        ' When the sub-selection's runtime type is exactly Event, every thing's
                        ' Events group is expanded, but only the event whose id matches the
                        ' sub-selection is expanded.
                        If _Application.SubSelection IsNot Nothing Then
                            If _Application.SubSelection.GetType.Equals(GetType([Event])) Then
                                Dim subSelectedEvent As IEvent
                                subSelectedEvent = CType(_Application.SubSelection, IEvent)
                                eventsSubItem.IsExpanded = True
                                eventItem.IsExpanded = (e.EventId = subSelectedEvent.EventId)
                            End If
                        End If
                        If e.Commands.Count > 0 Then
                            For Each c As ICommand In e.Commands
                                Dim commandItem As Windows.Controls.TreeViewItem
                                tvi = New Windows.Controls.TreeViewItem
                                ' The delay is divided by 1000 for display. For example, a Delay
                                ' of 2500 shows as "Name 2.5(s)".
                                tvi.Header = c.Name & " " & ((c.Delay / 1000).ToString()) & "(s)"
                                tvi.Tag = c.CommandId
                                commandItem = tvi
                                eventItem.Items.Add(commandItem)
                                AddHandler commandItem.Selected, AddressOf CommandItem_Clicked

                                ' Commands of the selected thing get the first highlight color;
                                ' the one that is the sub-sub-selection is then repainted with the
                                ' second color, so that one stands out.
                                If t Is _Application.Selection Then
                                    commandItem.Background = _EnvironmentTreeHighlightColor
                                    If c Is _Application.SubSubSelection Then      '-- highlight the selected command
                                        commandItem.Background = _EnvironmentTreeHighlightColor2
                                    End If
                                End If

                                cm = New Windows.Controls.ContextMenu

                                mi = New Windows.Controls.MenuItem
                                mi.Header = "Delete"
                                mi.Tag = c.CommandId
                                Dim contextMenuDeleteCommand As Windows.Controls.MenuItem
                                contextMenuDeleteCommand = mi
                                cm.Items.Add(contextMenuDeleteCommand)
                                AddHandler contextMenuDeleteCommand.Click, AddressOf CommandTreeItemContextMenuDelete
                                commandItem.ContextMenu = cm
                            Next
                        End If
                    Next
                End If
            Next

        End If
    End Sub
    ''' <summary>
    ''' The sender is a visual's canvas whose Tag holds the IVisual; its RepresentId is the id of
    ''' the thing it draws. With no selection, the click goes straight to _Designer.VisualClicked.
    ''' </summary>
    Private Sub Visual_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Dim canvas As Windows.Controls.Canvas
        canvas = sender
        Dim v As IVisual
        v = canvas.Tag
        If _Application.Selection Is Nothing Then
            _Designer.VisualClicked(v.RepresentId)
        Else
            ' A right-button press on the already selected thing's own visual opens its context
            ' menu and marks the event handled.
            If _Application.Selection.GetType.Equals(GetType(Thing)) Then
                Dim t As IThing
                t = _Application.Selection
                If t.ThingId = v.RepresentId Then
                    If e.RightButton = Windows.Input.MouseButtonState.Pressed Then
                        canvas.ContextMenu.IsOpen = True
                        e.Handled = True
                    End If
                End If
            End If
        End If
        ' On a double-click, the selected thing's first event is searched for a command whose Name
        ' equals SetStateCommand.GetName. If one is found, it is passed to ChangeState; otherwise
        ' ChangeState gets only the thing id. Things without events also take the id-only call.
        If e.ClickCount = 2 Then
            If v IsNot Nothing Then
                Dim t As IThing
                t = _Application.Selection
                ' Here the selection is read as a thing without checking its type, unlike the
                ' branch above.
                If t.Events.Count > 0 Then
                    Dim sscommand As SetStateCommand
                    sscommand = Nothing
                    If t.Events(0).Commands.Count > 0 Then
                        For Each command As ICommand In t.Events(0).Commands
                            If command.Name = SetStateCommand.GetName Then
                                sscommand = command
                                Exit For
                            End If
                        Next
                    End If
                    If sscommand Is Nothing Then
                        ChangeState(v.RepresentId)
                    Else
                        ChangeState(v.RepresentId, sscommand)
                    End If
                Else
                    ChangeState(v.RepresentId)
                End If
            End If
        End If
        ' A left-button press selects the visual, records the press point relative to
        ' DesignerCanvas in _MouseDownX and _MouseDownY, and sets _Holding. It then hides the 2D
        ' context menu and marks the event handled.
        If e.LeftButton = Windows.Input.MouseButtonState.Pressed Then
            _Designer.VisualClicked(v.RepresentId)
            Dim p As Windows.Point
            p = e.GetPosition(DesignerCanvas)
            _MouseDownX = p.X
            _MouseDownY = p.Y
            _Holding = True
            Designer2DContextMenu.Visibility = Windows.Visibility.Hidden
            e.Handled = True
        End If
    End Sub
    Private Sub Visual_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Linear search of the environment's things by ThingId through _Designer.Application rather
    ''' than _Application; returns the first match or Nothing.
    ''' </summary>
    Private Function GetThing(ByVal id As Guid) As IThing
        Dim result As IThing
        result = Nothing
        If (_Designer.Application.Workspace.Environment.Things.Count > 0) Then
            For Each t As IThing In _Designer.Application.Workspace.Environment.Things
                If (t.ThingId = id) Then
                    result = t
                    Exit For
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Searches every event of every thing for the id and returns the first match or Nothing.
    ''' </summary>
    Private Function GetEvent(ByVal id As Guid) As IEvent
        Dim result As IEvent
        result = Nothing

        If (_Designer.Application.Workspace.Environment.Things.Count > 0) Then
            For Each t As IThing In _Designer.Application.Workspace.Environment.Things
                If (t.Events.Count > 0) Then
                    Dim found As Boolean
                    found = False
                    For Each e As IEvent In t.Events
                        If (e.EventId = id) Then
                            result = e
                            found = True
                            Exit For
                        End If
                    Next
                    ' Exit For inside the inner loop only leaves the events loop, so this flag is
                    ' what stops the outer scan over things once the event is found.
                    If found Then Exit For
                End If
            Next
        End If
        Return result
    End Function
#End Region
#Region "API"
#End Region
End Class
