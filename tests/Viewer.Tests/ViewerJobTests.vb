Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports Host = ViewerHost.ViewerHost

''' <summary>Small workspaces for the jobs: things 1, 2, 3 … on a library whose Lamp is Off (20x20) or On (40x30, with its visual text).</summary>
Friend Module WorkspaceBuilder
    ''' <summary>
    ''' Builds a GUID-shaped text whose last group is the number padded to twelve digits, so thing 3
    ''' gives an ID ending in 000000000003. ThingXml and WorkspaceXml both use 99 for the library,
    ''' so thing numbers must avoid it.
    ''' </summary>
    Public Function Id(ByVal thing As Integer) As String
        Return "00000000-0000-4000-8000-" & thing.ToString("D12")
    End Function

    ''' <summary>
    ''' Each call draws a new GUID for the command ID, so two commands built from the same arguments
    ''' stay distinct. The name, delay and inner markup are pasted in unescaped, so inner text must
    ''' already be XML-escaped.
    ''' </summary>
    Public Function CommandXml(ByVal name As String, ByVal delay As Integer, ByVal inner As String) As String
        Return $"<Command ID=""{Guid.NewGuid}"" Name=""{name}"" Delay=""{delay}"">{inner}</Command>"
    End Function

    ''' <summary>
    ''' Delay defaults to 0, so the narration fires as soon as its event runs; the text becomes the
    ''' element's content.
    ''' </summary>
    Public Function NarrateXml(ByVal text As String, ByVal duration As Integer, Optional ByVal delay As Integer = 0) As String
        Return CommandXml("Narrate", delay, $"<Narrate Duration=""{duration}"">{text}</Narrate>")
    End Function

    ''' <summary>
    ''' Y is always 0. The viewer places a visual by X and Z, so z here is the on-screen vertical
    ''' target.
    ''' </summary>
    Public Function MoveXml(ByVal thing As Integer, ByVal x As Integer, ByVal z As Integer, ByVal duration As Integer, Optional ByVal delay As Integer = 0) As String
        Return CommandXml("MoveThing", delay, $"<MoveThing Duration=""{duration}"" ThingID=""{Id(thing)}"" X=""{x}"" Y=""0"" Z=""{z}"" />")
    End Function

    ''' <summary>
    ''' Delay is always 0. The text, if given, is the element content and becomes the text the
    ''' rebuilt visual shows, as the SetState job test expects.
    ''' </summary>
    Public Function SetStateXml(ByVal thing As Integer, ByVal state As String, Optional ByVal text As String = "") As String
        Return CommandXml("SetState", 0, $"<SetState State=""{state}"" ThingID=""{Id(thing)}"">{text}</SetState>")
    End Function

    ''' <summary>
    ''' With no commands it yields an empty event, used where only the event's presence counts, as
    ''' with the Stop events that cancel a thing's moves.
    ''' </summary>
    Public Function EventXml(ByVal name As String, ByVal ParamArray commands() As String) As String
        Return $"<Event ID=""{Guid.NewGuid}"" Name=""{name}"">{String.Concat(commands)}</Event>"
    End Function

    ''' <summary>
    ''' Every thing is a Lamp from library 99 that starts Off and knows only Off and On. An optional
    ''' xaml block follows Events and gives the thing its own visual in place of the library's.
    ''' </summary>
    Public Function ThingXml(ByVal number As Integer, ByVal name As String, ByVal x As Integer, ByVal z As Integer, ByVal events As String, Optional ByVal xaml As String = "") As String
        Return $"<Thing ID=""{Id(number)}"" Name=""{name}"" X=""{x}"" Y=""0"" Z=""{z}"" Library=""{Id(99)}"" Item=""Lamp"" State=""Off"">" &
            $"<States><State>Off</State><State>On</State></States><Events>{events}</Events>{xaml}</Thing>"
    End Function

    ''' <summary>
    ''' Builds a condition named r with one IsThingState criterion on the given thing and state,
    ''' followed by its commands. The commands are concatenated verbatim, so extra criteria can be
    ''' spliced in through them.
    ''' </summary>
    Public Function RuleXml(ByVal thing As Integer, ByVal state As String, ByVal ParamArray commands() As String) As String
        Return $"<Condition ID=""{Guid.NewGuid}"" Name=""r""><Criteria ID=""{Guid.NewGuid}"" Name=""IsThingState""><IsThingState ThingID=""{Id(thing)}"" State=""{state}"" /></Criteria>{String.Concat(commands)}</Condition>"
    End Function

    ''' <summary>
    ''' Frame rate 10 makes each tick 100 ms. Library 99's Lamp draws Off as a 20x20 canvas and On
    ''' as a 40x30 canvas holding a TextBlock whose Text is visualtext. An On lamp at (100, 100) is
    ''' therefore expected at left 80 and top 85.
    ''' </summary>
    Public Function WorkspaceXml(ByVal things As String, Optional ByVal rules As String = "") As String
        Return $"<DorlaTorDynamicVisualsWorkspace xmlns:x=""http://schemas.microsoft.com/winfx/2006/xaml"" ID=""{Guid.NewGuid}"" FrameRate=""10""><Environment DefaultViewIs3D=""False""><Landscape Color=""255,1,2,3"" />" &
            $"<Things>{things}</Things></Environment><Conditions>{rules}</Conditions><DorlaTorDynamicVisualsLibrary ID=""{Id(99)}"" Name=""T""><Item Name=""Lamp"" DefaultState=""Off"">" &
            "<ItemState Name=""Off""><Xaml><Canvas Width=""20"" Height=""20"" /></Xaml></ItemState><ItemState Name=""On""><Xaml><Canvas Width=""40"" Height=""30""><TextBlock Text=""visualtext"" /></Canvas></Xaml></ItemState>" &
            "</Item></DorlaTorDynamicVisualsLibrary></DorlaTorDynamicVisualsWorkspace>"
    End Function
End Module

''' <summary>Each job of the viewer, started as ViewerHost starts it.</summary>
<TestFixture>
Public Class ViewerJobTests

    ''' <summary>
    ''' Clears the recorded message boxes and page scripts first, so the assertions see only what
    ''' this start produced. The default 0.2 s of pumping is shorter than StartViewer's own default.
    ''' </summary>
    Private Shared Function Start(ByVal xml As String, Optional ByVal seconds As Double = 0.2) As Page
        MessageBox.Shown.Clear()
        HtmlPage.Window.Scripts.Clear()
        Return ViewerStartTests.StartViewer(xml, seconds)
    End Function

    ''' <summary>
    ''' The caption joins every live narration, each followed by two spaces, as the expected texts
    ''' show.
    ''' </summary>
    Private Shared Function Narration(ByVal page As Page) As String
        Return CType(page.FindName("NarrationBox"), TextBlock).Text
    End Function

    ''' <summary>
    ''' Returns the left and top of the thing's visual, which sit half the visual's width and height
    ''' before the thing's X and Z.
    ''' </summary>
    Private Shared Function Position(ByVal page As Page, ByVal name As String) As Double()
        Dim visual As Canvas = ViewerStartTests.VisualOf(page, name)
        Return {Canvas.GetLeft(visual), Canvas.GetTop(visual)}
    End Function

    ''' <summary>
    ''' OnLoad is matched without regard to case. After 0.05 s only the undelayed a and e have
    ''' fired. The next 0.5 s brings b at 100 ms, then c and d, both at 200 ms, in the order
    ''' written. The 3000 ms durations keep all five captions up together.
    ''' </summary>
    <Test>
    Public Sub OnLoadEventsOfEveryThingRunTheirCommandsInOrderAndDelayedOnesLater()
        Dim page As Page = Start(WorkspaceXml(
            ThingXml(1, "A", 100, 100, EventXml("onLOAD", NarrateXml("a", 3000), NarrateXml("b", 3000, 100), NarrateXml("c", 3000, 200), NarrateXml("d", 3000, 200))) &
            ThingXml(2, "B", 200, 100, EventXml("OnLoad", NarrateXml("e", 3000)))), 0.05)
        Assert.That(page.Presenter.Application.NarrationEngine.Narrations.Select(Function(n) n.Text), [Is].EqualTo({"a", "e"}))
        Host.Pump(0.5)
        Assert.That(Narration(page), [Is].EqualTo("a  e  b  c  d  "))
    End Sub

    ''' <summary>
    ''' Ball's only event besides OnLoad fires at once, and the list stays parked at left -800. Box
    ''' has two events, so clicking it shows their names in order at (230, 150) for Box at X 200, Z
    ''' 150.
    ''' </summary>
    <Test>
    Public Sub ClickingAThingFiresItsOneEventOrShowsTheListOfSeveral()
        Dim page As Page = Start(WorkspaceXml(
            ThingXml(1, "Ball", 100, 100, EventXml("OnLoad") & EventXml("Roll", NarrateXml("rolled", 2000))) &
            ThingXml(2, "Box", 200, 150, EventXml("Light", SetStateXml(2, "On")) & EventXml("Dim", SetStateXml(2, "Off")))))
        Dim list As ListBox = CType(page.FindName("EventsList"), ListBox)
        Host.Click("Ball")
        Host.Pump(0.3)
        Assert.That(Narration(page), [Is].EqualTo("rolled  "))
        Assert.That(Canvas.GetLeft(list), [Is].EqualTo(-800))
        Host.Click("Box")
        Assert.That({Canvas.GetLeft(list), Canvas.GetTop(list)}, [Is].EqualTo({230, 150}))
        Assert.That(list.Items.Cast(Of ListBoxItem).Select(Function(i) i.Content), [Is].EqualTo({"Light", "Dim"}))
        ' Choosing an entry fires that event, which turns Box (Things(1)) On, and parks the list
        ' again.
        Host.Choose("Light")
        Assert.That(page.Presenter.Application.Workspace.Environment.Things(1).State, [Is].EqualTo("On"))
        Assert.That(Canvas.GetLeft(list), [Is].EqualTo(-800))
        ' Clicking the background while the list is showing also parks it.
        Host.Click("Box")
        Host.Click("background")
        Assert.That(Canvas.GetLeft(list), [Is].EqualTo(-800))
    End Sub

    ''' <summary>
    ''' After 0.3 s the 600 ms caption shows. Another 0.6 s takes it past its duration and leaves
    ''' the box empty.
    ''' </summary>
    <Test>
    Public Sub NarrateShowsTheCaptionForItsDurationThenClears()
        Dim page As Page = Start(WorkspaceXml(ThingXml(1, "A", 100, 100, EventXml("OnLoad", NarrateXml("hello", 600)))), 0.3)
        Assert.That(Narration(page), [Is].EqualTo("hello  "))
        Host.Pump(0.6)
        Assert.That(Narration(page), [Is].Empty)
    End Sub

    ''' <summary>
    ''' Ball's 20-wide Off visual goes from left 90 toward 290 over 500 ms. The four reads at 0.15
    ''' to 0.45 s must rise strictly and stay short of both ends, so the visual moves in steps per
    ''' tick rather than jumping.
    ''' </summary>
    <Test>
    Public Sub MoveThingMovesTheVisualTickByTickToThePointAndAnEventCancelsTheThingsMoves()
        Dim page As Page = Start(WorkspaceXml(
            ThingXml(1, "Ball", 100, 100, EventXml("OnLoad", MoveXml(1, 300, 200, 500))) &
            ThingXml(2, "Box", 100, 300, EventXml("OnLoad", MoveXml(2, 400, 300, 600), MoveXml(2, 100, 0, 100, 800)) & EventXml("Stop"))), 0.05)
        Dim lefts As New List(Of Double)
        For i As Integer = 1 To 4
            Host.Pump(0.1)
            lefts.Add(Position(page, "Ball")(0))
        Next
        Assert.That(lefts, [Is].Ordered.Ascending.And.Unique.And.All.InRange(91, 289))
        ' Box has one clickable event, Stop, so the click fires it. That cancels both Box's
        ' running move and the one queued 800 ms later.
        Host.Click("Box")
        Host.Pump(0.1)
        Dim stopped() As Double = Position(page, "Box")
        ' Box is caught partway between its starting left of 90 and its target left of 390.
        Assert.That(stopped(0), [Is].InRange(91, 379))
        ' After 0.6 s more, Ball has finished at (300, 200) minus half its 20x20 visual, while Box
        ' has not moved since the stop.
        Host.Pump(0.6)
        Assert.That(Position(page, "Ball"), [Is].EqualTo({290, 190}))
        Assert.That(Position(page, "Box"), [Is].EqualTo(stopped))
    End Sub

    ''' <summary>
    ''' Lamp takes the library's On visual, 40 wide, so its left is 100 - 20 = 80 and its top 100 -
    ''' 15 = 85; Sign keeps its own 50-wide XAML. The entity-escaped texts reach the TextBlocks
    ''' decoded. The presenter canvas still holds two visuals, so each rebuild replaces a visual
    ''' rather than adding one.
    ''' </summary>
    <Test>
    Public Sub SetStateRebuildsTheVisualFromTheLibraryOrTheThingsOwnXaml()
        Dim page As Page = Start(WorkspaceXml(
            ThingXml(1, "Lamp", 100, 100, EventXml("OnLoad", SetStateXml(1, "On", "salt &amp; ""pepper"""))) &
            ThingXml(2, "Sign", 200, 100, EventXml("OnLoad", SetStateXml(2, "On", "a &lt; b")), "<XAML><Canvas Width=""50"" Height=""10""><TextBlock Text=""visualtext"" /></Canvas></XAML>")))
        Dim canvas As Canvas = CType(page.FindName("PresenterCanvas"), Canvas)
        Assert.That(canvas.Children.OfType(Of Canvas).Count, [Is].EqualTo(2))
        Dim lamp As Canvas = ViewerStartTests.VisualOf(page, "Lamp"), sign As Canvas = ViewerStartTests.VisualOf(page, "Sign")
        Assert.That({lamp.Width, Canvas.GetLeft(lamp), Canvas.GetTop(lamp), sign.Width}, [Is].EqualTo({40, 80, 85, 50}))
        Assert.That({lamp, sign}.Select(Function(v) v.Children.OfType(Of TextBlock).Single.Text), [Is].EqualTo({"salt & ""pepper""", "a < b"}))
    End Sub

    ''' <summary>
    ''' Only the rule on On narrates after the OnLoad SetState. The rule on Off, which held at load,
    ''' has not narrated, so rules run after a SetState and not at start.
    ''' </summary>
    <Test>
    Public Sub AWhenWhoseConditionsHoldAfterASetStateFiresItsCommands()
        Dim page As Page = Start(WorkspaceXml(ThingXml(1, "Lamp", 100, 100, EventXml("OnLoad", SetStateXml(1, "On"))), RuleXml(1, "On", NarrateXml("lit", 2000)) & RuleXml(1, "Off", NarrateXml("dark", 2000))), 0.3)
        Assert.That(Narration(page), [Is].EqualTo("lit  "))
    End Sub

    <Test>
    Public Sub TextsStartingWithEqualsTakeWhatTheirAddressReturns()
        ' A listener on port 0 gets a free port from the system. It is stopped at once so
        ' HttpListener can bind that same port.
        Dim port As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' These paths are served with these texts; any other path gets a 404.
        Dim texts As New Dictionary(Of String, String) From {{"/state", "On"}, {"/text", "from the web"}, {"/caption", "said"}}
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        ' Declared first as Nothing so the lambda can re-arm the listener with itself.
        Dim serve As AsyncCallback = Nothing
        serve = Sub(result)
                    Dim context As HttpListenerContext = listener.EndGetContext(result)
                    ' Re-arming before the response is written keeps the listener accepting the
                    ' next request while this one is served.
                    listener.BeginGetContext(serve, Nothing)
                    If texts.ContainsKey(context.Request.Url.AbsolutePath) Then
                        Dim body() As Byte = Encoding.UTF8.GetBytes(texts(context.Request.Url.AbsolutePath))
                        context.Response.OutputStream.Write(body, 0, body.Length)
                    Else
                        context.Response.StatusCode = 404
                    End If
                    context.Response.Close()
                End Sub
        listener.BeginGetContext(serve, Nothing)
        Try
            ' A text beginning with = is replaced by what the address after it returns. The scheme
            ' is written in other letter cases below to show it is still recognised.
            Dim url As String = $"=http://127.0.0.1:{port}/"
            Dim page As Page = Start(WorkspaceXml(ThingXml(1, "Lamp", 100, 100, EventXml("OnLoad",
                SetStateXml(1, url.Replace("http", "HTTP") & "state", url & "text"), NarrateXml(url.Replace("http", "Http") & "caption", 2000), NarrateXml(url & "missing", 2000)))))
            Assert.That(ViewerStartTests.VisualOf(page, "Lamp").Children.OfType(Of TextBlock).Single.Text, [Is].EqualTo("from the web"))
            ' The caption is fetched from the web, and the 404 path yields an empty text rather
            ' than the address.
            Assert.That(page.Presenter.Application.NarrationEngine.Narrations.Select(Function(n) n.Text), [Is].EqualTo({"said", ""}))
        Finally
            ' Closing in Finally releases the port even when an assertion fails.
            listener.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Each forbidden XAML element is reported by name. The y:Code case binds the XAML namespace
    ''' under another prefix and is still reported as x:Code, so the check goes by namespace. A
    ''' workspace cut after 200 characters is reported as corrupted.
    ''' </summary>
    <Test>
    Public Sub RefusedAndCorruptWorkspacesAreReportedAndTheViewerStaysUp()
        Dim cases As New Dictionary(Of String, String) From {
            {"<x:Code />", "XAML <x:Code> elements are not allowed."}, {"<WebBrowser />", "XAML <WebBrowser> elements are not allowed."},
            {"<Clipboard />", "XAML <Clipboard> elements are not allowed."}, {"<x:XamlReader />", "XAML <x:XamlReader> elements are not allowed."},
            {"<y:Code xmlns:y=""http://schemas.microsoft.com/winfx/2006/xaml"" />", "XAML <x:Code> elements are not allowed."}}
        Dim good As String = WorkspaceXml(ThingXml(1, "A", 100, 100, ""))
        cases.Add(good.Substring(0, 200), "This workspace is corrupted.")
        For Each [case] In cases
            ' Element cases are wrapped in a thing's own XAML; the corrupt case is started exactly
            ' as given.
            Dim page As Page = Start(If([case].Value.StartsWith("XAML"), WorkspaceXml(ThingXml(1, "A", 100, 100, "", $"<XAML><Canvas>{[case].Key}</Canvas></XAML>")), [case].Key), 0.1)
            ' A click and further pumping after the report show the viewer keeps running. It must
            ' show exactly one message, with no things loaded and no page script.
            Host.Click("background")
            Host.Pump(0.1)
            Assert.That(MessageBox.Shown, [Is].EqualTo({[case].Value}))
            Assert.That(page.Presenter.Application.Workspace.Environment.Things, [Is].Empty)
            Assert.That(HtmlPage.Window.Scripts, [Is].Empty)
        Next
    End Sub

    ''' <summary>
    ''' ExecuteEvent names an event that does not exist, so firing it after 100 ms throws inside
    ''' CommandEngine.FireCommand.
    ''' </summary>
    <Test>
    Public Sub AnUnhandledErrorIsReportedToThePageAndTheViewerRunsOn()
        Dim unknownEvent As String = CommandXml("ExecuteEvent", 100, $"<ExecuteEvent ThingID=""{Id(1)}"" EventID=""{Guid.NewGuid}"" />")
        Dim page As Page = Start(WorkspaceXml(ThingXml(1, "A", 100, 100, EventXml("OnLoad", unknownEvent, NarrateXml("later", 2000, 300)))), 0.8)
        ' The failure is handed to the page as one thrown script. With only two double quotes, the
        ' message inside carries none of its own that could end the string early.
        Assert.That(HtmlPage.Window.Scripts.Count, [Is].EqualTo(1))
        Dim script As String = HtmlPage.Window.Scripts(0)
        Assert.That(script, Does.StartWith("throw new Error(""Unhandled Error in Silverlight 2 Application Object reference not set"))
        Assert.That(script, Does.Contain("CommandEngine.FireCommand").And.EndsWith(""");"))
        Assert.That(script.Count(Function(c) c = """"c), [Is].EqualTo(2))
        ' The narration queued for 300 ms still shows at 0.8 s, so the engine goes on after the
        ' error.
        Assert.That(Narration(page), [Is].EqualTo("later  "))
    End Sub

End Class

''' <summary>The rules the jobs rest on, through the application's own engines.</summary>
<TestFixture>
Public Class CommandRuleTests

    ''' <summary>
    ''' Holds the commands raised by CommandFired; each Application call replaces it with an empty
    ''' list.
    ''' </summary>
    Private _Fired As List(Of ICommand)

    ''' <summary>
    ''' Builds the application straight from workspace XML, without a page, and records every
    ''' command its engine fires.
    ''' </summary>
    Private Function Application(ByVal things As String, Optional ByVal rules As String = "") As IApplication
        Dim app As IApplication = New DynamicVisualsApplication With {.Workspace = Workspace.FromXml(WorkspaceXml(things, rules))}
        _Fired = New List(Of ICommand)
        AddHandler app.CommandEngine.CommandFired, Sub(command) _Fired.Add(command)
        Return app
    End Function

    ''' <summary>
    ''' At frame rate 10 each tick is 100 ms. Delays 100, 200, 200 and 250 all fire by 0.45 s, in
    ''' order. The last one passes 0 between ticks and fires at 300 ms with -50 left. The scripted
    ''' commands keep their delays, so the engine counts down copies.
    ''' </summary>
    <Test>
    Public Sub QueuedCommandsCountDownOnCopiesAndFireInOrder()
        Dim app As IApplication = Application(ThingXml(1, "A", 0, 0, ""))
        Dim scripted() As ICommand = {100, 200, 200, 250}.Select(Function(delay, i) CType(New NarrateCommand With {.Text = "n" & i, .Duration = 1000, .Delay = delay}, ICommand)).ToArray
        For Each command As ICommand In scripted
            app.CommandEngine.FireCommand(command)
        Next
        Assert.That(_Fired, [Is].Empty)
        Host.Pump(0.45)
        Assert.That(_Fired.Select(Function(c) CType(c, NarrateCommand).Text), [Is].EqualTo({"n0", "n1", "n2", "n3"}))
        Assert.That(_Fired.Select(Function(c) c.Delay), [Is].EqualTo({0, 0, 0, -50}))
        Assert.That(scripted.Select(Function(c) c.Delay), [Is].EqualTo({100, 200, 200, 250}))
    End Sub

    ''' <summary>
    ''' a's Stop event is fired through ExecuteEvent. a's immediate move has already fired and
    ''' started; the event ends it and drops a's queued move at once. a's queued SetState and b's
    ''' commands stay queued.
    ''' </summary>
    <Test>
    Public Sub AnEventCancelsItsThingsMovesAndLeavesOtherQueuedCommands()
        Dim app As IApplication = Application(ThingXml(1, "A", 0, 0, EventXml("Stop")) & ThingXml(2, "B", 0, 0, ""))
        Dim a As IThing = app.Workspace.Environment.Things(0), b As IThing = app.Workspace.Environment.Things(1)
        Dim point As New Unit3D With {.X = 100}
        For Each command As ICommand In {New MoveThingCommand With {.ThingId = a.ThingId, .Duration = 1000, .Point = point},
                                         New MoveThingCommand With {.ThingId = a.ThingId, .Duration = 1000, .Point = point, .Delay = 200},
                                         New SetStateCommand With {.ThingId = a.ThingId, .State = "On", .Delay = 200},
                                         New MoveThingCommand With {.ThingId = b.ThingId, .Duration = 1000, .Point = point, .Delay = 200},
                                         New NarrateCommand With {.Text = "n", .Duration = 1000, .Delay = 200}}
            app.CommandEngine.FireCommand(command)
        Next
        app.CommandEngine.FireCommand(New ExecuteEventCommand With {.ThingId = a.ThingId, .EventId = a.Events(0).EventId})
        Assert.That(app.MovementEngine.Movements, [Is].Empty)
        Host.Pump(0.35)
        ' The first MoveThing is a's immediate one, fired before the event; the second is b's.
        Assert.That(_Fired.Select(Function(c) c.Name), [Is].EqualTo({"MoveThing", "ExecuteEvent", "SetState", "MoveThing", "Narrate"}))
        Assert.That(app.MovementEngine.Movements.Single.ThingId, [Is].EqualTo(b.ThingId))
        ' a never left X 0, since its move was stopped before any tick.
        Assert.That(a.Location.X, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub SetStateTakesOnlyTheThingsStatesAndRunsOnlyRulesOnThatThing()
        ' Lifts the Criteria element of a rule on B being Off, so the second rule below requires
        ' both A On and B Off.
        Dim bothCriteria As String = Regex.Match(RuleXml(2, "Off"), "<Criteria.*</Criteria>").Value
        Dim app As IApplication = Application(ThingXml(1, "A", 0, 0, "") & ThingXml(2, "B", 0, 0, ""), RuleXml(2, "Off", NarrateXml("b off", 1000)) & RuleXml(1, "On", bothCriteria, NarrateXml("both", 1000)))
        Dim a As IThing = app.Workspace.Environment.Things(0), b As IThing = app.Workspace.Environment.Things(1)
        ' Blue is not among A's states, so nothing changes and no command fires.
        app.CommandEngine.FireCommand(New SetStateCommand With {.ThingId = a.ThingId, .State = "Blue"})
        Assert.That({a.State, _Fired.Count.ToString}, [Is].EqualTo({"Off", "0"}))
        app.CommandEngine.FireCommand(New SetStateCommand With {.ThingId = a.ThingId, .State = "On"})
        Assert.That(a.State, [Is].EqualTo("On"))
        Assert.That(app.NarrationEngine.Narrations.Select(Function(n) n.Text), [Is].EqualTo({"both"}), "the first rule names only B, which is Off, but A changed")
        ' Setting B to Off, which it already is, still runs both rules that name B, in rule order.
        app.CommandEngine.FireCommand(New SetStateCommand With {.ThingId = b.ThingId, .State = "Off"})
        Assert.That(app.NarrationEngine.Narrations.Select(Function(n) n.Text), [Is].EqualTo({"both", "b off", "both"}))
    End Sub

End Class
