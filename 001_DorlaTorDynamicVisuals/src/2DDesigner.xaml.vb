' Turns mouse input on the 2D designer canvas, toolbar commands and context-menu clicks into
' application commands sent through _Application.ApplicationEngine.FireCommand, then reacts to the
' application and designer events that follow by refreshing the environment tree and either
' rebuilding (InitializeView) or refreshing (RefreshView) the view. A mouse-down on the canvas
' stores the point that the "move here" menu items later use as a move target, so the right-click
' that opens the menu also fixes where the thing will move. Image imports are converted pixel by
' pixel into XAML, while XAML imports are checked and parsed before insertion. Community service
' events post transfer messages to the status bar, and a set of helpers builds toolbar icons from
' XAML held in settings.
Imports DorlaTor.DynamicVisuals.Controls
Imports System.Text
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports ICommand = DorlaTor.DynamicVisuals.Viewer.ICommand
Imports System.Windows.Markup
Imports System.Windows.Media
Partial Public Class DesignerWindow
    Inherits System.Windows.Window

#Region "Declarations"

    ''' <summary>
    ''' The application whose workspace, selection and command engine this window drives; WithEvents
    ''' lets the Handles clauses below receive its events.
    ''' </summary>
    Private WithEvents _Application As IApplication
    Private WithEvents _Designer As Designer

    ''' <summary>
    ''' Canvas coordinates of the latest mouse-down on the designer canvas; HandleMoveHere uses the
    ''' X as the move target's X and this Y as its Z.
    ''' </summary>
    Private _MouseDownX As Double
    Private _MouseDownY As Double


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Walks every command of every event of every thing in the environment and returns the first
    ''' whose CommandId equals id, or Nothing when no command matches or there are no things. Exit
    ''' For only leaves the innermost loop, so _FoundCommand carries the match out through the event
    ''' loop and the thing loop.
    ''' </summary>
    Private Function GetCommand(ByVal id As Guid) As ICommand

        Dim _Command As ICommand = Nothing

        If _Designer.Application.Workspace.Environment.Things.Count > 0 Then

            For Each _Thing As IThing In _Designer.Application.Workspace.Environment.Things

                If _Thing.Events.Count > 0 Then

                    Dim _FoundCommand As Boolean = False

                    For Each _Event As IEvent In _Thing.Events

                        If _Event.Commands.Count > 0 Then

                            For Each _ThisCommand As ICommand In _Event.Commands

                                If _ThisCommand.CommandId = id Then

                                    _Command = _ThisCommand

                                    _FoundCommand = True

                                    Exit For

                                End If

                            Next

                            If _FoundCommand Then Exit For

                        End If

                    Next

                    If _FoundCommand Then Exit For

                End If

            Next

        End If

        Return _Command

    End Function

#End Region

#Region "Designer Event Handlers"

    ''' <summary>
    ''' A freshly initialised designer and an updated one are handled alike, by a full rebuild of
    ''' the view rather than a refresh.
    ''' </summary>
    Private Sub _Designer_InitializedView(ByVal sender As Object) Handles _Designer.InitializedView

        InitializeView()

    End Sub

    Private Sub _Designer_Updated(ByVal sender As Object) Handles _Designer.Updated

        InitializeView()

    End Sub

#End Region

#Region "Designer 2D Canvas Event Handlers"

    ''' <summary>
    ''' The position is stored on any button press before the buttons are checked, so the move
    ''' target always follows the latest click. A right press with a selection places the context
    ''' menu at the cursor. A left press clears the selection through the engine and hides both
    ''' menus.
    ''' </summary>
    Private Sub DesignerCanvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DesignerCanvas.MouseDown

        Dim _MousePos As System.Windows.Point

        _MousePos = e.GetPosition(DesignerCanvas)

        _MouseDownX = _MousePos.X
        _MouseDownY = _MousePos.Y

        ' Right and left are exclusive branches: when the right button is pressed the left button
        ' state is not looked at.
        If e.RightButton = Input.MouseButtonState.Pressed Then

            ' The context menu is only shown when something is selected

            If Not IsNothing(_Application.Selection) Then

                Canvas.SetLeft(Designer2DContextMenu, e.GetPosition(DesignerCanvas).X)
                Canvas.SetTop(Designer2DContextMenu, e.GetPosition(DesignerCanvas).Y)

                Designer2DContextMenu.Visibility = Visibility.Visible

            End If

        Else

            If e.LeftButton = Input.MouseButtonState.Pressed Then

                _Holding = True

                ' A MakeSelection command with a Nothing selection clears the selection through
                ' the engine, so its events fire as for any other selection change.
                _Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand() With {.CommandId = Guid.NewGuid, .Selection = Nothing})

                Designer2DContextMenu.Visibility = Visibility.Hidden

                DesignerNarrationMenu.Visibility = Visibility.Hidden

            End If

        End If

    End Sub

    Private Sub DesignerCanvas_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles DesignerCanvas.MouseEnter

        _MouseIsInsideCanvas = True

    End Sub

    Private Sub DesignerCanvas_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles DesignerCanvas.MouseLeave

        _MouseIsInsideCanvas = False

    End Sub

    Private Sub DesignerCanvas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles DesignerCanvas.MouseUp

    End Sub

#End Region

#Region "Application Event Handlers"

    ''' <summary>
    ''' Picking an item in the toolbox clears the selection in the ToolboxThings list.
    ''' </summary>
    Private Sub _Toolbox_ItemSelected(ByVal sender As Object, ByVal item As IListItem) Handles _Toolbox.ItemSelected

        ToolboxThings.SelectedItem = Nothing

    End Sub

    ''' <summary>
    ''' A sub-sub-selection change only needs the tree and view refreshed, not the view rebuilt.
    ''' </summary>
    Private Sub _Application_MadeSubSubSelection(ByVal application As IApplication) Handles _Application.MadeSubSubSelection

        RefreshEnvironmentTree()

        RefreshView()

    End Sub

    ''' <summary>
    ''' The resource engine and toolbox are set up again only when the opened workspace needs new
    ''' libraries; the tree and view are rebuilt on every open.
    ''' </summary>
    Private Sub _Application_Opened(ByVal application As IApplication, ByVal requiredNewLibraries As Boolean) Handles _Application.Opened

        If requiredNewLibraries Then

            InitializeResourceEngine()

            InitializeToolbox()

        End If

        RefreshEnvironmentTree()

        InitializeView()


    End Sub

    ''' <summary>
    ''' Gives the presenter its own application over a copied workspace, so playback works on
    ''' separate entities from the ones being edited. The resource engine is initialised over the
    ''' library folder before it is handed over, and the application is assigned before
    ''' InitializeView, which builds the view from it.
    ''' </summary>
    Private Sub ShowPresentation()

        Dim _Presenter As New PresenterWindow

        ' Could serialize but it could be an issue with different .net version
        ' Datasets or delgate serialization might have issues with different versions
        ' Revert to manually copying.

        Dim _Workspace As IWorkspace = EntityCopier.CopyWorkspace(_Application.Workspace)

        Dim _PresenterApplication As IApplication = New DynamicVisualsApplication() With {.Workspace = _Workspace}

        Dim _ResourceEngine As New LocalResourceEngine

        _ResourceEngine.Initialize(LibraryFolder.GetPath)

        _Presenter.ResourceEngine = _ResourceEngine

        _Presenter.Presenter.Application = _PresenterApplication

        _Presenter.Presenter.InitializeView()

        _Presenter.Show()

    End Sub

    ''' <summary>
    ''' Input of exactly two characters is returned unchanged; any other length gets one "0"
    ''' appended, so "F" becomes "F0" and "ABC" becomes "ABC0".
    ''' </summary>
    Private Function Ensure2CharsForHexColor(ByVal hex As String) As String

        If hex.Count = 2 Then

            Return hex

        Else

            MsgBox(hex)

            Return hex & "0"

        End If

    End Function

    ''' <summary>
    ''' Dispatches on the toolbar's command string; a string matching no Case does nothing.
    ''' </summary>
    Private Sub _StandardDesignerToolbar_CommandSelected(ByVal sender As Object, ByVal command As String) Handles _StandardDesignerToolbar.CommandSelected

        Select Case command

            Case "ShowPresenter"

                ShowPresentation()

            Case "About"

                Dim _AboutBox As New AboutBoxWindow

                _AboutBox.ShowDialog()

            Case "ImportVisual"

                ' Only a XamlParseException raised in this branch is turned into the import
                ' message below.
                Try

                    Dim _BrowseFor As New System.Windows.Forms.OpenFileDialog

                    _BrowseFor.Filter = "Images|*.jpg;*.png;*.gif|XAML|*.xaml"
                    _BrowseFor.FilterIndex = 0

                    With _BrowseFor

                        If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                            ' The file kind is decided by whether the lowercased path contains
                            ' ".xaml" anywhere; every other chosen file goes down the image
                            ' branch.
                            If .FileName.ToLower.Contains(".xaml") Then

                                If System.IO.File.Exists(.FileName) Then

                                    ' The whole file is read into a string and both reader and
                                    ' stream are closed before the XAML is checked or parsed.
                                    Dim _FileStream As New FileStream(.FileName, FileMode.Open)

                                    Dim _Reader As New StreamReader(_FileStream)

                                    Dim _Xaml As String = _Reader.ReadToEnd
                                    _Reader.Close()
                                    _FileStream.Close()

                                    ' Only XAML that XamlAcceptor.AcceptXaml allows is parsed and
                                    ' inserted; otherwise the acceptor's message for that XAML is
                                    ' shown and nothing is inserted.
                                    If XamlAcceptor.AcceptXaml(_Xaml) Then

                                        Dim _Stream As New MemoryStream(Encoding.UTF8.GetBytes(_Xaml))

                                        ' The insert command below carries the original string, so
                                        ' this load acts as a parse check: a XamlParseException
                                        ' here jumps to the Catch before anything is inserted.
                                        Dim _Visual As Canvas = XamlReader.Load(_Stream)

                                        _Stream.Close()

                                        ' Inserts the XAML as a new thing with no library item, a
                                        ' single state named "SingleState", at X 100 and Z 100,
                                        ' named "ImportedVisual" followed by
                                        ' GetThingNameIncrement's result.
                                        _Application.ApplicationEngine.FireCommand(New InsertThingApplicationCommand() With {.CommandId = Guid.NewGuid, .LibraryId = Nothing, .LibraryItemName = "", .Location = New Unit3D() With {.X = 100, .Y = 0, .Z = 100}, .ThingName = "ImportedVisual" & GetThingNameIncrement("ImportedVisual"), .State = "SingleState", .States = {"SingleState"}, .Xaml = _Xaml})

                                    Else

                                        MsgBox(XamlAcceptor.GetNotAcceptXamlMessage(_Xaml))

                                    End If

                                End If

                            Else

                                Dim _IconFormatXaml As String = "<RWH Fill=""[f]"" Canvas.Left=""[l]"" Canvas.Top=""[t]"" />"

                                Dim _StarterXaml As New StringBuilder

                                ' Every pixel element is appended after this first element, and
                                ' the whole builder later becomes the children of the generated
                                ' Canvas.
                                _StarterXaml.Append("<abrv />")


                                Dim _Source As System.Drawing.Bitmap = Nothing

                                Dim _Colors As New Dictionary(Of String, Integer)

                                _Source = System.Drawing.Image.FromFile(.FileName)

                                ' Either dimension over the limit rejects the image, so 1281 by 10
                                ' is refused while exactly 1280 by 1024 is imported.
                                If _Source.Width > 1280 Or _Source.Height > 1024 Then

                                    MsgBox("Unable to import the image. The image can not be larger than 1280 pixels by 1024 pixels.")

                                    ' Just going to disregard the importation altogether

                                Else

                                    ' First pass: counts how many pixels share each colour string
                                    ' as produced by ColorTranslator.ToHtml; the second pass
                                    ' builds the same strings, so the comparison against the most
                                    ' used colour matches.
                                    For _X As Integer = 0 To _Source.Width - 1 Step 1

                                        For _Y As Integer = 0 To _Source.Height - 1 Step 1

                                            IncrementHtmlColorCount(_Colors, System.Drawing.ColorTranslator.ToHtml(_Source.GetPixel(_X, _Y)))

                                        Next

                                    Next

                                    ' The most used colour becomes the canvas background and its
                                    ' pixels emit no element. For a 100 by 100 image with 9,000
                                    ' white pixels, only the other 1,000 pixels become elements.
                                    Dim _MostUsedColor As String = GetMostUsedColor(_Colors)

                                    For _X As Integer = 0 To _Source.Width - 1 Step 1

                                        For _Y As Integer = 0 To _Source.Height - 1 Step 1

                                            Dim _Pixel As System.Drawing.Color = _Source.GetPixel(_X, _Y)

                                            Dim _PixelColor As String = System.Drawing.ColorTranslator.ToHtml(_Pixel)

                                            If _PixelColor <> _MostUsedColor Then

                                                ' Each remaining pixel becomes one RWH element with
                                                ' its colour as Fill and its X and Y as Canvas.Left
                                                ' and Canvas.Top.
                                                _StarterXaml.Append("<RWH Fill=""" & _PixelColor & """ Canvas.Left=""" & _X.ToString & """ Canvas.Top=""" & _Y.ToString & """ />")

                                            End If

                                        Next

                                    Next

                                    ' Wraps the pixel elements in a Canvas with the background
                                    ' colour, the image's width and height, and the WPF
                                    ' presentation and XAML namespaces.
                                    Dim _FullXaml As String = "<Canvas Background=""" & _MostUsedColor & """ Width=""" & _Source.Width.ToString & """ Height=""" & _Source.Height.ToString & """ xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" xmlns:x=""http://schemas.microsoft.com/winfx/2006/xaml"">" & _StarterXaml.ToString & "</Canvas>"

                                    ' Image imports go in at X 200 and Z 200, apart from XAML
                                    ' imports at 100 and 100.
                                    _Application.ApplicationEngine.FireCommand(New InsertThingApplicationCommand() With {.CommandId = Guid.NewGuid, .LibraryId = Nothing, .LibraryItemName = "", .Location = New Unit3D() With {.X = 200, .Y = 0, .Z = 200}, .ThingName = "ImportedVisual" & GetThingNameIncrement("ImportedVisual"), .State = "SingleState", .States = {"SingleState"}, .Xaml = _FullXaml})

                                End If

                                ' Runs after both the rejected and the accepted size branch,
                                ' releasing the bitmap and the file that Image.FromFile keeps open
                                ' until disposal.
                                _Source.Dispose()

                            End If

                        End If

                    End With

                Catch ex As System.Windows.Markup.XamlParseException

                    MsgBox("Unable to import the selected file. This can happen when files that are too large are imported or when images are too large.")

                End Try


        End Select

    End Sub

    ''' <summary>
    ''' Adds one to the count for htmlColor, creating the entry with 1 when the colour is new.
    ''' </summary>
    Private Sub IncrementHtmlColorCount(ByVal dictionary As Dictionary(Of String, Integer), ByVal htmlColor As String)

        If dictionary.ContainsKey(htmlColor) Then

            dictionary(htmlColor) += 1

        Else

            dictionary.Add(htmlColor, 1)

        End If

    End Sub

    ''' <summary>
    ''' Starts from the first entry and replaces it only on a strictly higher count, so ties keep
    ''' the entry met first. For counts "#000000" 3, "White" 5 and "#FF0000" 5 the result is
    ''' "White"; an empty dictionary gives "".
    ''' </summary>
    Private Function GetMostUsedColor(ByVal dictionary As Dictionary(Of String, Integer)) As String

        Dim _HighestValue As Integer = 0

        Dim _KeyWithHighestValue As String = ""

        If dictionary.Count > 0 Then

            _KeyWithHighestValue = dictionary.Keys(0)

            _HighestValue = dictionary.Values(0)

            For Each _KeyValuePair As KeyValuePair(Of String, Integer) In dictionary
                If _KeyValuePair.Value > _HighestValue Then
                    _KeyWithHighestValue = _KeyValuePair.Key
                    _HighestValue = _KeyValuePair.Value
                End If
            Next

        End If

        Return _KeyWithHighestValue

    End Function


    ''' <summary>
    ''' True when at least one command's exact runtime type is MoveThingCommand; subclasses do not
    ''' count. Nothing or an event without commands gives False.
    ''' </summary>
    Private Function EventHasMoveThingCommand(ByVal [event] As IEvent) As Boolean

        Dim _Return As Boolean = False

        If Not IsNothing([event]) Then

            If [event].Commands.Count > 0 Then

                For Each _Command As ICommand In [event].Commands

                    If _Command.GetType.Equals(GetType(MoveThingCommand)) Then

                        _Return = True

                    End If

                Next

            End If

        End If

        Return _Return

    End Function

    ''' <summary>
    ''' Returns the time, in the unit of Delay, at which the event's latest-ending move ends (its
    ''' Delay plus Duration). When the event holds no MoveThingCommand, every command is compared by
    ''' Delay alone and the latest start is returned. Ties keep the first command found. An event
    ''' that is Nothing or has no commands gives 0.
    ''' </summary>
    Private Function GetTimeToComplete([event] As IEvent)

        ' The function has no As clause, so the Integer comes back as Object and HandleMoveHere
        ' converts it when assigning to an Integer.
        Dim _Return As Integer = 0

        Dim _CommandWithTheHighestDelay As ICommand = Nothing

        If EventHasMoveThingCommand([event]) Then

            If Not IsNothing([event]) Then

                If [event].Commands.Count > 0 Then

                    For Each _Command As ICommand In [event].Commands

                        If _Command.GetType.Equals(GetType(MoveThingCommand)) Then

                            If IsNothing(_CommandWithTheHighestDelay) Then

                                _CommandWithTheHighestDelay = _Command

                            Else

                                ' Moves are compared by their end time, Delay plus Duration, not
                                ' by Delay alone.
                                If _Command.Delay + DirectCast(_Command, MoveThingCommand).Duration > _CommandWithTheHighestDelay.Delay + DirectCast(_CommandWithTheHighestDelay, MoveThingCommand).Duration Then

                                    _CommandWithTheHighestDelay = _Command

                                End If

                            End If

                        End If

                    Next
                End If

            End If

        Else

            If Not IsNothing([event]) Then

                If [event].Commands.Count > 0 Then

                    For Each _Command As ICommand In [event].Commands

                        If IsNothing(_CommandWithTheHighestDelay) Then

                            _CommandWithTheHighestDelay = _Command

                        Else

                            If _Command.Delay > _CommandWithTheHighestDelay.Delay Then

                                _CommandWithTheHighestDelay = _Command

                            End If

                        End If

                    Next
                End If

            End If

        End If


        ' A move is chosen by its end. For moves with Delay 0 and Duration 1000 and Delay 500 and
        ' Duration 250, the first is chosen and the result is 0 + 1000 = 1000.
        If Not IsNothing(_CommandWithTheHighestDelay) Then

            _Return = _CommandWithTheHighestDelay.Delay

            ' Duration is added only when the chosen command's Name equals
            ' MoveThingCommand.GetName.
            If _CommandWithTheHighestDelay.Name = MoveThingCommand.GetName Then

                _Return += DirectCast(_CommandWithTheHighestDelay, MoveThingCommand).Duration

            End If

        End If


        Return _Return

    End Function

    ''' <summary>
    ''' Appends a MoveThingCommand to the selected thing's sub-selected event, aimed at the last
    ''' mouse-down point. Without a sub-selection it first gets one: for a thing with no events a
    ''' dialog can create one (default name "OnLoad") with a start delay, and a thing with exactly
    ''' one event has that event sub-selected. The context menu is hidden on every path, including
    ''' the error messages.
    ''' </summary>
    Private Sub HandleMoveHere(ByVal duration As Double)

        If IsNothing(_Application.Selection) Then

            MsgBox("Select something to move first.")

        Else

            ' Stays 0 unless the new-event dialog supplies a delay; a positive value later
            ' replaces the computed start time.
            Dim Delay As Integer = 0

            Dim _Thing As IThing = _Application.Selection

            If IsNothing(_Application.SubSelection) Then

                If _Thing.Events.Count = 0 Then

                    Dim _Dialog As New NewMoveDialog

                    _Dialog.EventName = "OnLoad"

                    With _Dialog

                        If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                            Dim _EventName As String = .EventName

                            Delay = .Delay

                            If _EventName <> "" Then

                                ' After inserting, the new event is looked up on the thing by name
                                ' so it can be sub-selected.
                                _Application.ApplicationEngine.FireCommand(New InsertEventApplicationCommand() With {.CommandId = Guid.NewGuid, .Event = _EventName, .ThingId = CType(_Application.Selection, IThing).ThingId})

                                Dim _SelectedEvent As IEvent = Nothing

                                If _Thing.Events.Count > 0 Then

                                    For Each _Event As IEvent In _Thing.Events

                                        If _Event.Name = _EventName Then

                                            _SelectedEvent = _Event

                                            Exit For

                                        End If

                                    Next

                                End If

                                If Not IsNothing(_SelectedEvent) Then

                                    _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand() With {.CommandId = Guid.NewGuid, .SubSelection = _SelectedEvent})

                                End If

                            End If

                        End If

                    End With

                End If

                ' Also runs after the dialog, so a newly created lone event is sub-selected again
                ' here; with two or more events the user must pick one and no move is added.
                If _Thing.Events.Count > 0 Then

                    If _Thing.Events.Count = 1 Then

                        _Application.ApplicationEngine.FireCommand(New MakeSubSelectionApplicationCommand() With {.CommandId = Guid.NewGuid, .SubSelection = _Thing.Events(0)})

                    Else

                        MsgBox("Select an event first.")

                    End If

                End If

            End If

            If Not IsNothing(_Application.SubSelection) Then

                ' Only a sub-selection whose exact type is Event gets a move; any other
                ' sub-selection does nothing.
                If _Application.SubSelection.GetType.Equals(GetType([Event])) Then

                    Dim _GoalEvent As IEvent = _Application.SubSelection

                    ' The new move starts when the event's latest move ends, so repeated clicks
                    ' chain. If existing moves end at 1000, a 0.5 click adds a move with Delay
                    ' 1000 and Duration 500, ending at 1500.
                    Dim TimeToComplete As Integer = GetTimeToComplete(_GoalEvent)

                    ' Override the time to delay if the time to complete is overriden.

                    If Delay > 0 Then

                        TimeToComplete = Delay

                    End If

                    ' duration is multiplied by 1000, so 0.25 becomes 250. The canvas's vertical
                    ' coordinate goes into Z, and Y is always 0.
                    Dim _MoveCommand As New MoveThingCommand() With {.CommandId = System.Guid.NewGuid, .Duration = duration * 1000, .ThingId = _Thing.ThingId, .Point = New Unit3D() With {.X = _MouseDownX, .Y = 0, .Z = _MouseDownY}, .Delay = TimeToComplete}

                    Dim _InsertCommand As New InsertCommandApplicationCommand() With {.Command = _MoveCommand, .CommandId = Guid.NewGuid, .EventId = _GoalEvent.EventId, .ThingId = _Thing.ThingId}

                    _Application.ApplicationEngine.FireCommand(_InsertCommand)

                End If

            End If

        End If

        Designer2DContextMenu.Visibility = Visibility.Hidden

    End Sub

    ''' <summary>
    ''' Each menu item passes a fixed number of seconds to HandleMoveHere: 0.25, 0.5, 1, 3, 5 or 10.
    ''' </summary>
    Private Sub MoveHere025Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(0.25)

    End Sub

    Private Sub MoveHere05Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(0.5)

    End Sub

    Private Sub MoveHere1Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(1)

    End Sub


    Private Sub MoveHere3Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(3)

    End Sub

    Private Sub MoveHere5Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(5)

    End Sub

    Private Sub MoveHere10Sec_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        HandleMoveHere(10)

    End Sub

    ''' <summary>
    ''' A redo can replace workspace content, so the tree and the view are both rebuilt.
    ''' </summary>
    Private Sub _Application_Redone(ByVal application As IApplication, ByVal previousWorkspace As IWorkspace) Handles _Application.Redone

        RefreshEnvironmentTree()

        InitializeView()

    End Sub

    Private Sub _Application_RenamedEvent(ByVal application As IApplication) Handles _Application.RenamedEvent

        RefreshEnvironmentTree()

        RefreshView()

    End Sub

    Private Sub _Application_RenamedThing(ByVal application As IApplication) Handles _Application.RenamedThing

        RefreshEnvironmentTree()

        InitializeView()

    End Sub

    ''' <summary>
    ''' Saving and Saved each post a status message; ClearStatusTimer_Tick clears every status bar
    ''' item, including transfer messages.
    ''' </summary>
    Private Sub _Application_Saved(ByVal application As IApplication) Handles _Application.Saved

        AddStatusBarMessage("Saved")

    End Sub

    Private Sub ClearStatusTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        StatusBar1.Items.Clear()

    End Sub

    Private Sub _Application_Saving(ByVal application As IApplication, ByRef isCanceled As Boolean) Handles _Application.Saving

        AddStatusBarMessage("Saving")

    End Sub

    Private Sub _Application_SettedLandscapeColor(ByVal application As IApplication) Handles _Application.SettedLandscapeColor

        RefreshView()

        RefreshEnvironmentTree()

    End Sub

    Private Sub _Application_SettedState(ByVal application As IApplication) Handles _Application.SettedState

        RefreshView()

        RefreshEnvironmentTree()

    End Sub

    ''' <summary>
    ''' A thing location change rebuilds the view, while a waypoint location change below only
    ''' refreshes it.
    ''' </summary>
    Private Sub _Application_SettedThingLocation(ByVal application As IApplication) Handles _Application.SettedThingLocation

        InitializeView()

        RefreshEnvironmentTree()

    End Sub

    Private Sub _Application_SettedWayPointLocation(ByVal application As IApplication) Handles _Application.SettedWayPointLocation

        RefreshView()

    End Sub

#End Region

#Region "Designer 2D Narration Menu Event Handlers"

    ''' <summary>
    ''' While _Holding is set by a left press on the canvas, moving the mouse onto the narration
    ''' menu hides it.
    ''' </summary>
    Private Sub DesignerNarrationMenu_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles DesignerNarrationMenu.MouseEnter

        If _Holding Then

            DesignerNarrationMenu.Visibility = Visibility.Hidden

        End If

    End Sub

#End Region

#Region "Population Methods"

    ''' <summary>
    ''' Columns 0 and 4 of Grid2 hold the left and right side panels; a zero width hides them and
    ''' the menu header switches to "Show Panels".
    ''' </summary>
    Private Sub HideSidePanels()

        Grid2.ColumnDefinitions(4).Width = New GridLength(0)

        Grid2.ColumnDefinitions(0).Width = New GridLength(0)

        ToggleSidePanelsMenuItem.Header = "Show Panels"

    End Sub

    ''' <summary>
    ''' Restores the panel widths from _RightPanelWidth and _LeftPanelWidth.
    ''' </summary>
    Private Sub ShowSidePanels()

        Grid2.ColumnDefinitions(4).Width = New GridLength(_RightPanelWidth)

        Grid2.ColumnDefinitions(0).Width = New GridLength(_LeftPanelWidth)

        ToggleSidePanelsMenuItem.Header = "Hide Panels"

    End Sub

    ''' <summary>
    ''' Chooses by the right column alone: when column 4 is collapsed, both panels are shown, even
    ''' if only the right one was collapsed by a splitter double-click. The choice is saved to
    ''' settings so it persists.
    ''' </summary>
    Private Sub ToggleSidePanelsMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ToggleSidePanelsMenuItem.Click

        If Grid2.ColumnDefinitions(4).Width = New GridLength(0) Then

            ShowSidePanels()

            My.Settings.HideSidePanels = False

        Else

            HideSidePanels()

            My.Settings.HideSidePanels = True

        End If

        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Collapses one panel without changing the menu header or the saved setting.
    ''' </summary>
    Private Sub LeftSplitter_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles LeftSplitter.MouseDoubleClick

        Grid2.ColumnDefinitions(0).Width = New GridLength(0)

    End Sub

    Private Sub RightSplitter_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles RightSplitter.MouseDoubleClick

        Grid2.ColumnDefinitions(4).Width = New GridLength(0)

    End Sub

#End Region

#Region "Community"

    Private Sub SearchButton_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles SearchButton.Click

        Search()

    End Sub

    Private Sub SearchTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles SearchTextBox.KeyDown

        If e.Key = Key.Enter Then

            Search()

        End If

    End Sub

    ''' <summary>
    ''' Passes the search box text to the community service; the same method serves the button and
    ''' the Enter key.
    ''' </summary>
    Private Sub Search()

        _Application.CommunityService.Search(SearchTextBox.Text)

    End Sub

    ''' <summary>
    ''' Each transfer adds another label, so labels accumulate until ClearStatusTimer_Tick clears
    ''' the status bar.
    ''' </summary>
    Private Sub _CommunityService_AddingLibrary(ByVal sender As Object, ByVal library As Library) Handles _CommunityService.AddingLibrary

        StatusBar1.Items.Add(New System.Windows.Controls.Label() With {.Content = "Transferring library", .Height = 36, .Background = New SolidColorBrush(Colors.Transparent)})

    End Sub

    Private Sub _CommunityService_AddingWorkspace(ByVal sender As Object, ByVal workspace As Workspace) Handles _CommunityService.AddingWorkspace

        StatusBar1.Items.Add(New System.Windows.Controls.Label() With {.Content = "Transferring workspace", .Height = 36, .Background = New SolidColorBrush(Colors.Transparent)})

    End Sub

    Private Sub _CommunityService_LibraryAdded(ByVal sender As Object, ByVal library As Library, ByVal uploadId As Guid) Handles _CommunityService.LibraryAdded


        MsgBox("The library has been shared with the community.")

    End Sub

    ''' <summary>
    ''' A library retrieved from the community service is added to the application.
    ''' </summary>
    Private Sub _CommunityService_LibraryRetrieved(ByVal sender As Object, ByVal library As Library) Handles _CommunityService.LibraryRetrieved

        _Application.AddLibrary(library)

    End Sub

    Private Sub _CommunityService_RetrievingContent(ByVal sender As Object, ByVal name As String) Handles _CommunityService.RetrievingContent

        StatusBar1.Items.Add(New System.Windows.Controls.Label() With {.Content = "Transferring content", .Height = 36, .Background = New SolidColorBrush(Colors.Transparent)})

    End Sub

#End Region

    ''' <summary>
    ''' Each icon helper parses XAML stored as a settings string, encoded as ASCII rather than the
    ''' UTF-8 used for imported XAML, and returns the root as a Canvas. Every call builds a new
    ''' element tree, so each caller gets its own icon instance.
    ''' </summary>
    Private Function GetLibraryIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.LibraryIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetSendToBackIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.SendToBackIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetRenameIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.RenameIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetUpArrowIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.UpArrowIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetLeftArrowIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.LeftArrowIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetRightArrowIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.RightArrowIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetDownArrowIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.DownArrowIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetDeleteIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.DeleteIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    ''' <summary>
    ''' Follows the same settings-string pattern as the icon helpers above, using the
    ''' BringToFrontIcon setting.
    ''' </summary>
    Private Function GetBringToFrontIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.BringToFrontIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

    Private Function GetBringForwardIcon() As Canvas

        Dim _Stream As New MemoryStream(Encoding.ASCII.GetBytes(My.Settings.BringForwardIcon))
        Dim _Icon As Canvas = XamlReader.Load(_Stream)
        _Stream.Close()

        Return _Icon

    End Function

End Class
