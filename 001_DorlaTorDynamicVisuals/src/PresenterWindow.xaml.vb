Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Windows.Shapes
''' <summary>
''' A WPF window that draws each thing in the presenter's environment as a child Canvas of
''' PresenterCanvas. Visuals are built once in InitializeView and rebuilt by ThingState_Changed.
''' Location changes are queued and applied by a timer. Clicking a visual opens an events list, and
''' choosing an entry fires that event through the command engine.
''' </summary>
Public Class PresenterWindow

    ''' <summary>
    ''' Assigning here replaces the WithEvents field, so the InitializedView and Updated handlers
    ''' follow the new presenter.
    ''' </summary>
    Public Property Presenter As IPresenter
        Get
            Return _Presenter
        End Get
        Set(ByVal value As IPresenter)
            _Presenter = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before InitializeView or any state change on a thing whose XAML is empty or
    ''' rejected, because GetVisualWpf is called on it.
    ''' </summary>
    Public Property ResourceEngine As IResourceEngine
        Get
            Return _ResourceEngine
        End Get
        Set(ByVal value As IResourceEngine)
            _ResourceEngine = value
        End Set
    End Property

    ''' <summary>
    ''' Does not move the canvas directly; it queues the thing's Tag canvas with its X and Z for
    ''' _UpdateUiTimer_Tick. The thing's Z becomes the screen Y.
    ''' </summary>
    Private Sub ThingLocation_Changed(ByVal sender As IThing)
        _UpdateUiLocations.Add(New UpdateUiLocation With {.Canvas = sender.Tag, .X = sender.Location.X, .Y = sender.Location.Z})
    End Sub




    ''' <summary>
    ''' Rebuilds a thing's visual after a state change. It uses the resource engine when the XAML is
    ''' empty or rejected by XamlAcceptor, and otherwise the thing's own XAML. It then swaps out the
    ''' child canvas previously tagged with this ThingId.
    ''' </summary>
    Private Sub ThingState_Changed(ByVal sender As IThing)
        Dim myThing As IThing = sender
        Dim visualCanvas As Canvas = Nothing
        'handle new images
        If String.IsNullOrEmpty(myThing.XAML) OrElse Not XamlAcceptor.AcceptXaml(myThing.XAML) Then
            visualCanvas = _ResourceEngine.GetVisualWpf(myThing.LibraryId, _
                                                 myThing.LibraryItemName, myThing.State, myThing.VisualText)
        Else
            Dim myXaml As String = myThing.XAML
            ' The "<abrv />" marker enables a shorthand: for example "<RWH Fill=..." expands to
            ' "<Rectangle Width="1" Height="1" Fill=...".
            If myXaml.Contains("<abrv />") Then
                myXaml = myXaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
            End If
            If Not myThing.VisualText Is Nothing Then
                ' The placeholder word "visualtext" gets the thing's text, XML-escaped so
                ' characters such as < or & do not break parsing. When VisualText is Nothing, the
                ' placeholder is left in place.
                myXaml = myXaml.Replace("visualtext", System.Security.SecurityElement.Escape(myThing.VisualText))
            End If
            Dim xamlStream As New MemoryStream(Encoding.UTF8.GetBytes(myXaml))
            ' XamlReader.Load throws on malformed XAML, and the CType throws if the root element
            ' is not a Canvas.
            visualCanvas = CType(XamlReader.Load(xamlStream), System.Windows.Controls.Canvas)
            xamlStream.Close()
        End If
        If Not visualCanvas Is Nothing Then
            ' The two Tags link both ways: thing.Tag lets location updates find the canvas, and
            ' canvas.Tag lets clicks and replacement find the thing.
            myThing.Tag = visualCanvas
            visualCanvas.Tag = myThing.ThingId
            ' Centres the visual on the thing: X 200 with Width 40 gives Left 180.
            Canvas.SetLeft(visualCanvas, myThing.Location.X - (visualCanvas.Width / 2))
            Canvas.SetTop(visualCanvas, myThing.Location.Z - (visualCanvas.Height / 2))
            AddHandler visualCanvas.MouseDown, AddressOf Visual_MouseDown
            AddHandler visualCanvas.MouseUp, AddressOf Visual_MouseUp
            If PresenterCanvas.Children.Count > 0 Then
                Dim foundcanvas As Canvas = Nothing
                ' Only children whose exact type is Canvas are compared. If several match, the
                ' last one found is the one removed.
                For Each obj As Object In PresenterCanvas.Children
                    If obj.GetType().Equals(GetType(Canvas)) Then

                        Dim existingCanvas As Canvas = CType(obj, Canvas)
                        If existingCanvas.Tag = myThing.ThingId Then
                            foundcanvas = existingCanvas
                        End If
                    End If

                Next
                If Not foundcanvas Is Nothing Then
                    PresenterCanvas.Children.Remove(foundcanvas)
                End If
            End If

            ' The new canvas is added after the removal, so it sits at the end of the children
            ' collection.
            PresenterCanvas.Children.Add(visualCanvas)
        End If
    End Sub


    ''' <summary>
    ''' Builds the initial visuals for every presenter visual and subscribes to each thing's change
    ''' events. It also sets the background from the landscape colour, starts both timers and then
    ''' runs the on-load events, after the handlers are attached.
    ''' </summary>
    Private Sub InitializeView()
        If Not _Presenter Is Nothing Then
            If _Presenter.Visuals.Count > 0 Then
                For Each presenterVisual As IVisual In _Presenter.Visuals.ToArray
                    Dim thing As IThing = GetThing(presenterVisual.RepresentId)
                    Dim visualCanvas As Canvas = Nothing

                    ' Unlike ThingState_Changed, this path passes empty visual text and removes
                    ' the "visualtext" placeholder entirely.
                    If String.IsNullOrEmpty(thing.XAML) OrElse Not XamlAcceptor.AcceptXaml(thing.XAML) Then
                        visualCanvas = _ResourceEngine.GetVisualWpf(thing.LibraryId, _
                                                             thing.LibraryItemName, thing.State, "")

                    Else
                        Dim myXaml As String = thing.XAML
                        If myXaml.Contains("<abrv />") Then
                            myXaml = myXaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                        End If
                        Dim xamlStream As New MemoryStream(Encoding.UTF8.GetBytes(myXaml.Replace("visualtext", "")))
                        visualCanvas = CType(XamlReader.Load(xamlStream), System.Windows.Controls.Canvas)
                        xamlStream.Close()
                    End If

                    ' The thing's events are subscribed even when no canvas was produced, so a
                    ' later state change can still create its visual.
                    thing.Tag = visualCanvas
                    AddHandler thing.LocationChanged, AddressOf ThingLocation_Changed
                    AddHandler thing.StateChanged, AddressOf ThingState_Changed
                    If Not visualCanvas Is Nothing Then

                        visualCanvas.Tag = presenterVisual.RepresentId
                        Canvas.SetLeft(visualCanvas, GetThing(presenterVisual.RepresentId).Location.X - (visualCanvas.Width / 2))
                        Canvas.SetTop(visualCanvas, GetThing(presenterVisual.RepresentId).Location.Z - (visualCanvas.Height / 2))
                        AddHandler visualCanvas.MouseDown, AddressOf Visual_MouseDown
                        AddHandler visualCanvas.MouseUp, AddressOf Visual_MouseUp
                        PresenterCanvas.Children.Add(visualCanvas)

                    End If
                Next
            End If
            Dim landscapeColor As Viewer.Color = _Presenter.Application.Workspace.Environment.Landscape.Color
            ' Copies the landscape's A, R, G and B channels into a WPF colour.
            PresenterCanvas.Background = New SolidColorBrush(System.Windows.Media.Color.FromArgb(landscapeColor.A, landscapeColor.R, landscapeColor.G, landscapeColor.B))
        End If
        ' The timers are enabled only here, so queued location updates and narration wait until
        ' the view is initialised.
        _NarrationTimer.Enabled = True
        _UpdateUiTimer.Enabled = True
        If Not _Presenter Is Nothing Then
            _Presenter.ProcessOnLoadEvents()
        End If
        ' Places the events list above sibling elements so it is not hidden behind visual
        ' canvases.
        Panel.SetZIndex(EventsList, 100500)
    End Sub


    ''' <summary>
    ''' Linear search that returns the first visual with a matching RepresentId. It returns Nothing
    ''' for a null array, an empty array or no match.
    ''' </summary>
    Private Function GetVisual(ByVal visuals() As IVisual, ByVal representId As Guid) As IVisual
        Dim myVisual As IVisual = Nothing
        If Not visuals Is Nothing Then
            If visuals.Count > 0 Then
                For Each candidate As IVisual In visuals
                    If candidate.RepresentId = representId Then
                        myVisual = candidate
                        Exit For
                    End If
                Next
            End If
        End If
        Return myVisual
    End Function

    ''' <summary>
    ''' Maps the clicked canvas's Tag (a ThingId) to its visual and thing, and remembers the thing
    ''' for EventsList_SelectionChanged. It lists every event except "onload" (compared
    ''' case-insensitively) and opens the list 30 units right of the thing's centre.
    ''' </summary>
    Private Sub Visual_MouseDown(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim clickedCanvas As Canvas = CType(sender, Canvas)
        Dim clickedVisual As IVisual = GetVisual(_Presenter.Visuals.ToArray, clickedCanvas.Tag)
        Dim thing As IThing = GetThing(clickedVisual.RepresentId)
        _LastSelectedThing = thing
        'clear the events list
        EventsList.Items.Clear()
        'populate the events list
        If thing.Events.Count > 0 Then
            For Each evnt As IEvent In thing.Events
                If Not evnt.Name.ToLower = "onload" Then
                    Dim eventItem As New ListBoxItem
                    eventItem.Content = evnt.Name
                    eventItem.Tag = evnt
                    EventsList.Items.Add(eventItem)
                End If
            Next
        End If
        'show the events list
        Canvas.SetLeft(EventsList, thing.Location.X + 30)
        Canvas.SetTop(EventsList, thing.Location.Z)
        EventsList.Visibility = Windows.Visibility.Visible
        'update the presenter
        _Presenter.VisualClicked(clickedVisual.RepresentId)
        ' Marks the routed event handled so it does not bubble to PresenterCanvas_MouseDown, which
        ' would hide the list just opened.
        e.Handled = True
    End Sub

    Private Sub Visual_MouseUp(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Linear search over the environment's things by ThingId; returns Nothing when nothing
    ''' matches.
    ''' </summary>
    Private Function GetThing(ByVal id As Guid) As IThing
        Dim athing As IThing = Nothing
        If _Presenter.Application.Workspace.Environment.Things.Count > 0 Then
            For Each thing As IThing In _Presenter.Application.Workspace.Environment.Things
                If thing.ThingId = id Then
                    athing = thing
                    Exit For
                End If
            Next
        End If
        Return athing
    End Function

    ''' <summary>
    ''' Fires the chosen event for the last clicked thing. UnselectAll lets the same entry be chosen
    ''' again next time; the SelectionChanged it raises has no added items, so the Count check
    ''' ignores it.
    ''' </summary>
    Private Sub EventsList_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles EventsList.SelectionChanged
        If e.AddedItems.Count > 0 Then
            Dim selectedItem As ListBoxItem = CType(e.AddedItems(0), ListBoxItem)
            Dim evnt As IEvent = selectedItem.Tag
            Dim executeEvent As New ExecuteEventCommand With {.ThingId = _LastSelectedThing.ThingId, .EventId = evnt.EventId}
            Me.Presenter.Application.CommandEngine.FireCommand(executeEvent)
            EventsList.UnselectAll()
            EventsList.Visibility = Windows.Visibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' Uses the application's storage path as the title, and the fixed product name whenever the
    ''' presenter, application or path is missing.
    ''' </summary>
    Private Function GetWindowTitle() As String
        If _Presenter Is Nothing Then
            Return "DorlaTor Dynamic Visuals"
        Else
            If _Presenter.Application Is Nothing Then
                Return "DorlaTor Dynamic Visuals"
            Else
                If _Presenter.Application.StoragePath Is Nothing Then
                    Return "DorlaTor Dynamic Visuals"
                Else
                    Return _Presenter.Application.StoragePath
                End If
            End If
        End If
    End Function

    Private Sub _Presenter_InitializedView(ByVal sender As Object) Handles _Presenter.InitializedView
        InitializeView()
    End Sub

    Private Sub _Presenter_Updated(ByVal sender As Object) Handles _Presenter.Updated
        Me.Title = GetWindowTitle()
    End Sub

    ''' <summary>
    ''' A click on empty background closes the events list; clicks on visuals never reach here
    ''' because they are marked handled.
    ''' </summary>
    Private Sub PresenterCanvas_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles PresenterCanvas.MouseDown
        'hide the events list
        EventsList.Visibility = Windows.Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Polls the workspace narration every 50 ms.
    ''' </summary>
    Private Sub _NarrationTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _NarrationTimer.Tick
        NarrationBox.Text = _Presenter.Application.Workspace.Narration
    End Sub


    ''' <summary>
    ''' Applies each queued move, centring the canvas as in ThingState_Changed; when one canvas has
    ''' several entries, the last applied wins. Only processed entries are removed afterwards, so
    ''' entries queued after the loop bound was fixed stay for the next tick.
    ''' </summary>
    Private Sub _UpdateUiTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _UpdateUiTimer.Tick
        If _UpdateUiLocations.Count > 0 Then
            Dim completedUpdates As New List(Of UpdateUiLocation)
            For i As Integer = 0 To _UpdateUiLocations.Count - 1
                If _UpdateUiLocations.Count > i Then
                    Dim location As UpdateUiLocation = _UpdateUiLocations(i)
                    Canvas.SetLeft(location.Canvas, location.X - (location.Canvas.Width / 2))
                    Canvas.SetTop(location.Canvas, location.Y - (location.Canvas.Height / 2))
                    completedUpdates.Add(location)
                End If
            Next
            If completedUpdates.Count > 0 Then
                For Each completedUpdate As UpdateUiLocation In completedUpdates
                    _UpdateUiLocations.Remove(completedUpdate)
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Width and height take the same slider value, so scaling stays uniform. The null check covers
    ''' ValueChanged firing before ViewBox1 exists.
    ''' </summary>
    Private Sub ScaleSlider_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles ScaleSlider.ValueChanged
        If Not ViewBox1 Is Nothing Then

            ViewBox1.Width = ScaleSlider.Value
            ViewBox1.Height = ScaleSlider.Value
        End If
    End Sub

    ''' <summary>
    ''' Starts with a new Presenter, so the Handles clauses are wired from construction.
    ''' </summary>
    Private WithEvents _Presenter As IPresenter = New Presenter()
    Private WithEvents _ResourceEngine As IResourceEngine
    Private _LastSelectedThing As IThing
    ''' <summary>
    ''' Both timers tick every 50 ms but stay disabled until InitializeView.
    ''' </summary>
    Private WithEvents _NarrationTimer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = False}
    Private WithEvents _UpdateUiTimer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = False}
    ''' <summary>
    ''' Pending canvas moves, filled by ThingLocation_Changed and drained by _UpdateUiTimer_Tick.
    ''' </summary>
    Private _UpdateUiLocations As New List(Of UpdateUiLocation)

    Private Sub PresenterWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' A diagonal two-colour gradient at 45 degrees for the window background.
        Me.Background = New LinearGradientBrush(CType(ColorConverter.ConvertFromString("#48576C"), Color), _
                           CType(ColorConverter.ConvertFromString("#282F37"), Color), 45)

    End Sub
End Class
