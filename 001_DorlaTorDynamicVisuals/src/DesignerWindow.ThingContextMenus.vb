Option Explicit On
Option Infer Off

Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Shapes
Imports System.Windows.Media.Animation

Partial Public Class DesignerWindow
    Inherits System.Windows.Window

#Region "Gui Controls and Panels"

#End Region

#Region "Private Member Variables"
#End Region

    ''' <summary>
    ''' Builds a new SetStateCommand for the thing and shows it in CommandDialog. On OK the command
    ''' is attached to the thing's first event. If the thing has no events yet, the user is first
    ''' asked to name one. A fresh CommandId is generated here and on every application command
    ''' fired below, so each insert is identified separately in the engine.
    ''' </summary>
    Private Sub ChangeState(ByVal thingId As System.Guid)

        Dim dialogCommand As SetStateCommand
        ' The thing is looked up again from the workspace by id rather than passed in, so the
        ' dialog edits against the workspace's current instance.
        Dim thing As IThing = EntityFinder.GetThing(_Application.Workspace, thingId)
        dialogCommand = New SetStateCommand
        dialogCommand.CommandId = Guid.NewGuid
        dialogCommand.ThingId = thing.ThingId
        ' The command's State is seeded with the thing's current state, so the dialog opens
        ' showing the state the thing already has.
        dialogCommand.State = thing.State
        Dim dlg As New CommandDialog()
        dlg.Application = _Application
        dlg.Command = dialogCommand
        dlg.Text = "Add Time-Delayed Change"
        ' Cancelling the dialog leaves the workspace untouched: no event is created and no command
        ' is inserted.
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If thing.Events.Count = 0 Then
                ' InputBox returns an empty string when cancelled, so the Length check below
                ' treats Cancel and an empty name the same way and fires no insert. "OnLoad" is
                ' only the suggested default text.
                Dim newEvent As String = InputBox("Event Name:", "Event Name", "OnLoad")
                If Not newEvent Is Nothing AndAlso newEvent.Length > 0 Then
                    _Application.ApplicationEngine.FireCommand( _
                      New InsertEventApplicationCommand With { _
                          .CommandId = Guid.NewGuid, .Event = newEvent, .ThingId = thing.ThingId})
                End If
            End If
            ' The count is read again here rather than reusing the first check, so an event added
            ' by the insert above counts if it already appears in thing.Events. If the user gave
            ' no name and the thing still has no events, the command from the dialog is dropped.
            If thing.Events.Count > 0 Then
                _Application.ApplicationEngine.FireCommand( _
                        New InsertCommandApplicationCommand With { _
                            .CommandId = Guid.NewGuid, .Command = dlg.Command, .EventId = thing.Events(0).EventId, .ThingId = thing.ThingId})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits a command that already exists. The given SetStateCommand is shown in the dialog. On
    ''' OK, the old command is removed by its CommandId and the dialog's command is inserted into
    ''' the thing's first event. Unlike the other overload, no new CommandId is assigned to the
    ''' SetStateCommand itself and the dialog title is left at its default.
    ''' </summary>
    Private Sub ChangeState(ByVal thingId As System.Guid, ByVal command As SetStateCommand)

        Dim thing As IThing = EntityFinder.GetThing(_Application.Workspace, thingId)
        ' dialogCommand is the same reference as the command argument, so any change the dialog
        ' makes to it in place is also visible through command.
        Dim dialogCommand As SetStateCommand = command
        Dim dlg As New CommandDialog()
        dlg.Application = _Application
        dlg.Command = dialogCommand
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If thing.Events.Count = 0 Then
                Dim newEvent As String = InputBox("Event Name:", "Event Name", "OnLoad")
                If Not newEvent Is Nothing AndAlso newEvent.Length > 0 Then
                    _Application.ApplicationEngine.FireCommand( _
                      New InsertEventApplicationCommand With { _
                          .CommandId = Guid.NewGuid, .Event = newEvent, .ThingId = thing.ThingId})
                End If
            End If
            ' The delete is fired before the insert so that the edited command takes the place of
            ' the original rather than sitting beside it. Both fire only when the thing has at
            ' least one event to insert into.
            If thing.Events.Count > 0 Then
                _Application.ApplicationEngine.FireCommand( _
                        New DeleteCommandApplicationCommand With { _
                            .DeleteCommandId = command.CommandId, .CommandId = Guid.NewGuid})
                _Application.ApplicationEngine.FireCommand( _
                        New InsertCommandApplicationCommand With { _
                            .CommandId = Guid.NewGuid, .Command = dlg.Command, .EventId = thing.Events(0).EventId, .ThingId = thing.ThingId})
            End If
        End If
    End Sub

    Private Sub ThingTreeItemContextMenuDetails(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Switches the property panel to its first tab; the menu item's Tag is not read here.
        PropertyTabs.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Builds the right-click menu for one thing's canvas and assigns it to icon.ContextMenu. A
    ''' Nothing icon is skipped entirely. The menu is rebuilt from the current workspace each time
    ''' this runs, so its check marks and event lists reflect the state at that moment. The menu is
    ''' not kept in sync afterwards.
    ''' </summary>
    Private Sub InitializeThingContextMenus(ByVal icon As Canvas, ByVal thing As IThing)

        If Not icon Is Nothing Then

            ' Every item shares this 22-unit height. The same value is reused as a top margin on
            ' some items to leave a gap above them in the menu.
            Dim commandHeight As Double = 22
            Dim cm As New ContextMenu
            Dim srcCvt As New ImageSourceConverter

            Dim m_deleteMenu As MenuItem
            m_deleteMenu = New MenuItem
            m_deleteMenu.Header = "Delete"
            ' The Tag of each per-thing item carries the ThingId so the shared click handlers can
            ' tell which thing the menu belongs to.
            m_deleteMenu.Tag = thing.ThingId
            m_deleteMenu.Height = commandHeight
            m_deleteMenu.VerticalAlignment = VerticalAlignment.Center
            m_deleteMenu.Icon = GetDeleteIcon()
            ' The 22-unit top margin separates Delete from the z-order items above it. Details
            ' gets the same margin below.
            m_deleteMenu.Margin = New Thickness(0, commandHeight, 0, 0)
            AddHandler m_deleteMenu.Click, AddressOf ThingTreeItemContextMenuDelete

            Dim m_detailsMenu As MenuItem
            m_detailsMenu = New MenuItem
            m_detailsMenu.Header = "Details"
            m_detailsMenu.Tag = thing.ThingId
            m_detailsMenu.Height = commandHeight
            m_detailsMenu.VerticalAlignment = VerticalAlignment.Center
            m_detailsMenu.Margin = New Thickness(0, commandHeight, 0, 0)
            AddHandler m_detailsMenu.Click, AddressOf ThingTreeItemContextMenuDetails

            Dim m_renameMenu As MenuItem
            m_renameMenu = New MenuItem
            m_renameMenu.Header = "Rename"
            m_renameMenu.Tag = thing.ThingId
            m_renameMenu.Height = commandHeight
            m_renameMenu.VerticalAlignment = VerticalAlignment.Center
            m_renameMenu.Icon = GetRenameIcon()
            AddHandler m_renameMenu.Click, AddressOf ThingTreeItemContextMenuRename

            Dim m_stateChangedMenu As MenuItem
            m_stateChangedMenu = New MenuItem
            m_stateChangedMenu.Header = "Add time-delayed change"
            m_stateChangedMenu.Tag = thing.ThingId
            m_stateChangedMenu.Height = commandHeight
            m_stateChangedMenu.VerticalAlignment = VerticalAlignment.Center
            AddHandler m_stateChangedMenu.Click, AddressOf ThingContextMenuStateChange

            Dim m_stateChangedToMenuHeader As MenuItem
            m_stateChangedToMenuHeader = New MenuItem
            m_stateChangedToMenuHeader.Header = "Initial State"
            m_stateChangedToMenuHeader.Tag = thing.ThingId
            m_stateChangedToMenuHeader.Height = commandHeight
            m_stateChangedToMenuHeader.VerticalAlignment = VerticalAlignment.Center

            ' A thing whose States is Nothing or empty still gets the "Initial State" header, just
            ' with no sub-items.
            If (Not (thing.States Is Nothing)) AndAlso (thing.States.Count > 0) Then
                ' One checkable item is created per state name. Each item's icon is a preview of
                ' the thing drawn in that state, unless graphics are degraded.
                For Each state As String In thing.States
                    Dim m_stateChangedToMenuItem As New MenuItem
                    m_stateChangedToMenuItem.Header = state
                    m_stateChangedToMenuItem.Tag = thing.ThingId
                    m_stateChangedToMenuItem.IsCheckable = True
                    m_stateChangedToMenuItem.Height = commandHeight
                    m_stateChangedToMenuItem.VerticalAlignment = VerticalAlignment.Center
                    ' When DegradeGraphics is set, no preview is built at all, which avoids
                    ' loading a visual for every state of every thing.
                    If Not My.Settings.DegradeGraphics Then
                        Dim mi As New Viewbox()
                        mi.Width = 24
                        mi.Height = 24
                        ' If the thing has no XAML, or XamlAcceptor rejects it, the preview comes
                        ' from the resource library for that state. Otherwise the thing's own XAML
                        ' is used, and in that case every state item shows the same custom visual.
                        If String.IsNullOrEmpty(thing.XAML) OrElse Not XamlAcceptor.AcceptXaml(thing.XAML) Then
                            mi.Child = _ResourceEngine.GetVisualWpf(thing.LibraryId, thing.LibraryItemName, state, Nothing)
                        Else
                            Dim x As String = thing.XAML
                            If x.Contains("<abrv />") Then
                                ' Text preprocessing for XAML carrying the "<abrv />" marker: the
                                ' marker is removed and each "<RWH" prefix is widened. For
                                ' example, "<RWH Fill=..." becomes "<Rectangle Width="1"
                                ' Height="1" Fill=...", which yields a 1×1 Rectangle element
                                ' before parsing.
                                x = x.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                            End If
                            Dim s As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(x))
                            ' CType to UIElement throws InvalidCastException if the XAML's root
                            ' element is not a UIElement. XamlReader.Load throws on malformed
                            ' markup.
                            mi.Child = CType(Markup.XamlReader.Load(s), UIElement)
                            s.Close()
                        End If
                        m_stateChangedToMenuItem.Icon = mi
                    End If
                    ' Only the item whose name equals the thing's current State is checked. If
                    ' State matches none of them, no item is checked.
                    m_stateChangedToMenuItem.IsChecked = (thing.State = state)
                    m_stateChangedToMenuHeader.Items.Add(m_stateChangedToMenuItem)
                    AddHandler m_stateChangedToMenuItem.Click, AddressOf ThingContextMenuSetState_Click
                Next state
            End If

            Dim m_triggerEventMenuHeader As MenuItem
            m_triggerEventMenuHeader = New MenuItem
            m_triggerEventMenuHeader.Header = "Trigger Event"
            m_triggerEventMenuHeader.Tag = thing.ThingId
            m_triggerEventMenuHeader.Height = commandHeight
            m_triggerEventMenuHeader.VerticalAlignment = VerticalAlignment.Center

            ' The Trigger Event submenu lists every thing in the environment, including the menu's
            ' own thing, that has at least one event. Each such thing gets a parent item named
            ' after it, and each of its events becomes a checkable child.
            If _Application.Workspace.Environment.Things.Count > 0 Then
                For Each t As IThing In _Application.Workspace.Environment.Things
                    If t.Events.Count > 0 Then
                        Dim vb As New Viewbox()
                        vb.Width = 20
                        vb.Height = 20
                        Dim vbox As Viewbox = vb
                        If String.IsNullOrEmpty(t.XAML) OrElse Not XamlAcceptor.AcceptXaml(t.XAML) Then
                            vbox.Child = _ResourceEngine.GetVisualWpf(t.LibraryId, t.LibraryItemName, t.State, Nothing)
                        Else
                            ' In this list, custom XAML that carries the "<abrv />" marker is not
                            ' preprocessed. Instead the Viewbox is left without a child, so that
                            ' thing's entry has an empty icon.
                            If Not t.XAML.Contains("<abrv />") Then
                                Dim s As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(t.XAML))
                                vbox.Child = CType(Markup.XamlReader.Load(s), UIElement)
                                s.Close()
                            End If
                        End If
                        Dim m_eventParentMenu As New MenuItem()
                        m_eventParentMenu.Header = t.Name
                        m_eventParentMenu.Height = commandHeight
                        m_eventParentMenu.VerticalAlignment = VerticalAlignment.Center
                        m_eventParentMenu.Icon = vbox
                        Dim m_eventParentMenuItem As MenuItem = m_eventParentMenu
                        m_triggerEventMenuHeader.Items.Add(m_eventParentMenuItem)

                        For Each ev As IEvent In t.Events
                            Dim m_eventMenuItem As New MenuItem
                            m_eventMenuItem.Header = ev.Name
                            m_eventMenuItem.IsCheckable = True
                            m_eventMenuItem.Height = commandHeight
                            m_eventMenuItem.VerticalAlignment = VerticalAlignment.Center

                            m_eventParentMenuItem.Items.Add(m_eventMenuItem)

                            ' The item's check mark, handler and Tag depend on
                            ' HasExecuteEventCommand for this thing and the listed event. When it
                            ' returns True, the item is checked, routed to the HasEvent handler,
                            ' and tagged with the id from GetExecuteEventCommandId. Otherwise it
                            ' is unchecked, routed to the plain handler, and tagged with the
                            ' IEvent itself. The two handlers therefore receive different Tag
                            ' types.
                            If HasExecuteEventCommand(thing, ev.EventId) Then
                                AddHandler m_eventMenuItem.Click, AddressOf ThingContextMenuTriggerEventHasEvent_Click
                                m_eventMenuItem.Tag = GetExecuteEventCommandId(thing.Events(0), ev.EventId)
                                m_eventMenuItem.IsChecked = True
                            Else
                                AddHandler m_eventMenuItem.Click, AddressOf ThingContextMenuTriggerEvent_Click
                                m_eventMenuItem.Tag = ev
                                m_eventMenuItem.IsChecked = False
                            End If

                        Next ev
                    End If
                Next t
            End If

            Dim m_captionMenu As MenuItem
            m_captionMenu = New MenuItem
            m_captionMenu.Header = "Add Caption"
            m_captionMenu.Height = commandHeight
            m_captionMenu.VerticalAlignment = VerticalAlignment.Center
            AddHandler m_captionMenu.Click, AddressOf NarrateContextMenuNarrate_Clicked

            ' In the Nudge and Clone submenus the variable names do not match the headers. It is
            ' the Header and the handler that decide behaviour: Up→NudgeUp/CloneUp,
            ' Down→NudgeDown/CloneDown, Left→NudgeLeft/CloneLeft, Right→NudgeRight/CloneRight.
            Dim m_nudgeMenu As MenuItem
            m_nudgeMenu = New MenuItem
            m_nudgeMenu.Header = "Nudge"
            m_nudgeMenu.Height = commandHeight
            m_nudgeMenu.VerticalAlignment = VerticalAlignment.Center

            Dim m_nudgeLeftMenu As MenuItem
            m_nudgeLeftMenu = New MenuItem
            m_nudgeLeftMenu.Header = "Up"
            m_nudgeLeftMenu.Height = commandHeight
            m_nudgeLeftMenu.VerticalAlignment = VerticalAlignment.Center
            m_nudgeLeftMenu.Icon = GetUpArrowIcon()
            AddHandler m_nudgeLeftMenu.Click, AddressOf NudgeUp

            Dim m_nudgeRightMenu As MenuItem
            m_nudgeRightMenu = New MenuItem
            m_nudgeRightMenu.Header = "Down"
            m_nudgeRightMenu.Height = commandHeight
            m_nudgeRightMenu.VerticalAlignment = VerticalAlignment.Center
            m_nudgeRightMenu.Icon = GetDownArrowIcon()
            AddHandler m_nudgeRightMenu.Click, AddressOf NudgeDown

            Dim m_nudgeUpMenu As MenuItem
            m_nudgeUpMenu = New MenuItem
            m_nudgeUpMenu.Header = "Left"
            m_nudgeUpMenu.Height = commandHeight
            m_nudgeUpMenu.VerticalAlignment = VerticalAlignment.Center
            m_nudgeUpMenu.Icon = GetLeftArrowIcon()
            AddHandler m_nudgeUpMenu.Click, AddressOf NudgeLeft

            Dim m_nudgeDownMenu As MenuItem
            m_nudgeDownMenu = New MenuItem
            m_nudgeDownMenu.Header = "Right"
            m_nudgeDownMenu.Height = commandHeight
            m_nudgeDownMenu.VerticalAlignment = VerticalAlignment.Center
            m_nudgeDownMenu.Icon = GetRightArrowIcon()
            AddHandler m_nudgeDownMenu.Click, AddressOf NudgeRight

            ' Submenu items appear in insertion order: Up, Down, Left, Right.
            m_nudgeMenu.Items.Add(m_nudgeLeftMenu)
            m_nudgeMenu.Items.Add(m_nudgeRightMenu)
            m_nudgeMenu.Items.Add(m_nudgeUpMenu)
            m_nudgeMenu.Items.Add(m_nudgeDownMenu)

            Dim m_cloneMenu As MenuItem
            m_cloneMenu = New MenuItem
            m_cloneMenu.Header = "Clone"
            m_cloneMenu.Height = commandHeight
            m_cloneMenu.VerticalAlignment = VerticalAlignment.Center

            Dim m_cloneLeftMenu As MenuItem
            m_cloneLeftMenu = New MenuItem
            m_cloneLeftMenu.Header = "Up"
            m_cloneLeftMenu.Height = commandHeight
            m_cloneLeftMenu.VerticalAlignment = VerticalAlignment.Center
            m_cloneLeftMenu.Icon = GetUpArrowIcon()
            AddHandler m_cloneLeftMenu.Click, AddressOf CloneUp

            Dim m_cloneRightMenu As MenuItem
            m_cloneRightMenu = New MenuItem
            m_cloneRightMenu.Header = "Down"
            m_cloneRightMenu.Height = commandHeight
            m_cloneRightMenu.VerticalAlignment = VerticalAlignment.Center
            m_cloneRightMenu.Icon = GetDownArrowIcon()
            AddHandler m_cloneRightMenu.Click, AddressOf CloneDown

            Dim m_cloneUpMenu As MenuItem
            m_cloneUpMenu = New MenuItem
            m_cloneUpMenu.Header = "Left"
            m_cloneUpMenu.Height = commandHeight
            m_cloneUpMenu.VerticalAlignment = VerticalAlignment.Center
            m_cloneUpMenu.Icon = GetLeftArrowIcon()
            AddHandler m_cloneUpMenu.Click, AddressOf CloneLeft

            Dim m_cloneDownMenu As MenuItem
            m_cloneDownMenu = New MenuItem
            m_cloneDownMenu.Header = "Right"
            m_cloneDownMenu.Height = commandHeight
            m_cloneDownMenu.VerticalAlignment = VerticalAlignment.Center
            m_cloneDownMenu.Icon = GetRightArrowIcon()
            AddHandler m_cloneDownMenu.Click, AddressOf CloneRight

            m_cloneMenu.Items.Add(m_cloneLeftMenu)
            m_cloneMenu.Items.Add(m_cloneRightMenu)
            m_cloneMenu.Items.Add(m_cloneUpMenu)
            m_cloneMenu.Items.Add(m_cloneDownMenu)

            Dim m_bringToFrontMenu As MenuItem
            m_bringToFrontMenu = New MenuItem
            m_bringToFrontMenu.Header = "Bring To Front"
            m_bringToFrontMenu.Height = commandHeight
            m_bringToFrontMenu.VerticalAlignment = VerticalAlignment.Center
            m_bringToFrontMenu.Icon = GetBringToFrontIcon()
            ' The top margin puts a gap between the Nudge/Clone group and the four z-order
            ' commands.
            m_bringToFrontMenu.Margin = New Thickness(0, commandHeight, 0, 0)
            AddHandler m_bringToFrontMenu.Click, AddressOf ThingContextMenuBringToFront_Clicked

            Dim m_bringForwardMenu As MenuItem
            m_bringForwardMenu = New MenuItem
            m_bringForwardMenu.Header = "Bring Forward"
            m_bringForwardMenu.Height = commandHeight
            m_bringForwardMenu.VerticalAlignment = VerticalAlignment.Center
            m_bringForwardMenu.Icon = GetBringForwardIcon()
            AddHandler m_bringForwardMenu.Click, AddressOf ThingContextMenuBringForward_Clicked

            Dim m_sendBackwardMenu As MenuItem
            m_sendBackwardMenu = New MenuItem
            m_sendBackwardMenu.Header = "Send Backward"
            m_sendBackwardMenu.Height = commandHeight
            m_sendBackwardMenu.VerticalAlignment = VerticalAlignment.Center
            m_sendBackwardMenu.Icon = GetSendBackwardIcon()
            AddHandler m_sendBackwardMenu.Click, AddressOf ThingContextMenuSendBackward_Clicked

            Dim m_sendToBackMenu As MenuItem
            m_sendToBackMenu = New MenuItem
            m_sendToBackMenu.Header = "Send To Back"
            m_sendToBackMenu.Height = commandHeight
            m_sendToBackMenu.VerticalAlignment = VerticalAlignment.Center
            m_sendToBackMenu.Icon = GetSendToBackIcon()
            AddHandler m_sendToBackMenu.Click, AddressOf ThingContextMenuSendToBack_Clicked

            ' Top-level order of the menu is: state items, the time-delayed change, Trigger Event,
            ' Nudge, Clone, the four z-order commands, then Delete and Details. Items that are
            ' built but not added here never appear in the menu.
            cm.Items.Add(m_stateChangedToMenuHeader)
            cm.Items.Add(m_stateChangedMenu)
            cm.Items.Add(m_triggerEventMenuHeader)
            cm.Items.Add(m_nudgeMenu)
            cm.Items.Add(m_cloneMenu)
            cm.Items.Add(m_bringToFrontMenu)
            cm.Items.Add(m_bringForwardMenu)
            cm.Items.Add(m_sendBackwardMenu)
            cm.Items.Add(m_sendToBackMenu)
            cm.Items.Add(m_deleteMenu)
            cm.Items.Add(m_detailsMenu)
            icon.ContextMenu = cm
            Panel.SetZIndex(cm, 100601)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole 2-D designer surface. It clears the old visuals and repaints the
    ''' landscape colour. Then it creates one canvas per designer visual, wires its events and
    ''' context menu, and draws selection extras: the halo, the time-delayed-change button, movement
    ''' paths with waypoints, and the caption menu. Because everything is recreated, this can be
    ''' called repeatedly after any workspace change.
    ''' </summary>
    Public Overloads Sub InitializeView()
        Dim obsoleteVisuals As New List(Of Object)
        Dim selectedCanvas As UIElement = Nothing
        SelectionHalo.Visibility = Visibility.Collapsed
        ' Clearing only runs when the canvas has more than one child. Menu controls and the
        ' Rectangle named SelectionHalo are kept. Everything else is removed, including the
        ' button, lines and waypoint ellipses added by an earlier call.
        If DesignerCanvas.Children.Count > 1 Then
            ' Children are collected first and removed afterwards, because removing from
            ' DesignerCanvas.Children while enumerating it would throw.
            For Each child As Object In DesignerCanvas.Children
                ' The check compares exact types, so only controls whose runtime type is exactly
                ' Menu survive; a subclass of Menu would be removed.
                If Not child.GetType.Equals(GetType(System.Windows.Controls.Menu)) Then
                    Dim isVisual As Boolean = True
                    If child.GetType.Equals(GetType(Rectangle)) Then
                        If CType(child, Rectangle).Name = "SelectionHalo" Then
                            isVisual = False
                        End If
                    End If
                    If isVisual = True Then
                        obsoleteVisuals.Add(child)
                    End If
                End If
            Next child
            If obsoleteVisuals.Count > 0 Then
                For Each v As Object In obsoleteVisuals
                    DesignerCanvas.Children.Remove(CType(v, UIElement))
                Next v
            End If
        End If

        If Not _Designer Is Nothing Then
            Dim b As Viewer.Color = _Designer.Application.Workspace.Environment.Landscape.Color
            ' Copies the landscape colour channel by channel into a WPF colour, with alpha
            ' included, so a transparent landscape stays transparent.
            DesignerCanvas.Background = New SolidColorBrush(System.Windows.Media.Color.FromArgb(b.A, b.R, b.G, b.B))

            If _Designer.Visuals.Count > 0 Then

                Dim deadVisuals As New List(Of IVisual)

                For Each v As IVisual In _Designer.Visuals

                    ' A visual whose RepresentId no longer resolves to a thing is recorded as dead
                    ' and skipped. Dead visuals are removed from _Designer.Visuals only after the
                    ' loop, since the collection cannot change while it is being enumerated.
                    Dim t As IThing = GetThing(v.RepresentId)
                    If t Is Nothing Then
                        deadVisuals.Add(v)
                        Continue For
                    End If

                    Dim box As Canvas = Nothing
                    ' Uses the same source choice as the context menu previews, with the hint text
                    ' passed to the library. Here the loaded XAML is cast to Canvas, so custom
                    ' XAML whose root is not a Canvas raises InvalidCastException.
                    If String.IsNullOrEmpty(t.XAML) OrElse Not XamlAcceptor.AcceptXaml(t.XAML) Then
                        box = _ResourceEngine.GetVisualWpf(t.LibraryId, t.LibraryItemName, t.State, "Double-click to edit text.")
                    Else
                        Dim x As String = t.XAML
                        If x.Contains("<abrv />") Then
                            x = x.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                        End If
                        Dim s As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(x))
                        box = CType(Markup.XamlReader.Load(s), Canvas)
                        s.Close()
                    End If
                    ' thing.Tag keeps the canvas built for the thing. The selection code further
                    ' down reads it back to size and place the halo, so this loop must run first.
                    t.Tag = box
                    ' Removing before adding keeps each handler attached once, even though the
                    ' view is rebuilt many times for the same thing objects.
                    RemoveHandler t.LocationChanged, AddressOf ThingLocation_Changed
                    RemoveHandler t.StateChanged, AddressOf ThingState_Changed
                    AddHandler t.LocationChanged, AddressOf ThingLocation_Changed
                    AddHandler t.StateChanged, AddressOf ThingState_Changed

                    If Not box Is Nothing Then

                        ' The canvas Tag points back to its IVisual, so the mouse handlers can
                        ' find which visual was hit.
                        box.Tag = v
                        box.ToolTip = t.Name
                        ' The visual is centred on the thing's location, with the Z coordinate
                        ' used as the vertical screen axis. For example, X=200 with Width=50 gives
                        ' Left=175.
                        Canvas.SetLeft(box, GetThing(v.RepresentId).Location.X - box.Width / 2)
                        Canvas.SetTop(box, GetThing(v.RepresentId).Location.Z - box.Height / 2)
                        AddHandler box.MouseDown, AddressOf Visual_MouseDown
                        AddHandler box.MouseUp, AddressOf Visual_MouseUp

                        DesignerCanvas.Children.Add(box)
                        InitializeThingContextMenus(box, t)

                        ' The canvas is remembered as the selected one only when the thing is the
                        ' very same object as the current selection.
                        If (Not _Application.Selection Is Nothing) Then
                            If t Is _Application.Selection Then
                                selectedCanvas = box
                            End If
                        End If

                    End If

                Next v

                If deadVisuals.Count > 0 Then
                    For Each v As IVisual In deadVisuals
                        _Designer.Visuals.Remove(v)
                    Next v
                End If

            End If
        End If

        If _Application.Selection Is Nothing Then
            SelectionHalo.Visibility = Visibility.Collapsed
        Else
            Dim isThing As Boolean = False
            ' Only a selection whose runtime type is exactly Thing gets the halo, button, paths
            ' and captions. Any other selection gets none of them.
            If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
                isThing = True
            End If

            If isThing Then
                Dim thing As IThing = CType(_Application.Selection, IThing)
                Dim ev As IEvent = Nothing

                Dim selection As Canvas = CType(thing.Tag, Canvas)

                ' A new button is created on each rebuild and added to the canvas. The previous
                ' one is removed by the clearing step at the top, because it is not a Menu.
                ' _ThingStateChangeButton is pointed at this newest one.
                Dim animationButton As Button
                Dim animationButtonText As New Button
                animationButtonText.Content = GetAnimationButtonHeader()
                animationButtonText.FontSize = 12.0#
                animationButtonText.FontWeight = FontWeights.ExtraBold
                animationButton = animationButtonText

                ' The caption menu is emptied here and refilled only from the narrate commands of
                ' the chosen event, so old captions never linger.
                DesignerNarrationMenu.Items.Clear()

                SelectionHalo.Visibility = Visibility.Visible
                ' This z-index is set far above every other value used here (100605 for the
                ' designer menu, 100001 for the caption menu), so the halo stays on top.
                Panel.SetZIndex(SelectionHalo, 1000000)
                Canvas.SetLeft(SelectionHalo, thing.Location.X - selection.Width / 2)
                Canvas.SetTop(SelectionHalo, thing.Location.Z - selection.Height / 2)

                If (Not selectedCanvas Is Nothing) AndAlso selectedCanvas.GetType.Equals(GetType(Canvas)) Then
                    Dim s As Canvas = CType(selectedCanvas, Canvas)
                    ' The halo matches the selected canvas when both sides exceed 1. A canvas of 1
                    ' or less on either side, such as a 1×1 placeholder, gets a 50×50 halo
                    ' instead. If no selected canvas was found, the halo keeps its previous size.
                    If s.Width > 1 And s.Height > 1 Then
                        SelectionHalo.Width = s.Width
                        SelectionHalo.Height = s.Height
                    Else
                        SelectionHalo.Width = 50
                        SelectionHalo.Height = 50
                    End If
                End If

                _ThingStateChangeButton = animationButton
                animationButton.ToolTip = "Add time-delayed change"
                AddHandler animationButton.Click, AddressOf ThingStateChange_MouseDown
                ' The button sits 24 units left of the halo's left edge, aligned with its top.
                Canvas.SetLeft(animationButton, Canvas.GetLeft(SelectionHalo) - 24)
                Canvas.SetTop(animationButton, Canvas.GetTop(SelectionHalo))
                DesignerCanvas.Children.Add(animationButton)

                ' The event drawn is the sub-selection when there is one, assumed to be an IEvent.
                ' Otherwise it is the thing's first event. With neither, no path or captions are
                ' drawn.
                If (Not _Application.SubSelection Is Nothing) Then
                    ev = CType(_Application.SubSelection, IEvent)
                Else
                    If thing.Events.Count > 0 Then
                        ev = thing.Events(0)
                    End If
                End If
                If (Not ev Is Nothing) Then
                    ' Movement commands are drawn as a chain starting at the thing's location.
                    ' Each line runs from the current point to the command's target, which then
                    ' becomes the current point. For example, start (100,100) with moves to
                    ' (200,100) and then (200,300) draws (100,100)-(200,100) and then
                    ' (200,100)-(200,300). Other command names are ignored.
                    Dim startX As Double = thing.Location.X
                    Dim startY As Double = thing.Location.Z
                    If ev.Commands.Count > 0 Then
                        For Each c As ICommand In ev.Commands
                            Select Case c.Name
                                Case MoveThingCommand.GetName

                                    Dim movement As MoveThingCommand = CType(c, MoveThingCommand)

                                    Dim line As New Line()

                                    line.X1 = startX
                                    line.Y1 = startY
                                    line.X2 = movement.Point.X
                                    line.Y2 = movement.Point.Z
                                    line.Fill = _LineBrush
                                    line.StrokeThickness = 2.0#
                                    line.Stroke = _LineBrush

                                    DesignerCanvas.Children.Add(line)
                                    ' Adding the difference leaves startX equal to the target X,
                                    ' and the next line is the same for Y. The next segment
                                    ' therefore begins where this one ended.
                                    startX += (movement.Point.X - startX)
                                    startY += (movement.Point.Z - startY)

                                    Dim endball As New Ellipse
                                    endball.Height = CType(_WayPointHeight, Double)
                                    endball.Width = CType(_WayPointWidth, Double)
                                    endball.Fill = _WayPointBrush
                                    ' The waypoint carries the command's id, so drag and delete
                                    ' handlers can find the MoveThingCommand it stands for.
                                    endball.Tag = movement.CommandId

                                    DesignerCanvas.Children.Add(endball)

                                    ' The backslash is integer division, so the centring offset is
                                    ' whole. For example, a width of 9 gives an offset of 4, not
                                    ' 4.5.
                                    Canvas.SetLeft(endball, movement.Point.X - _WayPointWidth \ 2)
                                    Canvas.SetTop(endball, movement.Point.Z - _WayPointHeight \ 2)

                                    AddHandler endball.MouseDown, AddressOf WayPoint_MouseDown
                                    AddHandler endball.MouseUp, AddressOf WayPoint_MouseUp

                                    Dim endballMenu As New ContextMenu
                                    endball.ContextMenu = endballMenu

                                    Dim deleteEndBallMenuItem As MenuItem
                                    deleteEndBallMenuItem = New MenuItem
                                    deleteEndBallMenuItem.Header = "Delete"
                                    deleteEndBallMenuItem.Icon = GetDeleteIcon()
                                    deleteEndBallMenuItem.Tag = movement.CommandId
                                    endballMenu.Items.Add(deleteEndBallMenuItem)
                                    AddHandler deleteEndBallMenuItem.Click, AddressOf DeleteEndBallMenuItem_Click

                                Case NarrateCommand.GetName
                                    Dim narrateCommand As NarrateCommand = CType(c, NarrateCommand)

                                    Dim caption As New MenuItem
                                    ' The menu header shows SampleText of the caption, while the
                                    ' tooltip shows the full text. The Tag holds the command id
                                    ' for the click handler.
                                    caption.Header = SampleText(narrateCommand.Text)
                                    caption.Tag = c.CommandId
                                    caption.ToolTip = narrateCommand.Text
                                    Dim narration As MenuItem = caption

                                    AddHandler narration.Click, AddressOf NarrationMenuItem_MouseDown
                                    DesignerNarrationMenu.Items.Add(narration)
                            End Select
                        Next c
                    End If

                End If

            End If

        End If

        ' The caption menu is placed 48 units right of the selected thing's location. It is shown
        ' only for a Thing selection, and the check below collapses it in every other case.
        If (Not _Application.Selection Is Nothing) AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            Dim t As IThing = CType(_Application.Selection, IThing)
            Canvas.SetLeft(DesignerNarrationMenu, t.Location.X + 48.0#)
            Canvas.SetTop(DesignerNarrationMenu, t.Location.Z)
            DesignerNarrationMenu.Visibility = Visibility.Visible
        End If

        Panel.SetZIndex(Designer2DContextMenu, 100605)
        Panel.SetZIndex(DesignerNarrationMenu, 100001)

        If (_Application.Selection Is Nothing) OrElse Not _Application.Selection.GetType.Equals(GetType(Thing)) Then
            DesignerNarrationMenu.Visibility = Visibility.Collapsed
        End If

    End Sub

End Class
