' The viewer's start command, and the one short example of a host doing the Silverlight plug-in's
' part (see README): it passes the workspace to view as the page's "view" query value (none means
' default.xml beside the viewer), gives this thread a dispatcher, creates App and raises Startup,
' pumps the dispatcher, passes clicks in and prints what the page shows (with the texts a visual
' holds).
'
'   ViewerHost [workspace] [--wait SECONDS] [--click THING|background] [--choose EVENT] ...
'
' The steps run in order; each prints the page afterwards. With no step it waits one second.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports DorlaTor.DynamicVisuals.Viewer

Public Module ViewerHost

    Private _App As App
    Private _Page As Page
    Private _Elapsed As Double

    Public Function Main(ByVal args As String()) As Integer
        Dim steps As New List(Of KeyValuePair(Of String, String))
        For i As Integer = 0 To args.Length - 1
            If args(i).StartsWith("--") AndAlso i + 1 < args.Length Then
                steps.Add(New KeyValuePair(Of String, String)(args(i), args(i + 1)))
                i += 1
            ElseIf args(i).StartsWith("--") Then
                Console.Error.WriteLine("Usage: ViewerHost [workspace] [--wait SECONDS] [--click THING|background] [--choose EVENT] ...")
                Return 2
            Else
                HtmlPage.Document.QueryString("view") = New Uri(Path.GetFullPath(args(i))).AbsoluteUri
            End If
        Next
        If steps.Count = 0 Then steps.Add(New KeyValuePair(Of String, String)("--wait", "1"))
        If Not HtmlPage.Document.QueryString.ContainsKey("view") Then
            ' The plug-in resolves the page's relative addresses against the site the viewer came
            ' from; WebClient here does not, so default.xml beside the viewer is passed in full.
            HtmlPage.Document.QueryString("view") = New Uri(Path.Combine(Path.GetDirectoryName(GetType(Page).Assembly.Location), "default.xml")).AbsoluteUri
        End If
        _Page = Start()
        For Each [step] In steps
            Select Case [step].Key
                Case "--wait" : Pump(Double.Parse([step].Value, CultureInfo.InvariantCulture))
                Case "--click" : Dispatch(Sub() Click([step].Value))
                Case "--choose" : Dispatch(Sub() Choose([step].Value))
            End Select
            Print()
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Starts the viewer as the plug-in does: a dispatcher context on this thread, App created and
    ''' Startup raised.
    ''' </summary>
    Public Function Start() As Page
        SynchronizationContext.SetSynchronizationContext(New DispatcherContext)
        _App = New App
        _App.RaiseStartup()
        _Page = CType(_App.RootVisual, Page)
        Return _Page
    End Function

    ''' <summary>
    ''' Runs the dispatcher (timers, downloads, queued work) for the given time. An exception that
    ''' the page's code leaves unhandled goes to App's UnhandledException handler, as in the plug-in
    ''' (unwrapped where Mono's dispatcher wrapped it in a TargetInvocationException).
    ''' </summary>
    Public Sub Pump(ByVal seconds As Double)
        Dim running As Boolean = True
        Dim frame As DispatcherFrame = Nothing
        Dim timer As New DispatcherTimer With {.Interval = TimeSpan.FromSeconds(seconds)}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   running = False
                                   frame.Continue = False
                               End Sub
        timer.Start()
        While running
            ' Mono's dispatcher keeps a frame that an exception left as running, so each push
            ' takes a new one.
            frame = New DispatcherFrame
            Try
                Dispatcher.PushFrame(frame)
            Catch ex As Reflection.TargetInvocationException When _App.RaiseUnhandledException(ex.InnerException)
            Catch ex As Exception When _App.RaiseUnhandledException(ex)
            End Try
        End While
        _Elapsed += seconds
    End Sub

    ''' <summary>
    ''' Hands input to the page from the dispatcher's loop, as the plug-in does, so that an exception
    ''' its handlers leave unhandled takes the path that Pump gives dispatcher work.
    ''' </summary>
    Private Sub Dispatch(ByVal input As Action)
        Dispatcher.CurrentDispatcher.BeginInvoke(DispatcherPriority.Input, input)
        Pump(0)
    End Sub

    Private Function PresenterCanvas() As Canvas
        Return CType(_Page.FindName("PresenterCanvas"), Canvas)
    End Function

    Private Function EventsList() As ListBox
        Return CType(_Page.FindName("EventsList"), ListBox)
    End Function

    Private Function FindThing(ByVal id As Object) As IThing
        If Not TypeOf id Is Guid Then Return Nothing
        Return _Page.Presenter.Application.Workspace.Environment.Things.FirstOrDefault(Function(t) t.ThingId = CType(id, Guid))
    End Function

    Public Sub Click(ByVal name As String)
        If name = "background" Then
            PresenterCanvas().RaiseMouseLeftButtonDown()
            Return
        End If
        For Each child As UIElement In PresenterCanvas().Children.ToArray
            Dim thing As IThing = FindThing(CType(child, FrameworkElement).Tag)
            If thing IsNot Nothing AndAlso thing.Name = name Then
                child.RaiseMouseLeftButtonDown()
                Return
            End If
        Next
        Console.WriteLine("No visual of a thing named " & name)
    End Sub

    Public Sub Choose(ByVal eventName As String)
        Dim list As ListBox = EventsList()
        For index As Integer = 0 To list.Items.Count - 1
            If CStr(CType(list.Items(index), ListBoxItem).Content) = eventName Then
                list.SelectedIndex = index
                Return
            End If
        Next
        Console.WriteLine("The events list holds no event named " & eventName)
    End Sub

    Public Sub Print()
        Dim canvas As Canvas = PresenterCanvas()
        Dim background As Media.SolidColorBrush = TryCast(canvas.Background, Media.SolidColorBrush)
        Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "t={0:0.0#}s background {1}", _Elapsed,
                                        If(background Is Nothing, "none", background.Color.ToString())))
        For Each child As UIElement In canvas.Children
            Dim thing As IThing = FindThing(CType(child, FrameworkElement).Tag)
            If thing IsNot Nothing Then
                Dim texts As IEnumerable(Of String) = CType(child, Canvas).Children.OfType(Of TextBlock).Select(Function(t) " """ & t.Text & """")
                Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "  {0} [{1}] Left={2:0.##} Top={3:0.##}{4}",
                                                thing.Name, thing.State, Canvas.GetLeft(child), Canvas.GetTop(child), String.Concat(texts)))
            End If
        Next
        Console.WriteLine("  narration: " & CType(_Page.FindName("NarrationBox"), TextBlock).Text)
        Dim list As ListBox = EventsList()
        Dim shown As Boolean = Canvas.GetLeft(list) <> -800
        Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "  events list: {0}{1}",
                                        If(shown, String.Format(CultureInfo.InvariantCulture, "at {0:0.##},{1:0.##} ", Canvas.GetLeft(list), Canvas.GetTop(list)), "hidden "),
                                        String.Join(", ", list.Items.Cast(Of ListBoxItem).Select(Function(item) CStr(item.Content)))))
    End Sub

End Module

''' <summary>
''' Posts completions (such as WebClient's) to this thread's dispatcher; Mono's WindowsBase lacks
''' DispatcherSynchronizationContext.
''' </summary>
Public Class DispatcherContext
    Inherits SynchronizationContext

    Private ReadOnly _Dispatcher As Dispatcher = Dispatcher.CurrentDispatcher

    Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
        _Dispatcher.BeginInvoke(DispatcherPriority.Normal, d, state)
    End Sub

    Public Overrides Sub Send(ByVal d As SendOrPostCallback, ByVal state As Object)
        _Dispatcher.Invoke(DispatcherPriority.Normal, d, state)
    End Sub

    Public Overrides Function CreateCopy() As SynchronizationContext
        Return Me
    End Function
End Class
