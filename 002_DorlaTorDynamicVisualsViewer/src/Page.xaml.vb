Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Net
Imports System.Windows.Browser
Imports System.Windows.Media
Imports DorlaTor.DynamicVisuals.Viewer.Libraries
Imports System.Windows.Markup

Partial Public Class Page
    Inherits UserControl

#Region " Properties "

    ''' <summary>
    ''' Both WithEvents fields are live from construction, so the Handles clauses below
    ''' (InitializedView, timer ticks) bind as soon as they are assigned, and assigning a new object
    ''' moves those handlers to it.
    ''' </summary>
    Private WithEvents _Presenter As IPresenter = New Presenter
    Private WithEvents _ResourceEngine As IResourceEngine = New SilverlightResourceEngine
    ''' <summary>
    ''' Thing whose visual was last pressed; the events list fires its commands against this thing's
    ''' ThingId.
    ''' </summary>
    Private _LastSelectedThing As IThing
    ''' <summary>
    ''' Created and started in InitializeView; each tick copies the workspace narration into
    ''' NarrationBox.
    ''' </summary>
    Private WithEvents _NarrationTimer As DispatcherTimer
    Private WithEvents _UpdateUiTimer As DispatcherTimer
    ''' <summary>
    ''' Queue of pending visual moves filled by ThingLocation_Changed and drained by the UI timer
    ''' tick, so position changes are applied on a timer rather than inside the thing's own event.
    ''' </summary>
    Private _UpdateUiLocations As New List(Of UpdateUiLocation)
    ''' <summary>
    ''' Set by visual and list handlers so that the canvas-level mouse-down that follows does not
    ''' hide the events list; PresenterCanvas_MouseDown resets it.
    ''' </summary>
    Private _MouseHandled As Boolean = False

#End Region '    Properties

    ''' <summary>
    ''' Loading is asynchronous: LoadXmlFile only starts the download, and the view is built later
    ''' in XmlFileLoaded.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        LoadXmlFile()
    End Sub

#Region " Object Property Access "


    Public Property Presenter() As IPresenter
        Get
            Return _Presenter
        End Get
        Set(ByVal value As IPresenter)
            _Presenter = value
        End Set
    End Property

    Public Property ResourceEngine() As IResourceEngine
        Get
            Return _ResourceEngine
        End Get
        Set(ByVal value As IResourceEngine)
            _ResourceEngine = value
        End Set
    End Property

#End Region '    Object Property Access

#Region " Events "

    Private Sub ThingLocation_Changed(ByVal sender As IThing)
        ' The thing's Tag holds its visual Canvas, and its Z coordinate is used as the screen Y.
        _UpdateUiLocations.Add(New UpdateUiLocation With {.Canvas = sender.Tag, .X = sender.Location.X, .Y = sender.Location.Z})
    End Sub
    ''' <summary>
    ''' Rebuilds a thing's visual when its state changes and swaps it into PresenterCanvas in place
    ''' of the old visual with the same ThingId.
    ''' </summary>
    Private Sub ThingState_Changed(ByVal sender As IThing)
        Dim cnv As Canvas
        With sender
            cnv = Nothing
            ' Empty XAML, or XAML that XamlAcceptor refuses, falls back to the resource engine's
            ' library visual for the current state.
            If String.IsNullOrEmpty(.XAML) OrElse Not XamlAcceptor.AcceptXaml(.XAML) Then
                cnv = _ResourceEngine.GetVisualWpf(.LibraryId, .LibraryItemName, .State, .VisualText)
            Else
                Dim xaml As String = .XAML
                ' Strips the marker and expands each "<RWH" shorthand into a 1x1 Rectangle start
                ' tag before parsing.
                If xaml.Contains("<abrv />") Then
                    xaml = xaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                End If
                If Not .VisualText Is Nothing Then
                    ' The visual text is escaped with SecurityElement.Escape so characters such as
                    ' < or & cannot break the XAML it is inserted into.
                    xaml = xaml.Replace("visualtext", System.Security.SecurityElement.Escape(.VisualText))
                End If
                cnv = XamlReader.Load(xaml)

            End If
            If Not cnv Is Nothing Then
                .Tag = cnv
                ' The link runs both ways: thing.Tag points to the Canvas and Canvas.Tag holds the
                ' ThingId, which the mouse handlers and the replacement loop below rely on.
                cnv.Tag = .ThingId
                ' Centres the visual on the thing's position: X = 200 with Width = 40 gives Left =
                ' 180.
                Canvas.SetLeft(cnv, .Location.X - cnv.Width / 2)
                Canvas.SetTop(cnv, .Location.Z - cnv.Height / 2)
                AddHandler cnv.MouseLeftButtonDown, AddressOf Visual_MouseDown
                AddHandler cnv.MouseLeftButtonUp, AddressOf Visual_MouseUp
                ' The old visual is only remembered inside the loop and removed afterwards, so the
                ' Children collection is not changed while it is being enumerated.
                If PresenterCanvas.Children.Count > 0 Then
                    Dim remove As Canvas = Nothing
                    For Each child As UIElement In PresenterCanvas.Children
                        ' Exact type match, so only plain Canvas children are compared; the cast
                        ' of Tag to Guid expects every such child to carry a ThingId.
                        If child.GetType.Equals(GetType(Canvas)) Then
                            Dim chld As Canvas = CType(child, Canvas)
                            If CType(chld.Tag, Guid) = .ThingId Then
                                remove = chld
                            End If
                        End If
                    Next
                    If remove IsNot Nothing Then
                        PresenterCanvas.Children.Remove(remove)
                    End If
                End If
                PresenterCanvas.Children.Add(cnv)
            End If
        End With
    End Sub


#End Region '    Events

#Region " Methods "

    ''' <summary>
    ''' Builds one Canvas per presenter visual, hooks each thing's location and state events, sets
    ''' the background, starts both 50 ms timers and then runs the on-load events.
    ''' </summary>
    Private Sub InitializeView()
        If _Presenter IsNot Nothing Then
            If _Presenter.Visuals.Count > 0 Then
                For Each vis As IVisual In _Presenter.Visuals.ToArray
                    Dim tng As IThing = GetThing(vis.RepresentId)
                    Dim cnv As Canvas = Nothing
                    ' Same XAML-or-library choice as ThingState_Changed, except that the visual
                    ' text starts out empty here.
                    If String.IsNullOrEmpty(tng.XAML) OrElse Not XamlAcceptor.AcceptXaml(tng.XAML) Then
                        cnv = _ResourceEngine.GetVisualWpf(tng.LibraryId, tng.LibraryItemName, tng.State, "")
                    Else
                        Dim xaml As String = tng.XAML
                        If xaml.Contains("<abrv />") Then
                            xaml = xaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                        End If
                        cnv = XamlReader.Load(xaml.Replace("visualtext", ""))
                    End If

                    ' The thing's Tag is set even when no Canvas could be built.
                    tng.Tag = cnv
                    AddHandler tng.LocationChanged, AddressOf ThingLocation_Changed
                    AddHandler tng.StateChanged, AddressOf ThingState_Changed
                    If cnv Is Nothing = False Then
                        cnv.Tag = vis.RepresentId
                        Canvas.SetLeft(cnv, GetThing(vis.RepresentId).Location.X - cnv.Width / 2)
                        Canvas.SetTop(cnv, GetThing(vis.RepresentId).Location.Z - cnv.Height / 2)
                        AddHandler cnv.MouseLeftButtonDown, AddressOf Visual_MouseDown
                        AddHandler cnv.MouseLeftButtonUp, AddressOf Visual_MouseUp
                        PresenterCanvas.Children.Add(cnv)
                    End If
                Next
            End If
            Dim c As Color = _Presenter.Application.Workspace.Environment.Landscape.Color
            PresenterCanvas.Background = New SolidColorBrush(System.Windows.Media.Color.FromArgb(c.A, c.R, c.G, c.B))
        End If
        ' Both timers tick every 50 ms: one refreshes the narration text, the other applies queued
        ' visual moves.
        _NarrationTimer = New DispatcherTimer With {.Interval = New TimeSpan(0, 0, 0, 0, 50)}
        _NarrationTimer.Start()
        _UpdateUiTimer = New DispatcherTimer With {.Interval = New TimeSpan(0, 0, 0, 0, 50)}
        _UpdateUiTimer.Start()
        ' On-load events run only after the visuals and event handlers are in place, so the
        ' changes they cause reach the screen.
        If Not _Presenter Is Nothing Then
            _Presenter.ProcessOnLoadEvents()
        End If
        ' Raises the events list above the visuals so it is not hidden behind them.
        Canvas.SetZIndex(EventsList, 100500)
    End Sub

    ''' <summary>
    ''' Uses the "view" query-string value as the workspace URL when it is present, otherwise
    ''' "default.xml" relative to the page; either way XmlFileLoaded receives the result.
    ''' </summary>
    Private Sub LoadXmlFile()
        If HtmlPage.Document.QueryString.ContainsKey("view") Then
            ' Turns encoded equals signs in the query value back into "=" before building the Uri.
            Dim path As String = HtmlPage.Document.QueryString.Item("view").Replace("%3D", "=")
            If Not path Is Nothing Then
                Dim client As New WebClient
                AddHandler client.DownloadStringCompleted, AddressOf XmlFileLoaded
                client.DownloadStringAsync(New Uri(path, UriKind.RelativeOrAbsolute))
            End If
        Else
            Dim path As String = "default.xml"
            Dim client As New WebClient
            AddHandler client.DownloadStringCompleted, AddressOf XmlFileLoaded
            client.DownloadStringAsync(New Uri(path, UriKind.RelativeOrAbsolute))
        End If
    End Sub
    ''' <summary>
    ''' On success the text is rewritten, then the workspace is loaded and the view built in that
    ''' order, because InitializeView reads the Application set by LoadWorkspace; on error only a
    ''' message box is shown.
    ''' </summary>
    Private Sub XmlFileLoaded(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)
        If e.Error Is Nothing Then
            Dim xml As String = e.Result
            If xml IsNot Nothing Then
                ' Gives WrapPanel elements a controls prefix, and the next line declares that
                ' prefix as the Silverlight Toolkit namespace next to the xaml namespace
                ' declaration.
                xml = xml.Replace("<WrapPanel", "<controls:WrapPanel").Replace("</WrapPanel>", "</controls:WrapPanel>")
                xml = xml.Replace("xmlns:x=""http://schemas.microsoft.com/winfx/2006/xaml""", "xmlns:x=""http://schemas.microsoft.com/winfx/2006/xaml"" xmlns:controls=""clr-namespace:System.Windows.Controls;assembly=System.Windows.Controls.Toolkit""")
            End If
            LoadWorkspace(xml)
            InitializeView()
        Else
            MessageBox.Show(e.Error.Message)
        End If
    End Sub
    ''' <summary>
    ''' The same XML is parsed twice: once for libraries, which are registered with the resource
    ''' engine, and once for the workspace attached to a new application.
    ''' </summary>
    Private Sub LoadWorkspace(ByVal xml As String)
        Dim app As IApplication = New DynamicVisualsApplication
        Dim libs() As Library = Library.FromXml(xml.ToString)
        If Not libs Is Nothing AndAlso libs.Count > 0 Then
            For Each [lib] As Library In libs

                _ResourceEngine.AddLibrary([lib])
            Next
        End If
        app.Workspace = Workspace.FromXml(xml.ToString)
        _Presenter.Application = app
    End Sub

    ''' <summary>
    ''' Linear search returning the first visual with the given RepresentId, or Nothing when the
    ''' array is Nothing, empty or has no match.
    ''' </summary>
    Private Function GetVisual(ByVal visuals() As IVisual, ByVal representId As Guid) As IVisual
        Dim retval As IVisual = Nothing
        If Not visuals Is Nothing AndAlso visuals.Count > 0 Then
            For Each vis As IVisual In visuals
                If vis.RepresentId = representId Then
                    retval = vis
                    Exit For
                End If
            Next
        End If
        Return retval
    End Function

    Private Sub Visual_MouseDown(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cnv As Canvas = CType(sender, Canvas)
        ' The clicked Canvas's Tag holds the ThingId, which is matched against the visuals'
        ' RepresentId.
        Dim vis As IVisual = GetVisual(Me._Presenter.Visuals.ToArray, cnv.Tag)
        Dim thg As IThing = GetThing(vis.RepresentId)
        Dim eCount As Integer = 0
        _LastSelectedThing = thg
        EventsList.Items.Clear()
        ' Lists the thing's events except those named "onload" (matched in any case), because
        ' those run only at startup.
        If thg.Events.Count > 0 Then
            For Each eve As IEvent In thg.Events
                If eve.Name.ToLower <> "onload" Then
                    eCount += 1
                    EventsList.Items.Add(New ListBoxItem With {.Content = eve.Name, .Tag = eve})
                End If
            Next
        End If
        ' With several events the list is shown 30 units to the right of the thing so the user can
        ' pick one; with exactly one the event fires at once and the list stays hidden.
        If eCount > 1 Then
            Canvas.SetLeft(EventsList, thg.Location.X + 30)
            Canvas.SetTop(EventsList, thg.Location.Z)
        ElseIf eCount = 1 Then
            Dim lbi As ListBoxItem = CType(EventsList.Items(0), ListBoxItem)
            Dim eve As IEvent = lbi.Tag
            Dim executeEvent As New ExecuteEventCommand With {.ThingId = _LastSelectedThing.ThingId, .EventId = eve.EventId}
            Presenter.Application.CommandEngine.FireCommand(executeEvent)
            EventsList.SelectedIndex = -1
            Canvas.SetLeft(EventsList, -800)
            Canvas.SetTop(EventsList, -800)
            _MouseHandled = True
        End If
        ' The presenter is told about every click, whether or not any event fired.
        _Presenter.VisualClicked(vis.RepresentId)
        _MouseHandled = True
    End Sub
    Private Sub Visual_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Linear search over the environment's things returning the first with the given id, or
    ''' Nothing when none matches.
    ''' </summary>
    Private Function GetThing(ByVal id As Guid) As IThing
        Dim retval As IThing = Nothing
        If _Presenter.Application.Workspace.Environment.Things.Count > 0 Then
            For Each thg As IThing In _Presenter.Application.Workspace.Environment.Things
                If thg.ThingId = id Then
                    retval = thg
                    Exit For
                End If
            Next
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Fires the chosen event for the last selected thing, then clears the selection so choosing
    ''' the same item again raises SelectionChanged again, and moves the list out of view.
    ''' </summary>
    Private Sub EventsList_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles EventsList.SelectionChanged
        If e.AddedItems.Count > 0 Then
            Dim lbi As ListBoxItem = CType(e.AddedItems(0), ListBoxItem)
            Dim eve As IEvent = lbi.Tag
            Dim executeEvent As New ExecuteEventCommand With {.ThingId = _LastSelectedThing.ThingId, .EventId = eve.EventId}
            Presenter.Application.CommandEngine.FireCommand(executeEvent)
            EventsList.SelectedIndex = -1
            Canvas.SetLeft(EventsList, -800)
            Canvas.SetTop(EventsList, -800)
            _MouseHandled = True
        End If
    End Sub


    ''' <summary>
    ''' Falls back to the fixed product title when the presenter, its application or the storage
    ''' path is Nothing.
    ''' </summary>
    Private Function GetWindowTitle() As String
        If _Presenter Is Nothing Then
            Return "DorlaTor Dynamic Visuals"
        End If
        If _Presenter.Application Is Nothing Then
            Return "DorlaTor Dynamic Visuals"
        End If
        If _Presenter.Application.StoragePath Is Nothing Then
            Return "DorlaTor Dynamic Visuals"
        End If
        Return _Presenter.Application.StoragePath
    End Function

#End Region


    Private Sub _Presenter_InitializedView(ByVal sender As Object) Handles _Presenter.InitializedView
        InitializeView()
    End Sub


    ''' <summary>
    ''' A click on empty canvas hides the events list; a click that a visual or the list already
    ''' handled is skipped once, then the flag is reset for the next click.
    ''' </summary>
    Private Sub PresenterCanvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles PresenterCanvas.MouseLeftButtonDown
        If Not _MouseHandled Then
            Canvas.SetLeft(EventsList, -800)
            Canvas.SetTop(EventsList, -800)
        End If
        _MouseHandled = False
    End Sub

    Private Sub _NarrationTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _NarrationTimer.Tick
        NarrationBox.Text = _Presenter.Application.Workspace.Narration
    End Sub

    ''' <summary>
    ''' Applies each queued move, centring the Canvas on the new point, and removes the applied
    ''' entries only after the pass so the indexes stay stable during the loop.
    ''' </summary>
    Private Sub _UpdateUiTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _UpdateUiTimer.Tick
        If _UpdateUiLocations.Count > 0 Then
            Dim lst As New List(Of UpdateUiLocation)
            For i As Integer = 0 To _UpdateUiLocations.Count - 1
                If _UpdateUiLocations.Count > i Then
                    With _UpdateUiLocations(i)
                        Canvas.SetLeft(.Canvas, .X - .Canvas.Width / 2)
                        Canvas.SetTop(.Canvas, .Y - .Canvas.Height / 2)
                        lst.Add(_UpdateUiLocations(i))
                    End With
                End If
            Next
            If lst.Count > 0 Then
                For Each ext As UpdateUiLocation In lst
                    ' Remove on a structure compares field values, so it drops the first entry
                    ' with the same Canvas, X and Y.
                    _UpdateUiLocations.Remove(ext)
                Next
            End If
        End If
    End Sub

#Region " Nested Classes "

    ''' <summary>
    ''' One pending move: the visual to place and the centre point, where Y carries the thing's Z
    ''' coordinate.
    ''' </summary>
    Public Structure UpdateUiLocation
        Public Canvas As Canvas
        Public X As Double
        Public Y As Double
    End Structure

#End Region '    Nested Classes

End Class
