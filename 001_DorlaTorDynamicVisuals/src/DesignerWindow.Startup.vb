' Startup, keyboard editing and toolbox wiring for the designer window. On load the window shows a
' splash screen, may copy a library file given on the command line into the library folder, and
' then builds its objects in a fixed order: the application, the resource engine, the toolbox, the
' toolbar and the designer. The toolbox raises change events that rebuild the category and item
' lists. Every editing action (insert, clone, nudge, delete, select) is sent as a command object
' with a fresh Guid to the application engine's FireCommand, not applied to the thing directly.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Threading

Partial Public Class DesignerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Inserts a copy of the selected thing directly to its right. The copy takes the original's
    ''' library item, state, state list and XAML, and a new unique name. The selection must be
    ''' exactly of type Thing, not a subtype; otherwise nothing happens.
    ''' </summary>
    Private Sub CloneRight()
        Dim myThing As IThing
        Dim thingCanvas As System.Windows.Controls.Canvas
        Dim location As Unit3D
        Dim thingName As String

        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            myThing = DirectCast(_Application.Selection, IThing)
            ' The thing's Tag holds the canvas that displays it, and that canvas's width sets how
            ' far the copy is shifted.
            thingCanvas = CType(myThing.Tag, System.Windows.Controls.Canvas)
            ' For example, with Box1 and Box2 already present, GetThingNameIncrement returns 3 and
            ' the copy is named Box3.
            thingName = myThing.LibraryItemName & GetThingNameIncrement(myThing.LibraryItemName).ToString
            location = myThing.Location
            ' For example, an original at X = 100 drawn on a 50-wide canvas gives a copy at X =
            ' 150, just touching its right edge. Y and Z are kept.
            location.X += thingCanvas.Width
            Dim appCommand As New InsertThingApplicationCommand
            appCommand.CommandId = Guid.NewGuid()
            appCommand.LibraryId = myThing.LibraryId
            appCommand.LibraryItemName = myThing.LibraryItemName
            appCommand.Location = location
            appCommand.State = myThing.State
            ' The state list is copied into an array for the command.
            appCommand.States = myThing.States.ToArray
            appCommand.ThingName = thingName
            appCommand.Xaml = myThing.XAML
            _Application.ApplicationEngine.FireCommand(appCommand)
        End If

    End Sub

    ''' <summary>
    ''' Routed-event overload so the same action can be bound to a UI element as well as to the C
    ''' key.
    ''' </summary>
    Private Sub CloneRight(ByVal sender As Object, ByVal e As RoutedEventArgs)
        CloneRight()
    End Sub

    ''' <summary>
    ''' Moves the selected thing left by the nudge setting. As in the other three nudge methods, the
    ''' new position is sent as a SetThingLocation command built from the current location plus the
    ''' deltas.
    ''' </summary>
    Private Sub NudgeLeft()
        Dim selectedThing As IThing
        Dim deltaX As Double
        Dim deltaY As Double

        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            selectedThing = DirectCast(_Application.Selection, IThing)
            deltaX = -1 * My.Settings.Nudge
            deltaY = 0
            ' The vertical delta is added to Z, not Y; ThingLocation_Changed also uses Z as the
            ' canvas Y coordinate.
            _Application.ApplicationEngine.FireCommand(New SetThingLocationApplicationCommand With {.CommandId = Guid.NewGuid(), .ThingName = selectedThing.Name, .Location = New Unit3D With {.X = selectedThing.Location.X + deltaX, .Y = selectedThing.Location.Y, .Z = selectedThing.Location.Z + deltaY}})
        End If
    End Sub

    Private Sub NudgeLeft(ByVal sender As Object, ByVal e As RoutedEventArgs)
        NudgeLeft()
    End Sub

    ''' <summary>
    ''' Moves the selected thing right by the nudge setting.
    ''' </summary>
    Private Sub NudgeRight()
        Dim selectedThing As IThing
        Dim deltaX As Double
        Dim deltaY As Double

        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            selectedThing = DirectCast(_Application.Selection, IThing)
            deltaX = My.Settings.Nudge
            deltaY = 0
            _Application.ApplicationEngine.FireCommand(New SetThingLocationApplicationCommand With {.CommandId = Guid.NewGuid(), .ThingName = selectedThing.Name, .Location = New Unit3D With {.X = selectedThing.Location.X + deltaX, .Y = selectedThing.Location.Y, .Z = selectedThing.Location.Z + deltaY}})
        End If
    End Sub

    Private Sub NudgeRight(ByVal sender As Object, ByVal e As RoutedEventArgs)
        NudgeRight()
    End Sub

    ''' <summary>
    ''' Moves the selected thing up the screen by lowering Z by the nudge setting.
    ''' </summary>
    Private Sub NudgeUp()
        Dim selectedThing As IThing
        Dim deltaX As Double
        Dim deltaY As Double

        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            selectedThing = DirectCast(_Application.Selection, IThing)
            deltaX = 0
            ' A negative delta moves up because canvas Y grows downward. For example, with a nudge
            ' of 5, Z = 40 becomes 35.
            deltaY = -1 * My.Settings.Nudge
            _Application.ApplicationEngine.FireCommand(New SetThingLocationApplicationCommand With {.CommandId = Guid.NewGuid(), .ThingName = selectedThing.Name, .Location = New Unit3D With {.X = selectedThing.Location.X + deltaX, .Y = selectedThing.Location.Y, .Z = selectedThing.Location.Z + deltaY}})
        End If
    End Sub

    Private Sub NudgeUp(ByVal sender As Object, ByVal e As RoutedEventArgs)
        NudgeUp()
    End Sub

    ''' <summary>
    ''' Moves the selected thing down the screen by raising Z by the nudge setting.
    ''' </summary>
    Private Sub NudgeDown()
        Dim selectedThing As IThing
        Dim deltaX As Double
        Dim deltaY As Double

        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then
            selectedThing = DirectCast(_Application.Selection, IThing)
            deltaX = 0
            deltaY = My.Settings.Nudge
            _Application.ApplicationEngine.FireCommand(New SetThingLocationApplicationCommand With {.CommandId = Guid.NewGuid(), .ThingName = selectedThing.Name, .Location = New Unit3D With {.X = selectedThing.Location.X + deltaX, .Y = selectedThing.Location.Y, .Z = selectedThing.Location.Z + deltaY}})
        End If
    End Sub

    Private Sub NudgeDown(ByVal sender As Object, ByVal e As RoutedEventArgs)
        NudgeDown()
    End Sub

    ''' <summary>
    ''' Creates the splash window and starts the timer that goes with it. The timer is enabled
    ''' before Show is called.
    ''' </summary>
    Private Sub ShowSplash()
        _Splash = New SplashScreen
        _SplashTimer.Enabled = True
        _Splash.Show()
    End Sub

    ''' <summary>
    ''' Tries the stored product key first. Only if that fails is the user asked for a key.
    ''' Cancelling the dialog force-closes the window.
    ''' </summary>
    Private Sub ValidateProductKey()
        Try
            If Not _Application.Unlock(My.Settings.ProductKey) Then
                Dim dlg As New ProductKeyDialog
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If Not dlg.ProductKey Is Nothing Then
                        ' Dashes are stripped before the check, so a key typed as grouped blocks
                        ' is compared and saved in the same form as the stored one.
                        If _Application.Unlock(dlg.ProductKey.Replace("-", "")) Then
                            ' The key is saved only after it has unlocked the application, so a
                            ' wrong entry never overwrites the stored value.
                            My.Settings.ProductKey = dlg.ProductKey.Replace("-", "")
                            My.Settings.Save()
                            dlg.Close()
                        End If
                    End If
                Else
                    ' _ForceClose is set before Close so the closing logic can tell this shutdown
                    ' apart from an ordinary one.
                    _ForceClose = True
                    Me.Close()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts act only while something is selected. With no selection every key,
    ''' including Escape and F5, is ignored here.
    ''' </summary>
    Private Sub DesignerWindow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Dim selectedThing As IThing
        If Not _Application.Selection Is Nothing Then
            Select Case e.Key
                Case Windows.Input.Key.Delete
                    ' Only a selection of exact type Thing can be deleted. It is deleted by
                    ' ThingId, not by name.
                    If _Application.Selection.GetType.Equals(GetType(Thing)) Then
                        selectedThing = DirectCast(_Application.Selection, IThing)
                        Dim appCommand As New DeleteThingApplicationCommand
                        appCommand.CommandId = Guid.NewGuid()
                        appCommand.ThingId = selectedThing.ThingId
                        _Application.ApplicationEngine.FireCommand(appCommand)
                    End If
                ' A, D, W and Z move the selection left, right, up and down. C and V clone it.
                Case Windows.Input.Key.D
                    NudgeRight()
                Case Windows.Input.Key.A
                    NudgeLeft()
                Case Windows.Input.Key.W
                    NudgeUp()
                Case Windows.Input.Key.Z
                    NudgeDown()
                Case Windows.Input.Key.F5
                    ShowPresentation()
                Case Windows.Input.Key.C
                    CloneRight()
                Case Windows.Input.Key.V
                    CloneUp()
                Case Windows.Input.Key.Escape
                    ' Escape clears the selection through a command, so it goes the same way as
                    ' any other selection change.
                    _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = Nothing})
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Startup sequence. The splash screen and any library import come first. The window objects
    ''' must be built before a workspace file can be opened into them.
    ''' </summary>
    Private Sub DesignerWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Dim fileName As String
        Dim destination As String

        ShowSplash()

        ' The first command-line argument may be a library file (.xswl) to install or a workspace
        ' file (.xsw) to open. The checks are separate because a name ending in .xswl does not end
        ' in .xsw.
        If Environment.GetCommandLineArgs.Count > 1 Then
            If Environment.GetCommandLineArgs(1).ToLower.EndsWith(".xswl") Then
                If System.IO.File.Exists(Environment.GetCommandLineArgs(1)) Then
                    fileName = Environment.GetCommandLineArgs(1)
                    ' Keeps only the part after the last backslash. If there is none, LastIndexOf
                    ' gives -1 and the whole string is kept.
                    fileName = fileName.Substring(fileName.LastIndexOf("\") + 1)
                    destination = LibraryFolder.GetPath()
                    If Not destination.EndsWith("\") Then
                        destination += "\"
                    End If
                    ' On a first start the library folder is not there yet, and a library added
                    ' before is replaced by the one given.
                    System.IO.Directory.CreateDirectory(destination)
                    System.IO.File.Copy(Environment.GetCommandLineArgs(1), destination & fileName, True)
                    ' The message is shown before the toolbox is built, so the new library is
                    ' picked up when InitializeEverything reads the folder.
                    MsgBox("The library has been added to the toolbox.", MsgBoxStyle.OkOnly)
                End If
            End If
        End If

        ' This must run before the .xsw open below, since _Application is created inside it.
        InitializeEverything()
        RefreshView()
        InitializeSidePanels()

        If Environment.GetCommandLineArgs.Count > 1 Then
            If Environment.GetCommandLineArgs(1).ToLower.EndsWith(".xsw") Then
                _Application.Open(Environment.GetCommandLineArgs(1), Nothing)
            End If
        End If

        ' When the library folder exists but holds no files, a search for "Default" is run through
        ' the search box.
        If System.IO.Directory.Exists(LibraryFolder.GetPath()) Then
            If System.IO.Directory.GetFiles(LibraryFolder.GetPath()).Count = 0 Then
                SearchTextBox.Text = "Default"
                Search()
            End If
        End If

        ' The flag is true only while the saved setting is copied into the checkbox.
        _DegradeGraphicsCheckBoxBeingSet = True
        chkDegradeGraphics.IsChecked = My.Settings.DegradeGraphics
        _DegradeGraphicsCheckBoxBeingSet = False

    End Sub

    ''' <summary>
    ''' Shows or hides the side panels according to the saved setting.
    ''' </summary>
    Private Sub InitializeSidePanels()
        If My.Settings.HideSidePanels Then
            HideSidePanels()
        Else
            ShowSidePanels()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The toolbox needs _ResourceEngine, and the designer needs both
    ''' _Application and _Toolbox. The engine is handed to the application only after both exist.
    ''' </summary>
    Private Sub InitializeEverything()
        InitializeApplication()
        InitializeResourceEngine()
        InitializeToolbox()
        InitializeStandardDesignerToolbar()
        InitializeDesigner()
        RefreshEnvironmentTree()
        _Application.ResourceEngine = _ResourceEngine
        ' Vertical gradient (angle 90) for the window. The menu uses the same colour at both ends,
        ' so it is a flat fill.
        Me.Background = New LinearGradientBrush(ColorConverter.ConvertFromString("#B8D7FF"), ColorConverter.ConvertFromString("#C4F0FF"), 90)
        StandardMenu.Background = New LinearGradientBrush(ColorConverter.ConvertFromString("#B8D7FF"), ColorConverter.ConvertFromString("#B8D7FF"), 90)
        ToolboxThings.Background = New SolidColorBrush(Colors.Transparent)
        ' The help and side-panel items are not built from toolbar elements, so they get the hover
        ' handlers here by hand.
        AddHandler HelpMenuItem.MouseEnter, AddressOf ToolbarItem_MouseEnter
        AddHandler HelpMenuItem.MouseLeave, AddressOf ToolbarItem_MouseLeave
        AddHandler ToggleSidePanelsMenuItem.MouseEnter, AddressOf ToolbarItem_MouseEnter
        AddHandler ToggleSidePanelsMenuItem.MouseLeave, AddressOf ToolbarItem_MouseLeave
    End Sub

    ''' <summary>
    ''' The designer gets the application and toolbox before InitializeView, which is why
    ''' InitializeEverything creates both of them first.
    ''' </summary>
    Private Sub InitializeDesigner()
        _Designer = New Designer With {.Application = _Application, .Toolbox = _Toolbox}
        _Designer.InitializeView()

    End Sub

    ''' <summary>
    ''' Builds a menu item for each button element of the standard toolbar. Each item uses the
    ''' button's text, enabled state and click handler. Separators add nothing.
    ''' </summary>
    Private Sub InitializeStandardDesignerToolbar()
        Dim toolbarMenuItem As MenuItem
        Dim element As IToolbarElement
        Dim toolbarButton As IToolbarButton
        _StandardDesignerToolbar = New StandardDesignerToolbar
        _StandardDesignerToolbar.Application = _Application
        If _StandardDesignerToolbar.Elements.Count > 0 Then
            For Each element In _StandardDesignerToolbar.Elements
                Select Case element.Type
                    Case ToolbarElementTypes.Button
                        toolbarButton = DirectCast(element, IToolbarButton)
                        toolbarMenuItem = New MenuItem
                        toolbarMenuItem.Header = toolbarButton.Text
                        toolbarMenuItem.IsEnabled = toolbarButton.IsEnabled
                        toolbarMenuItem.Height = 30
                        toolbarMenuItem.VerticalAlignment = Windows.VerticalAlignment.Center
                        toolbarMenuItem.Padding = New Windows.Thickness(1, 8, 1, 0)
                        toolbarMenuItem.Margin = New Windows.Thickness(8, 0, 8, 0)
                        toolbarMenuItem.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_MenuTextColor))
                        StandardMenu.Items.Add(toolbarMenuItem)
                        ' Undo, Redo and DeselectAll start disabled and greyed. References to them
                        ' are kept so they can be enabled later.
                        If toolbarButton.Command = "Undo" Then
                            _UndoButton = toolbarMenuItem
                            _UndoButton.IsEnabled = False
                            _UndoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_DisableMenuColor))
                        End If
                        If toolbarButton.Command = "Redo" Then
                            _RedoButton = toolbarMenuItem
                            _RedoButton.IsEnabled = False
                            _RedoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_DisableMenuColor))
                        End If
                        If toolbarButton.Command = "DeselectAll" Then
                            _DeselectButton = toolbarMenuItem
                            _DeselectButton.IsEnabled = False
                            _DeselectButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_DisableMenuColor))
                        End If
                        If toolbarButton.Command = "Save" Then
                            toolbarMenuItem.Icon = GetSaveIcon()
                        End If
                        If toolbarButton.Command = "Open" Then
                            toolbarMenuItem.Icon = GetOpenIcon()
                        End If
                        If toolbarButton.Command = "NewWorkspace" Then
                            toolbarMenuItem.Icon = GetNewIcon()
                        End If
                        If toolbarButton.Command = "Undo" Then
                            toolbarMenuItem.Icon = GetUndoIcon()
                        End If
                        If toolbarButton.Command = "Redo" Then
                            ' Redo shows only its icon, with the header cleared.
                            toolbarMenuItem.Header = ""
                            toolbarMenuItem.Icon = GetRedoIcon()
                        End If
                        ' The click goes straight to the toolbar button's own handler. The window
                        ' only adds the hover colouring.
                        AddHandler toolbarMenuItem.Click, AddressOf toolbarButton.HandleClick
                        AddHandler toolbarMenuItem.MouseEnter, AddressOf ToolbarItem_MouseEnter
                        AddHandler toolbarMenuItem.MouseLeave, AddressOf ToolbarItem_MouseLeave
                    Case ToolbarElementTypes.Separator
                        'Do nothing, for now.
                End Select
            Next
        End If
        HelpMenuItem.Icon = GetHelpIcon()
    End Sub

    ''' <summary>
    ''' Creates the application and its community service, and points the application at the library
    ''' folder and at per-user files under the application-data folder.
    ''' </summary>
    Private Sub InitializeApplication()
        Dim initializeFromFile As Boolean

        initializeFromFile = True

        _Application = New DynamicVisualsApplication
        _Application.CommunityService = New Services.CommunityService
        _CommunityService = _Application.CommunityService

        _Application.CommunityServiceUri = My.Settings.CommunityServiceUri

        ' The library folder is created here if it is missing. That is why the check in
        ' DesignerWindow_Loaded normally finds it present.
        If Not IO.Directory.Exists(LibraryFolder.GetPath()) Then
            IO.Directory.CreateDirectory(LibraryFolder.GetPath)
        End If

        _Application.LibraryRootFolder = LibraryFolder.GetPath
        ' These three paths are built by appending fixed file names to the current user's
        ' application-data folder.
        _Application.SilverlightJavascriptFilename = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & _
                                                     "\Silverlight.js"
        _Application.SilverlightViewerFilename = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & _
                                                     "\DynamicVisualsViewer.xap"
        _Application.PublishHtmlFilename = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & _
                                                     "\Viewer.html"
    End Sub

    ''' <summary>
    ''' The local resource engine reads libraries from the same folder the application was given as
    ''' its library root.
    ''' </summary>
    Private Sub InitializeResourceEngine()

        _ResourceEngine = New LocalResourceEngine
        DirectCast(_ResourceEngine, LocalResourceEngine).Initialize(LibraryFolder.GetPath)

    End Sub

    ''' <summary>
    ''' Loads the categories and selects the first library, if there is one. The items are then
    ''' refreshed for the current LibraryId either way.
    ''' </summary>
    Private Sub InitializeToolbox()
        _Toolbox = New Toolbox With {.ResourceEngine = _ResourceEngine}
        _Toolbox.RefreshCategories()
        If _Toolbox.LibraryIds.Count > 0 Then
            _Toolbox.LibraryId = _Toolbox.LibraryIds(0)
        End If
        _Toolbox.RefreshItems(_Toolbox.LibraryId)
    End Sub

    ''' <summary>
    ''' Selects the category entry whose Tag Guid matches the toolbox's current LibraryId and
    ''' deselects all others.
    ''' </summary>
    Private Sub _Toolbox_CategoryTypeChanged(ByVal sender As Object) Handles _Toolbox.CategoryTypeChanged
        Dim item As ListBoxItem
        If ToolboxCategories.Items.Count > 0 Then
            For Each item In ToolboxCategories.Items
                item.IsSelected = (CType(item.Tag, Guid) = _Toolbox.LibraryId)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the category list from the toolbox's library ids. Each entry shows the library's
    ''' name and keeps its Guid in Tag, which the selection and toolbox code compare against.
    ''' </summary>
    Private Sub _Toolbox_CategoryTypesChanged(ByVal sender As Object) Handles _Toolbox.CategoryTypesChanged
        Dim categoryItem As ComboBoxItem
        Dim library As Libraries.Library
        Dim categoryType As Guid

        ToolboxCategories.Items.Clear()

        If Not _Toolbox.LibraryIds Is Nothing Then
            If _Toolbox.LibraryIds.Count > 0 Then
                For Each categoryType In _Toolbox.LibraryIds
                    ' Each id is looked up through the resource engine.
                    library = _ResourceEngine.GetLibrary(categoryType)
                    categoryItem = New ComboBoxItem
                    categoryItem.Content = library.Name
                    categoryItem.Tag = categoryType
                    ToolboxCategories.Items.Add(categoryItem)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the toolbox item list. Each non-null item becomes an 80-wide entry with its text as
    ''' tooltip and a 48×48 preview.
    ''' </summary>
    Private Sub _Toolbox_ItemsChanged(ByVal sender As Object) Handles _Toolbox.ItemsChanged
        If ToolboxThings.Items.Count > 0 Then
            ToolboxThings.Items.Clear()
        End If

        Dim currentCategory As String = ToolboxCategories.Text

        ' Items are iterated over an array copy of the toolbox's item collection.
        For Each item As IListItem In _Toolbox.Items.ToArray
            If Not item Is Nothing Then
                Dim lboxItem As New ListBoxItem
                lboxItem.Tag = item
                lboxItem.Padding = New Windows.Thickness(4, 8, 4, 8)
                lboxItem.ToolTip = item.Text
                lboxItem.HorizontalAlignment = Windows.HorizontalAlignment.Center
                lboxItem.HorizontalContentAlignment = Windows.HorizontalAlignment.Center
                lboxItem.Width = 80

                Dim itemPanel As New StackPanel
                itemPanel.Orientation = Orientation.Horizontal

                ' The preview is drawn in the item's default state, fetched from the current
                ' library.
                Dim state As String = _ResourceEngine.GetDefaultState(_Toolbox.LibraryId, item.Text)

                Dim itemCanvas As Canvas = CType(_Toolbox.ResourceEngine.GetVisualWpf(_Toolbox.LibraryId, item.Text, state, Nothing), Canvas)
                Dim itemViewbox As New Viewbox
                itemViewbox.Height = 48
                itemViewbox.Width = 48
                itemViewbox.VerticalAlignment = VerticalAlignment.Center
                ' The Viewbox scales the item's canvas, whatever its size, into the fixed 48×48
                ' preview area.
                itemViewbox.Child = itemCanvas

                itemPanel.Children.Add(itemViewbox)

                lboxItem.Content = itemPanel

                ' Hover handlers only change the background; the Tag keeps the list item used when
                ' the entry is activated.
                AddHandler lboxItem.MouseEnter, AddressOf ToolboxItem_MouseEnter
                AddHandler lboxItem.MouseLeave, AddressOf ToolboxItem_MouseLeave

                ToolboxThings.Items.Add(lboxItem)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Highlights a toolbox entry under the mouse; MouseLeave makes it transparent again.
    ''' </summary>
    Private Sub ToolboxItem_MouseEnter(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim mnuItem As ListBoxItem = DirectCast(sender, ListBoxItem)
        mnuItem.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#8ABCFF"))
    End Sub

    Private Sub ToolboxItem_MouseLeave(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim mnuItem As ListBoxItem = DirectCast(sender, ListBoxItem)
        mnuItem.Background = New SolidColorBrush(Colors.Transparent)
    End Sub

    ''' <summary>
    ''' Hover turns toolbar text white. MouseLeave sets it back to _MenuTextColor.
    ''' </summary>
    Private Sub ToolbarItem_MouseEnter(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim mnuItem As MenuItem = DirectCast(sender, MenuItem)
        mnuItem.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#FFFFFF"))
    End Sub

    Private Sub ToolbarItem_MouseLeave(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim mnuItem As MenuItem = DirectCast(sender, MenuItem)
        mnuItem.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_MenuTextColor))
    End Sub

    ''' <summary>
    ''' Double-clicking a toolbox entry inserts it.
    ''' </summary>
    Private Sub ToolboxThings_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles ToolboxThings.MouseDoubleClick
        HandleToolboxItemSelected(sender)
    End Sub

    ''' <summary>
    ''' Any key pressed in the toolbox list also inserts the selected entry, not only Enter.
    ''' </summary>
    Private Sub ToolboxThings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardEventArgs) Handles ToolboxThings.KeyDown
        HandleToolboxItemSelected(sender)
    End Sub

    ''' <summary>
    ''' Inserts the selected toolbox item into the workspace and then selects it. It exits early
    ''' when no entry is selected.
    ''' </summary>
    Private Sub HandleToolboxItemSelected(ByVal sender As Object)

        If DirectCast(sender, ListBox).SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim item As IListItem = DirectCast(DirectCast(DirectCast(sender, ListBox).SelectedItem, ListBoxItem).Tag, IListItem)
        Dim states As String() = _ResourceEngine.GetItemStates(_Toolbox.LibraryId, item.Text)
        Dim thingName As String
        Dim defaultState As String
        Dim newThing As IThing


        item.IsSelected = True
        ' For example, an item "Lamp" with Lamp1 present but no Lamp2 becomes "Lamp2".
        thingName = item.Text & GetThingNameIncrement(item.Text).ToString
        defaultState = _ResourceEngine.GetDefaultState(_Toolbox.LibraryId, item.Text)

        ' An empty default state falls back to the first state listed for the item. With no states
        ' it stays empty.
        If defaultState = "" Then
            If Not states Is Nothing Then
                If states.Count > 0 Then
                    defaultState = states(0)
                End If
            End If
        End If

        newThing = Nothing

        ' New things are always placed at X = 200, Z = 200, with Y = 0.
        _Application.ApplicationEngine.FireCommand(New InsertThingApplicationCommand With {.CommandId = Guid.NewGuid(), .LibraryId = _Toolbox.LibraryId, .Location = New Unit3D With {.X = 200, .Y = 0, .Z = 200}, .ThingName = thingName, .LibraryItemName = item.Text, .State = defaultState, .States = states})

        ' The new thing is found by the unique name it was just given, and is then selected by a
        ' second command. If no thing has that name, no selection is made.
        If _Application.Workspace.Environment.Things.Count > 0 Then
            For Each thing As IThing In _Application.Workspace.Environment.Things
                If thing.Name = thingName Then
                    newThing = thing
                    Exit For
                End If
            Next
        End If

        If Not newThing Is Nothing Then
            _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid(), .Selection = newThing})
        End If
    End Sub

    ''' <summary>
    ''' Returns the smallest number n from 1 upward such that name &amp; n is not already used. For
    ''' example, with Box1 and Box3 present, it returns 2. It loops until a free number is found.
    ''' </summary>
    Private Function GetThingNameIncrement(ByVal name As String) As Integer
        Dim result As Integer = 1
        Dim foundThing As IThing
        Do
            foundThing = GetThingByName(name & result.ToString)
            If foundThing Is Nothing Then
                Exit Do
            End If
            result += 1
        Loop
        Return result
    End Function

    ''' <summary>
    ''' Linear search by exact name. It returns the first match, or Nothing if there is none.
    ''' </summary>
    Private Function GetThingByName(ByVal name As String) As IThing
        Dim result As IThing = Nothing
        If _Application.Workspace.Environment.Things.Count > 0 Then
            For Each thing As IThing In _Application.Workspace.Environment.Things
                If thing.Name = name Then
                    result = thing
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Hover shows a vertical blue gradient on the category box. MouseLeave makes it transparent.
    ''' </summary>
    Private Sub ToolboxCategories_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles ToolboxCategories.MouseEnter
        Dim combo As ComboBox = DirectCast(sender, ComboBox)
        combo.Background = New LinearGradientBrush(ColorConverter.ConvertFromString("#557CB3"), ColorConverter.ConvertFromString("#3E6591"), 90)
    End Sub

    Private Sub ToolboxCategories_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles ToolboxCategories.MouseLeave
        Dim combo As ComboBox = DirectCast(sender, ComboBox)
        combo.Background = New SolidColorBrush(Colors.Transparent)
    End Sub

    ''' <summary>
    ''' Location changes are not applied at once. They are queued in _UpdateUiLocations with the
    ''' thing's canvas, using Location.X as canvas X and Location.Z as canvas Y.
    ''' </summary>
    Private Sub ThingLocation_Changed(ByVal sender As IThing)
        _UpdateUiLocations.Add(New UpdateUiLocation With {.Canvas = CType(sender.Tag, Canvas), .X = sender.Location.X, .Y = sender.Location.Z})
    End Sub

    ''' <summary>
    ''' A state change rebuilds the whole view through InitializeView.
    ''' </summary>
    Private Sub ThingState_Changed(ByVal sender As IThing)
        InitializeView()
    End Sub

End Class
