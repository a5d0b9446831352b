' Keeps the designer window in step with the application model: each application event re-reads
' the workspace into the environment tree and the 2D canvas, and user clicks go back as
' application commands through the application engine. RefreshView redraws the selected thing's
' halo, state button, movement lines, way points and narration menu, clearing the earlier
' way-point drawings first. The toolbox and the event and command lists turn list selections into
' library ids, sub-selections and sub-sub-selections. Context-menu handlers read ids and events
' from MenuItem tags, and the trigger-event flow inserts a placeholder command before a dialog can
' replace it.
Imports System.Windows.Controls
Imports System.Windows.Shapes
Imports System.Windows.Media
Imports System.Windows.Markup
Imports System.Windows.Input
Imports ICommand = DorlaTor.DynamicVisuals.Viewer.ICommand
Imports System.Windows
Imports System.Windows.Media.Media3D

Partial Public Class DesignerWindow
  Inherits System.Windows.Window

  ''' <summary>
  ''' Only the first added item counts; if the change only removes items, the toolbox gets
  ''' Guid.Empty as its library id.
  ''' </summary>
  Private Sub ToolboxCategories_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ToolboxCategories.SelectionChanged
    Dim libraryId As Guid = Nothing
    If e.AddedItems.Count > 0 Then
      Dim item = CType(e.AddedItems(0), ListBoxItem)
      libraryId = item.Tag
    End If
    _Toolbox.LibraryId = libraryId
  End Sub

#Region "Application"

  ''' <summary>
  ''' Reinitializes the resource engine and then rebuilds the toolbox, so the new library shows up
  ''' before the user is told about it.
  ''' </summary>
  Private Sub _Application_AddedLibrary(application As IApplication, library As Library) Handles _Application.AddedLibrary
    InitializeResourceEngine()
    InitializeToolbox()
    MsgBox("A new library is available in the toolbox.")
  End Sub

  ''' <summary>
  ''' Rearranging or starting a workspace fully reinitializes the view, while deletions below only
  ''' refresh it.
  ''' </summary>
  Private Sub _Application_ArrangementChanged(application As IApplication) Handles _Application.ArrangementChanged
    RefreshEnvironmentTree()
    InitializeView()
  End Sub

  Private Sub _Application_CreatedNewWorkspace(application As IApplication) Handles _Application.CreatedNewWorkspace
    RefreshEnvironmentTree()
    InitializeView()
  End Sub

  Private Sub _Application_DeletedCommand(application As IApplication) Handles _Application.DeletedCommand
    RefreshEnvironmentTree()
    RefreshView()
  End Sub

  ''' <summary>
  ''' Conditions, whens and when-commands are not drawn on the 2D canvas, so these handlers rebuild
  ''' only the environment tree.
  ''' </summary>
  Private Sub _Application_DeletedCondition(application As IApplication) Handles _Application.DeletedCondition
    RefreshEnvironmentTree()
  End Sub

  Private Sub _Application_DeletedEvent(application As IApplication) Handles _Application.DeletedEvent
    RefreshEnvironmentTree()
    RefreshView()
  End Sub

  Private Sub _Application_DeletedThing(application As IApplication) Handles _Application.DeletedThing
    RefreshEnvironmentTree()
    RefreshView()
  End Sub

  Private Sub _Application_DeletedWhen(application As IApplication) Handles _Application.DeletedWhen
    RefreshEnvironmentTree()
  End Sub

  Private Sub _Application_DeletedWhenCommand(application As IApplication) Handles _Application.DeletedWhenCommand
    RefreshEnvironmentTree()
  End Sub

  ''' <summary>
  ''' A command that is still an UndefinedCommand placeholder is first made the sub-sub-selection,
  ''' then opened in CommandDialog so the user can define it.
  ''' </summary>
  Private Sub _Application_InsertedCommand(application As IApplication, command As ICommand) Handles _Application.InsertedCommand

    If command IsNot Nothing AndAlso command.GetType.Equals(GetType(UndefinedCommand)) Then
      'Open Command dialog and defined command

      _Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = System.Guid.NewGuid, .SubSubSelection = command})

      Dim dialog As New CommandDialog With {.Application = _Application, .Command = command}

      ' The owning event is looked up before the dialog opens, so the placeholder's position can
      ' be read from its command list.
      Dim thisThingEvent = EntityFinder.GetEventOfCommand(_Application.Workspace, command.CommandId)

      Dim insertCommand As InsertCommandApplicationCommand
      Dim deleteCommand As DeleteCommandApplicationCommand

      ' AndAlso short-circuits, so the dialog opens only when both a selection and a sub-selection
      ' exist; the casts below expect them to be a thing and an event.
      If _Application.Selection IsNot Nothing AndAlso _Application.SubSelection IsNot Nothing AndAlso dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then

        ' InsertIndex is the placeholder's current index, for example 2 in [a, b, placeholder, c],
        ' so the defined command is meant to take the placeholder's slot.
        insertCommand = New InsertCommandApplicationCommand With {.Command = dialog.Command, .ThingId = CType(_Application.Selection, IThing).ThingId, .EventId = CType(_Application.SubSelection, IEvent).EventId, .InsertIndex = thisThingEvent.Commands.IndexOf(command)}
        deleteCommand = New DeleteCommandApplicationCommand With {.DeleteCommandId = command.CommandId}

        ' The placeholder is deleted before the defined command is inserted, and both go through
        ' the engine like any other edit.
        _Application.ApplicationEngine.FireCommand(deleteCommand)
        _Application.ApplicationEngine.FireCommand(insertCommand)

      End If

    End If
    RefreshEnvironmentTree()
    InitializeView()

    ' Re-firing the current Thing selection makes the engine raise MadeSelection again, which
    ' redraws the halo and way points for the changed commands.
    If _Application.Selection IsNot Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
      _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = System.Guid.NewGuid, .Selection = _Application.Selection})
    End If

  End Sub

  Private Sub _Application_InsertedCondition(application As IApplication) Handles _Application.InsertedCondition
    RefreshEnvironmentTree()
  End Sub

  ''' <summary>
  ''' After the tree refresh, each thing that has a drawn visual in its Tag gets its context menus
  ''' rebuilt with the new event; things with no Tag are skipped.
  ''' </summary>
  Private Sub _Application_InsertedEvent(application As IApplication, [event] As IEvent) Handles _Application.InsertedEvent
    RefreshEnvironmentTree()

    If _Application.Workspace.Environment.Things.Count > 0 Then

      Dim environmentThing As IThing

      For Each environmentThing In _Application.Workspace.Environment.Things
        If environmentThing.Tag IsNot Nothing Then
          InitializeThingContextMenus(environmentThing.Tag, environmentThing)
        End If
      Next

    End If

  End Sub

  Private Sub _Application_InsertedWhen(application As IApplication) Handles _Application.InsertedWhen
    RefreshEnvironmentTree()
  End Sub

  Private Sub _Application_InsertedWhenCommand(application As IApplication, command As ICommand) Handles _Application.InsertedWhenCommand
    RefreshEnvironmentTree()
  End Sub

  Private Sub _Application_LibraryRequired(application As IApplication, acquiredLibrary As Boolean) Handles _Application.LibraryRequired

  End Sub

  ''' <summary>
  ''' A selection change redraws the tree and canvas, then enables or greys out the Deselect button.
  ''' </summary>
  Private Sub _Application_MadeSelection(application As IApplication) Handles _Application.MadeSelection
    RefreshEnvironmentTree()
    RefreshView()

    ' The Integer result is converted to Boolean: 0 gives False when nothing is selected, and -1
    ' gives True otherwise.
    _DeselectButton.IsEnabled = If(application.Selection Is Nothing = True, 0, -1)

    If _DeselectButton.IsEnabled Then
      _DeselectButton.Foreground = New SolidColorBrush(CType(ColorConverter.ConvertFromString(_MenuTextColor), System.Windows.Media.Color))
    Else
      _DeselectButton.Foreground = New SolidColorBrush(CType(ColorConverter.ConvertFromString(_DisableMenuColor), System.Windows.Media.Color))
    End If

  End Sub

  Private Sub _Application_MadeSubSelection(application As IApplication) Handles _Application.MadeSubSelection
    RefreshEnvironmentTree()
    RefreshView()
  End Sub

  ''' <summary>
  ''' An event picked from the combo box becomes the sub-selection, which RefreshView then uses as
  ''' the source of way points and narrations.
  ''' </summary>
  Private Sub EventsList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)

    If e.AddedItems.Count > 0 Then
      Dim item = CType(e.AddedItems(0), ComboBoxItem)
      Dim thingEvent As IEvent = item.Tag
      If thingEvent IsNot Nothing Then
        Me._Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand With {.CommandId = System.Guid.NewGuid, .SubSelection = thingEvent})
      End If
    End If

  End Sub

  ''' <summary>
  ''' A command picked from the list becomes the sub-sub-selection; items whose Tag is Nothing are
  ''' ignored.
  ''' </summary>
  Private Sub EventCommandsList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)

    If e.AddedItems.Count > 0 Then
      Dim item = CType(e.AddedItems(0), ListBoxItem)
      Dim command As ICommand = item.Tag
      If command IsNot Nothing Then
        Me._Application.ApplicationEngine.FireCommand(New MakeSubSubSelectionApplicationCommand With {.CommandId = System.Guid.NewGuid, .SubSubSelection = command})
      End If
    End If


  End Sub

  ''' <summary>
  ''' The menu item's Tag holds the thing id and its Header holds the state name, which is assigned
  ''' straight to the thing.
  ''' </summary>
  Private Sub ThingContextMenuSetState_Click(sender As Object, e As RoutedEventArgs)
    Dim stateThing As IThing
    Dim thingId As Guid
    Dim stateMenuItem As MenuItem = sender
    thingId = stateMenuItem.Tag
    stateThing = GetThing(thingId)
    If stateThing IsNot Nothing Then
      stateThing.State = CStr(stateMenuItem.Header)
    End If
  End Sub

#End Region

#Region "Designer"

  ''' <summary>
  ''' The purpose here is to refresh the 2D view.
  ''' </summary>
  Public Sub RefreshView()
    ' The canvas children are gathered into a list first and removed afterwards, because removing
    ' them while enumerating Children would invalidate the enumerator.
    Dim designerChildList As New List(Of Object)
    Dim selectionOutline As UIElement = Nothing
    If DesignerCanvas.Children.Count > 0 Then
      For Each designerChild In DesignerCanvas.Children

        If designerChild.GetType.Equals(GetType(Line)) Then
          designerChildList.Add(designerChild)
        End If

        ' Only tagged ellipses are removed; way points carry their command id as a Tag, so
        ' untagged ellipses stay on the canvas.
        If designerChild.GetType.Equals(GetType(Ellipse)) Then
          If CType(designerChild, Ellipse).Tag IsNot Nothing Then
            designerChildList.Add(designerChild)
          End If
        End If

      Next
    End If

    If designerChildList.Count > 0 Then
      For Each designerChild In designerChildList
        DesignerCanvas.Children.Remove(designerChild)
      Next
    End If

    ' The landscape colour is copied channel by channel into a WPF colour for the canvas
    ' background.
    Dim _Color = _Designer.Application.Workspace.Environment.Landscape.Color
    DesignerCanvas.Background = New SolidColorBrush(System.Windows.Media.Color.FromArgb(_Color.A, _Color.R, _Color.G, _Color.B))

    If _Application.Workspace.Environment.Things.Count > 0 Then

      For Each environmentThing In _Application.Workspace.Environment.Things
        InitializeThingContextMenus(environmentThing.Tag, environmentThing)
      Next

    End If

    ' The state button is dropped when nothing is selected, and for a Thing selection as well, so
    ' that the block below builds a fresh one next to the new halo.
    If _Application.Selection Is Nothing AndAlso _ThingStateChangeButton IsNot Nothing Then
      DesignerCanvas.Children.Remove(_ThingStateChangeButton)
      _ThingStateChangeButton = Nothing
    End If

    If _Application.Selection IsNot Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) AndAlso _ThingStateChangeButton IsNot Nothing Then
      DesignerCanvas.Children.Remove(_ThingStateChangeButton)
      _ThingStateChangeButton = Nothing
    End If

    'The following draws selection edit handles around the selected thing and its corresponding widget.
    If _Application.Selection Is Nothing Then

      SelectionHalo.Visibility = Visibility.Hidden

    Else

      Dim isThing As Boolean = False
      If _Application.Selection IsNot Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
        isThing = True
      End If

      If isThing = True Then

        Dim _thing As IThing = _Application.Selection
        Dim IsSelectedEvent As IEvent = Nothing
        ' The thing's Tag holds its drawn visual; the halo is sized from it only when that visual
        ' is a Canvas.
        selectionOutline = _thing.Tag

        ' The narration menu is emptied here and refilled only from narrate commands of the chosen
        ' event.
        DesignerNarrationMenu.Items.Clear()

        SelectionHalo.Visibility = Visibility.Visible

        ' The very large z-index keeps the halo above the thing visuals it surrounds.
        Panel.SetZIndex(SelectionHalo, 1000000)

        If selectionOutline IsNot Nothing AndAlso selectionOutline.GetType.Equals(GetType(Canvas)) Then

          Dim selectionCanvas As Canvas = selectionOutline
          ' The 3D X and Z coordinates map to canvas left and top, and half the visual's size is
          ' subtracted so the halo is centred on the thing's location.
          Canvas.SetLeft(SelectionHalo, _thing.Location.X - selectionCanvas.Width / 2)
          Canvas.SetTop(SelectionHalo, _thing.Location.Z - selectionCanvas.Height / 2)
          ' Both sides must be larger than 1; a visual with no measured width, such as 0 by 0,
          ' gets the default 50 by 50 halo.
          If selectionCanvas.Width > 1 And selectionCanvas.Height > 1 Then
            SelectionHalo.Width = selectionCanvas.Width
            SelectionHalo.Height = selectionCanvas.Height
          Else
            SelectionHalo.Width = 50.0
            SelectionHalo.Height = 50.0
          End If

        End If

        If _ThingStateChangeButton Is Nothing Then

          'Draw a new button each time there is not one ready to go
          Dim thingStateButton As New Button With {.Content = GetAnimationButtonHeader(), .FontSize = 12, .FontWeight = FontWeights.ExtraBold}

          _ThingStateChangeButton = thingStateButton
          thingStateButton.ToolTip = "Add time-delayed change"

          AddHandler thingStateButton.Click, AddressOf ThingStateChange_MouseDown

          ' The button sits 24 units to the left of the halo's left edge, level with its top.
          Canvas.SetLeft(thingStateButton, Canvas.GetLeft(SelectionHalo) - 24)
          Canvas.SetTop(thingStateButton, Canvas.GetTop(SelectionHalo))

          DesignerCanvas.Children.Add(thingStateButton)

        Else

          Canvas.SetLeft(_ThingStateChangeButton, Canvas.GetLeft(SelectionHalo) - 24)
          Canvas.SetTop(_ThingStateChangeButton, Canvas.GetTop(SelectionHalo))

        End If

        'the following add way point handles for a specific push-thing or magnet move command

        If _Application.SubSelection IsNot Nothing Then
          ' The sub-selection takes priority; otherwise the thing's first event is used, and a
          ' thing with no events draws no way points.
          IsSelectedEvent = _Application.SubSelection
        Else
          If _thing.Events.Count > 0 Then
            IsSelectedEvent = _thing.Events(0)
          End If
        End If

        Dim wayPointList As New List(Of Ellipse)

        If IsSelectedEvent IsNot Nothing Then

          Dim thingCenterX As Double = _thing.Location.X
          Dim thingCenterY = _thing.Location.Z

          If IsSelectedEvent.Commands.Count > 0 Then

            ' Only move and narrate commands produce visuals; every other command name falls
            ' through the Select Case untouched.
            For Each command As ICommand In IsSelectedEvent.Commands
              Select Case command.Name
                Case MoveThingCommand.GetName
                  Dim thisMove = CType(command, MoveThingCommand)

                  'Build a line to show the end point of the 2D movement 
                  Dim thingEndLine As New Line With {.X1 = thingCenterX, .Y1 = thingCenterY, .X2 = thisMove.Point.X, .Y2 = thisMove.Point.Z, .Fill = _LineBrush, .StrokeThickness = 2, .Stroke = _LineBrush}

                  'attach the line to the selected thing
                  DesignerCanvas.Children.Add(thingEndLine)

                  'set the last start point
                  thingCenterX = thingCenterX + (thisMove.Point.X - thingCenterX)
                  ' The running start point becomes this move's end point, e.g. 100 + (250 - 100)
                  ' = 250, so the next line is drawn from this way point and the moves chain as a
                  ' path.
                  thingCenterY = thingCenterY + (thisMove.Point.Z - thingCenterY)

                  'create a way point circle in that location
                  Dim endPoint As New Ellipse With {.Height = _WayPointHeight, .Width = _WayPointWidth, .Fill = _WayPointBrush, .Tag = thisMove.CommandId}
                  wayPointList.Add(endPoint)

                  DesignerCanvas.Children.Add(endPoint)
                  ' Integer division halves the size, e.g. a width of 11 gives 5, which roughly
                  ' centres the circle on the move's end point.
                  Canvas.SetLeft(endPoint, thisMove.Point.X - _WayPointWidth \ 2)
                  Canvas.SetTop(endPoint, thisMove.Point.Z - _WayPointHeight \ 2)

                  AddHandler endPoint.MouseDown, AddressOf WayPoint_MouseDown
                  AddHandler endPoint.MouseUp, AddressOf WayPoint_MouseUp

                  Dim listItems = New ContextMenu
                  endPoint.ContextMenu = listItems

                  ' The Delete item carries the move command's id, which
                  ' DeleteEndBallMenuItem_Click sends to the engine.
                  Dim deleteEndBallMenuItem As MenuItem = New MenuItem With {.Header = "Delete", .Icon = GetDeleteIcon, .Tag = thisMove.CommandId}
                  listItems.Items.Add(deleteEndBallMenuItem)

                  AddHandler deleteEndBallMenuItem.Click, AddressOf DeleteEndBallMenuItem_Click

                Case NarrateCommand.GetName

                  Dim thisNarrationCommand = CType(command, NarrateCommand)
                  ' The header shows a shortened sample of the narration, while the full text is
                  ' kept in the tooltip.
                  Dim narrationMenuItem As New MenuItem With {.Header = SampleText(thisNarrationCommand.Text), .Tag = command.CommandId, .ToolTip = thisNarrationCommand.Text}

                  AddHandler narrationMenuItem.Click, AddressOf NarrationMenuItem_MouseDown

                  DesignerNarrationMenu.Items.Add(narrationMenuItem)


              End Select
            Next
          End If

        End If

        If wayPointList.Count > 0 Then
          For Each wayPointItem In wayPointList
            ' Way points are lifted 10000 above their current z-index so they stay clickable over
            ' the lines and other canvas children.
            Panel.SetZIndex(wayPointItem, Panel.GetZIndex(wayPointItem) + 10000)
          Next
        End If

      End If

    End If

    If _Application.Selection IsNot Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then

      Dim selectedThing As IThing = _Application.Selection
      ' The narration menu is placed just to the right of the halo, level with its top.
      Canvas.SetLeft(DesignerNarrationMenu, Canvas.GetLeft(SelectionHalo) + SelectionHalo.Width)
      Canvas.SetTop(DesignerNarrationMenu, Canvas.GetTop(SelectionHalo))
      DesignerNarrationMenu.Visibility = Visibility.Visible

    Else

      DesignerNarrationMenu.Visibility = Visibility.Collapsed

    End If

    ' Fixed z-indices keep the narration menu above the 2D context menu.
    Panel.SetZIndex(Designer2DContextMenu, 100605)
    Panel.SetZIndex(DesignerNarrationMenu, 110001)

  End Sub

  Private Function GetAnimationButtonHeader() As Canvas
    ' The icon is written as a VB XML literal and parsed into a new Canvas on every call, because
    ' a WPF element can belong to only one parent.
    Dim header = <Canvas Height="20" Width="20" Background="#00ffffff" xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
                   <Canvas.Resources/>
                   <Canvas x:Name="Layer_1" Height="20" Width="20">
                     <Path Canvas.Left="0" Canvas.Top="0" Height="19.75" Width="20" Stretch="Fill" Opacity="1" Data="M 6.25,13.75 C6.25,13.75 6.25,19.75 6.25,19.75 6.25,19.75 14,19.75 14,19.75 14,19.75 14,13.75 14,13.75 14,13.75 20,13.75 20,13.75 20,13.75 20,6.25 20,6.25 20,6.25 13.75,6.25 13.75,6.25 13.75,6.25 13.75,0 13.75,0 13.75,0 6,0 6,0 6,0 6,6 6,6 6,6 0,6 0,6 0,6 0,13.75 0,13.75 0,13.75 6.25,13.75 6.25,13.75 z" Stroke="#ff6600" StrokeThickness="1" Fill="#ff9900"/>
                   </Canvas>
                 </Canvas>
    Return CType(XamlReader.Parse(header.ToString), Canvas)
  End Function

  ''' <summary>
  ''' The Tag holds the move command's id; deleting it through the engine raises DeletedCommand,
  ''' which refreshes the tree and redraws the canvas without that way point.
  ''' </summary>
  Private Sub DeleteEndBallMenuItem_Click(sender As Object, e As RoutedEventArgs)
    Dim endBallMenuItem As MenuItem = sender
    If endBallMenuItem.Tag IsNot Nothing Then
      Dim linkedCommand As Guid = endBallMenuItem.Tag
      _Application.ApplicationEngine.FireCommand(New DeleteCommandApplicationCommand With {.CommandId = System.Guid.NewGuid, .DeleteCommandId = linkedCommand})
    End If
  End Sub

#End Region

#Region "Thing Context Menu"

  ''' <summary>
  ''' Adds to the selected thing an ExecuteEventCommand that fires the event stored in the menu
  ''' item's Tag, looking up the thing that owns that event.
  ''' </summary>
  Private Sub ThingContextMenuTriggerEvent_Click(sender As Object, e As EventArgs)
    Dim triggerMenuItem As MenuItem = sender
    Dim parentThing As IThing = _Application.Selection
    Dim triggerEvent As IEvent = triggerMenuItem.Tag
    Dim triggeredThing As IThing = EntityFinder.GetThingOfEvent(_Application.Workspace, triggerEvent.EventId)
    If parentThing.Events.Count = 0 Then
      ' A selected thing with no events is offered a new event, "OnLoad" by default; an empty
      ' name, which InputBox also returns on cancel, inserts nothing.
      Dim eventName = InputBox("Event Name:", "New Event", "OnLoad")
      If eventName.Length > 0 Then
        _Application.ApplicationEngine.FireCommand(New InsertEventApplicationCommand With {.CommandId = System.Guid.NewGuid, .Event = eventName, .ThingId = parentThing.ThingId})
      End If
    End If

    ' Events are checked again, so the command is added only if an event now exists, and it always
    ' goes into the first event.
    If parentThing.Events.Count > 0 Then

      Dim insertCommand As InsertCommandApplicationCommand
      Dim deleteCommand As DeleteCommandApplicationCommand

      Dim insertCommandId = Guid.NewGuid

      ' The placeholder's id is kept in insertCommandId so that the OK branch can delete it by
      ' that id.
      Dim newExecuteCommand As New ExecuteEventCommand With {.CommandId = insertCommandId, .ThingId = triggeredThing.ThingId, .EventId = triggerEvent.EventId, .Delay = 1000}

      _Application.ApplicationEngine.FireCommand(New InsertCommandApplicationCommand With {.CommandId = System.Guid.NewGuid, .Command = newExecuteCommand, .EventId = parentThing.Events(0).EventId, .ThingId = parentThing.ThingId})

      Dim dialog As New CommandDialog With {.Application = _Application, .Command = newExecuteCommand}

      ' On OK the placeholder is deleted by its id and the dialog's command goes where it was, in
      ' the selected thing's first event. On cancel the placeholder remains there.
      If dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
        insertCommand = New InsertCommandApplicationCommand With {.Command = dialog.Command, .ThingId = parentThing.ThingId, .EventId = parentThing.Events(0).EventId}
        deleteCommand = New DeleteCommandApplicationCommand With {.DeleteCommandId = insertCommandId}

        _Application.ApplicationEngine.FireCommand(deleteCommand)
        _Application.ApplicationEngine.FireCommand(insertCommand)

      End If

    End If

  End Sub

  ''' <summary>
  ''' Declared without a return type, so the Boolean comes back as Object; it is true when any
  ''' command in any of the thing's events targets targetEventId.
  ''' </summary>
  Private Function HasExecuteEventCommand(thing As IThing, targetEventId As Guid)

    Dim result As Boolean = False
    If thing IsNot Nothing AndAlso thing.Events.Count > 0 Then

      For Each _event In thing.Events
        If _event.Commands.Count > 0 Then
          For Each command As ICommand In _event.Commands
            If command.Name = ExecuteEventCommand.GetName Then
              Dim executeCommand As ExecuteEventCommand = CType(command, ExecuteEventCommand)
              If executeCommand.EventId = targetEventId Then
                result = True
                ' Exit For leaves only the inner command loop; the outer loop keeps going, but
                ' result stays True.
                Exit For
              End If
            End If
          Next
        End If

      Next

    End If
    Return result

  End Function

  ''' <summary>
  ''' When the Event has already been added to the command list, the only option is to delete the command.  This can be done by
  ''' deleting the command manually through the event editor -OR- by removing the command from the main Thing Context Menu.
  ''' </summary>
  Private Sub ThingContextMenuTriggerEventHasEvent_Click(sender As Object, e As RoutedEventArgs)
    ' The menu item's Tag holds the existing ExecuteEventCommand's id, which is deleted through
    ' the engine.
    Dim commandMenuItem As MenuItem = sender
    Dim commandId As Guid = commandMenuItem.Tag
    _Application.ApplicationEngine.FireCommand(New DeleteCommandApplicationCommand With {.CommandId = Guid.NewGuid, .DeleteCommandId = commandId})
  End Sub

  ''' <summary>
  ''' Returns the id of the ExecuteEventCommand in the given event that targets targetEventId; if
  ''' several match, the last one wins.
  ''' </summary>
  Private Function GetExecuteEventCommandId(ByVal [event] As IEvent, targetEventId As Guid) As Guid

    ' Assigning Nothing to a Guid gives Guid.Empty, which is returned when the event is Nothing or
    ' nothing matches.
    Dim result As Guid = Nothing

    If [event] IsNot Nothing Then
      For Each command As ICommand In [event].Commands
        If command.Name = ExecuteEventCommand.GetName Then
          Dim executeEvent As ExecuteEventCommand = CType(command, ExecuteEventCommand)
          If executeEvent.EventId = targetEventId Then
            result = executeEvent.CommandId
          End If
        End If
      Next
    End If
    Return result

  End Function

  ''' <summary>
  ''' The toolbar state button acts only on a Thing selection and sends its id to ChangeState.
  ''' </summary>
  Private Sub ThingStateChange_MouseDown(sender As Object, e As RoutedEventArgs)

    If _Application.Selection IsNot Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
      Dim selectedThing As IThing = _Application.Selection
      ChangeState(selectedThing.ThingId)
    End If

  End Sub

  ''' <summary>
  ''' The context-menu variant reads the thing id from the menu item's Tag instead of from the
  ''' selection.
  ''' </summary>
  Private Sub ThingContextMenuStateChange(sender As Object, e As RoutedEventArgs)
    Dim stateMenuItem As MenuItem = sender
    Me.ChangeState(stateMenuItem.Tag)
  End Sub

#End Region

End Class
