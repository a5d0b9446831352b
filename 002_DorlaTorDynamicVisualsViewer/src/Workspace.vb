Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports System.Xml

''' <summary>
''' Holds a scene (environment, triggered Whens, frame rate and narration) and converts it to and
''' from XML. ToXml writes the element and attribute names that FromXml looks up, so a change on one
''' side needs the matching change on the other.
''' </summary>
Public Class Workspace
    Implements IWorkspace

    ''' <summary>
    ''' Environment stays Nothing here. ToXml dereferences it, so it must be assigned before saving,
    ''' and FromXml always assigns a fresh one.
    ''' </summary>
    Public Sub New()
        _WorkspaceId = System.Guid.NewGuid()
        _FrameRate = 10
    End Sub

    Public Function CreateWhen(ByVal conditions() As ICondition, ByVal commands() As ICommand) As System.Guid Implements IWorkspace.CreateWhen
    End Function

    ''' <summary>
    ''' The workspace in the shape FromXml reads. Numbers are written in the current culture, as
    ''' FromXml parses them, and the text is left unformatted so that literal XAML keeps its
    ''' whitespace.
    ''' </summary>
    Public Function ToXml() As String Implements IWorkspace.ToXml
        Dim things As New XElement("Things")
        For Each thing As IThing In Environment.Things
            ' Name, Item and State are written as "" when Nothing because FromXml reads their
            ' Value without a null check, and a missing attribute would end the whole load. "R"
            ' keeps enough digits for each coordinate to parse back to the same Double.
            Dim thingElement As New XElement("Thing", New XAttribute("ID", thing.ThingId), New XAttribute("Name", If(thing.Name, "")),
                New XAttribute("X", thing.Location.X.ToString("R")), New XAttribute("Y", thing.Location.Y.ToString("R")),
                New XAttribute("Z", thing.Location.Z.ToString("R")), New XAttribute("Library", thing.LibraryId),
                New XAttribute("Item", If(thing.LibraryItemName, "")), New XAttribute("State", If(thing.State, "")),
                New XElement("States", thing.States.Select(Function(state) New XElement("State", state))))
            ' The XAML element is omitted for Nothing or "", and in that case FromXml leaves the
            ' thing's XAML unset.
            If Not String.IsNullOrEmpty(thing.XAML) Then thingElement.Add(MarkupElement("XAML", thing.XAML))
            ' Events is written even when empty. Each Event holds its Command elements directly,
            ' since FromXml treats every child of an Event as a command.
            thingElement.Add(New XElement("Events", thing.Events.Select(Function(e) New XElement("Event", New XAttribute("ID", e.EventId),
                New XAttribute("Name", If(e.Name, "")), e.Commands.Select(AddressOf CommandElement)))))
            things.Add(thingElement)
        Next
        Dim conditions As New XElement("Conditions")
        For Each whenItem As IWhen In Whens
            Dim conditionElement As New XElement("Condition", New XAttribute("ID", whenItem.WhenId), New XAttribute("Name", If(whenItem.Name, "")))
            ' Only IsThingStateCondition criteria are written, so conditions of any other type are
            ' not saved. Each Criteria carries the type name twice: as the Name attribute FromXml
            ' dispatches on, and as the name of the single child holding ThingID and State.
            For Each isState As IsThingStateCondition In whenItem.Conditions.OfType(Of IsThingStateCondition)()
                conditionElement.Add(New XElement("Criteria", New XAttribute("ID", isState.ConditionId), New XAttribute("Name", IsThingStateCondition.GetName()),
                    New XElement(IsThingStateCondition.GetName(), New XAttribute("ThingID", isState.ThingId), New XAttribute("State", If(isState.State, "")))))
            Next
            ' Commands follow the criteria as siblings. FromXml picks Criteria and Command
            ' children by name, so their order within a Condition does not matter.
            conditionElement.Add(whenItem.Commands.Select(AddressOf CommandElement))
            conditions.Add(conditionElement)
        Next
        ' The colour is saved as decimal A,R,G,B bytes, e.g. opaque red is "255,255,0,0", which is
        ' the four-part form FromXml splits on commas.
        Dim c As Color = Environment.Landscape.Color
        ' The root name must stay DorlaTorDynamicVisualsWorkspace, because FromXml finds the
        ' workspace only under a root of that name.
        Return New XElement("DorlaTorDynamicVisualsWorkspace", New XAttribute("ID", WorkspaceId), New XAttribute("FrameRate", FrameRate.ToString()),
            New XElement("Environment", New XAttribute("DefaultViewIs3D", Environment.DefaultViewIs3D.ToString()),
                New XElement("Landscape", New XAttribute("Color", String.Join(",", c.A, c.R, c.G, c.B))), things),
            conditions).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' A Command element holding one payload element named after the command. An unknown command
    ''' gets none, and FromXml skips it.
    ''' </summary>
    Private Shared Function CommandElement(ByVal command As ICommand) As XElement
        Dim payload As XElement = Nothing
        ' Dispatch compares the command's Name with each class's GetName(). The assignment that
        ' follows converts to that class at run time and throws InvalidCastException if an object
        ' reports a name belonging to another type.
        Select Case command.Name
            Case MoveThingCommand.GetName()
                Dim moveCommand As MoveThingCommand = command
                payload = New XElement("MoveThing", New XAttribute("Duration", moveCommand.Duration.ToString()), New XAttribute("ThingID", moveCommand.ThingId),
                    New XAttribute("X", moveCommand.Point.X.ToString("R")), New XAttribute("Y", moveCommand.Point.Y.ToString("R")),
                    New XAttribute("Z", moveCommand.Point.Z.ToString("R")))
            Case SetStateCommand.GetName()
                Dim stateCommand As SetStateCommand = command
                ' In VB a Nothing string equals "", so both leave SetState with no content, and
                ' FromXml then reads VisualText back as "".
                payload = New XElement("SetState", New XAttribute("State", If(stateCommand.State, "")), New XAttribute("ThingID", stateCommand.ThingId),
                    If(stateCommand.VisualText = "", Nothing, stateCommand.VisualText))
            Case ExecuteEventCommand.GetName()
                Dim executeCommand As ExecuteEventCommand = command
                payload = New XElement("ExecuteEvent", New XAttribute("EventID", executeCommand.EventId), New XAttribute("ThingID", executeCommand.ThingId))
            Case NarrateCommand.GetName()
                Dim narrationCommand As NarrateCommand = command
                ' The narration text is stored as element content, so characters such as < are
                ' escaped by XElement and come back decoded through Value.
                payload = New XElement("Narrate", New XAttribute("Duration", narrationCommand.Duration.ToString()), narrationCommand.Text)
        End Select
        ' Delay sits on the Command element itself, while Duration and the other fields live in
        ' the payload that FromXml reads as the first child.
        Return New XElement("Command", New XAttribute("ID", command.CommandId), New XAttribute("Name", command.Name),
                            New XAttribute("Delay", command.Delay.ToString()), payload)
    End Function

    ''' <summary>
    ''' The element's child markup, or its text where it holds no elements; "" for Nothing.
    ''' </summary>
    Friend Shared Function InnerXml(ByVal element As XElement) As String
        If element Is Nothing Then Return ""
        ' Without child elements the text is returned decoded, e.g. an element holding "a &lt; b"
        ' yields "a < b".
        If Not element.HasElements Then Return element.Value
        ' Each child node, text or element, is serialized unformatted and joined in document
        ' order, so mixed text around elements and its whitespace survive.
        Return String.Concat(element.Nodes().Select(Function(node) node.ToString(SaveOptions.DisableFormatting)))
    End Function

    ''' <summary>
    ''' An element holding the markup as literal child elements, or as text where it does not parse.
    ''' </summary>
    Friend Shared Function MarkupElement(ByVal name As String, ByVal markup As String) As XElement
        Dim result As New XElement(name)
        Try
            ' The temporary r root lets markup with several top-level elements or bare text parse
            ' as one document. PreserveWhitespace keeps whitespace-only text nodes.
            result.Add(XElement.Parse("<r>" & markup & "</r>", LoadOptions.PreserveWhitespace).Nodes())
        Catch ex As XmlException
            ' Markup that is not well-formed XML is stored as escaped text; this includes XAML
            ' using a prefix it does not declare. InnerXml then finds no child elements and
            ' returns the original string through Value.
            result.Value = markup
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Every failure inside the Try, of any exception type, is reported by a message box and the
    ''' partly filled workspace is returned. Callers therefore always get a non-Nothing workspace
    ''' with an Environment, but must not assume it loaded completely.
    ''' </summary>
    Public Shared Function FromXml(ByVal xml As String) As IWorkspace
        Dim loadedWorkspace As New Workspace
        ' A fresh ID stands in until the file's ID is read a few steps later, and it remains if
        ' loading stops before that.
        loadedWorkspace.WorkspaceId = System.Guid.NewGuid
        loadedWorkspace.Environment = New Environment
        Try

            ' The filter runs on the whole document text, not just the XAML parts. On rejection,
            ' Exit Try skips all parsing, leaving a new ID, frame rate 10 and a new Environment.
            If Not XamlAcceptor.AcceptXaml(xml) Then
                MessageBox.Show(XamlAcceptor.GetNotAcceptXamlMessage(xml))
                Exit Try
            End If


            Dim doc As XDocument = XDocument.Load(XmlReader.Create(New StringReader(xml)))
            ' A Landscape with fixed dimensions is created before any reading, so only its colour
            ' can come from the file.
            loadedWorkspace.Environment.Landscape = New Landscape(100, 100, 1000, 1.0!)
            Dim elements As IEnumerable(Of XElement) = From item In doc.Elements() Where item.Name = "DorlaTorDynamicVisualsWorkspace"

            ' When no root of that name exists this yields Nothing. The attribute access that
            ' follows then throws, ending in the corrupted message.
            Dim workspaceElement As XElement = elements.ElementAtOrDefault(0)

            ' FrameRate and ID are required; a missing attribute or unparsable value aborts the
            ' load here.
            loadedWorkspace.FrameRate = Int32.Parse(workspaceElement.Attribute("FrameRate").Value)
            loadedWorkspace.WorkspaceId = New System.Guid(workspaceElement.Attribute("ID").Value)

            Dim landscapeElements As IEnumerable(Of XElement) = workspaceElement.Descendants("Landscape")
            If landscapeElements.Count > 0 Then
                Dim landscapeElement As XElement = landscapeElements.ElementAtOrDefault(0)
                Dim landscapeColor As String = landscapeElement.Attribute("Color")?.Value
                If Not landscapeColor Is Nothing Then
                    Dim parts() As String = landscapeColor.Split(","c)
                    ' Only exactly four parts are used, so "255,0,128" leaves the Landscape colour
                    ' as constructed. A part outside 0..255, such as "256", makes Byte.Parse throw
                    ' and the load abort.
                    If Not parts Is Nothing AndAlso parts.Length = 4 Then
                        Dim c As New Color()
                        ' Color is a structure, so it is filled in a local and then assigned as a
                        ' whole.
                        c.A = Byte.Parse(parts(0))
                        c.R = Byte.Parse(parts(1))
                        c.G = Byte.Parse(parts(2))
                        c.B = Byte.Parse(parts(3))
                        loadedWorkspace.Environment.Landscape.Color = c
                    End If
                End If
            End If



            ' Only the first Environment element anywhere in the document counts. Its
            ' DefaultViewIs3D attribute must exist, but TryParse accepts "True" or "False" in any
            ' case and leaves False for other text.
            Dim environmentElements As IEnumerable(Of XElement) = doc.Descendants("Environment")
            If environmentElements.Count > 0 Then
                Dim environmentElement As XElement = environmentElements.ElementAtOrDefault(0)
                Dim view3d As Boolean = False
                Boolean.TryParse(environmentElement.Attribute("DefaultViewIs3D").Value, view3d)
                loadedWorkspace.Environment.DefaultViewIs3D = view3d
            End If


            ' Conditions are read from anywhere in the document before any things, so the Whens
            ' are complete even when a later Thing fails to parse.
            Dim conditionElements As IEnumerable(Of XElement) = doc.Descendants("Condition")
            If conditionElements.Count > 0 Then
                For Each conditionElement As XElement In conditionElements
                    ' The When joins Whens before its criteria and commands are read, so a failure
                    ' in them still leaves it, partly filled, in the list.
                    Dim newWhen As IWhen = New [When]()
                    newWhen.Name = conditionElement.Attribute("Name").Value
                    newWhen.WhenId = New System.Guid(conditionElement.Attribute("ID").Value)
                    loadedWorkspace.Whens.Add(newWhen)

                    ' Only direct children named Criteria are used, each dispatched on its Name
                    ' attribute; unknown names are skipped.
                    Dim criteriaElements As IEnumerable(Of XElement) = _
                        From element In conditionElement.Elements() Where element.Name = "Criteria"
                    If criteriaElements.Count > 0 Then
                        For Each criteriaElement As XElement In criteriaElements
                            Dim condition As ICondition = Nothing
                            Select Case criteriaElement.Attribute("Name").Value
                                Case IsThingStateCondition.GetName()
                                    Dim isState As New IsThingStateCondition()
                                    ' The first child element carries the condition's fields. CStr
                                    ' of an absent State attribute gives Nothing rather than
                                    ' throwing, while an absent ThingID makes the Guid constructor
                                    ' throw.
                                    Dim isStateElement As XElement = criteriaElement.Elements().ElementAt(0)
                                    isState.ConditionId = New System.Guid(criteriaElement.Attribute("ID").Value)
                                    isState.State = CStr(isStateElement.Attribute("State"))
                                    isState.ThingId = New System.Guid(CStr(isStateElement.Attribute("ThingID")))
                                    condition = isState
                            End Select
                            If (Not condition Is Nothing) Then
                                newWhen.Conditions.Add(condition)
                            End If
                        Next
                    End If

                    Dim commandElements As IEnumerable(Of XElement) = _
                        From element In conditionElement.Elements() Where element.Name = "Command"
                    If commandElements.Count > 0 Then
                        For Each commandElement As XElement In commandElements
                            Dim command As ICommand = Nothing
                            ' A known Name needs its payload as first child, otherwise
                            ' ElementAt(0) throws and the load aborts. An unknown Name leaves
                            ' command Nothing, so it is skipped.
                            Select Case commandElement.Attribute("Name").Value
                                Case MoveThingCommand.GetName()
                                    ' The first descendant in document order is the payload
                                    ' element itself, the same element Elements() would give.
                                    Dim moveThingElement As XElement = commandElement.Descendants().ElementAt(0)
                                    Dim moveCommand As New MoveThingCommand
                                    moveCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                    moveCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                    moveCommand.Duration = Int32.Parse(moveThingElement.Attribute("Duration").Value)
                                    moveCommand.ThingId = New System.Guid(moveThingElement.Attribute("ThingID").Value)
                                    moveCommand.Point = New Unit3D With { _
                                        .X = Double.Parse(moveThingElement.Attribute("X").Value), _
                                        .Y = Double.Parse(moveThingElement.Attribute("Y").Value), _
                                        .Z = Double.Parse(moveThingElement.Attribute("Z").Value)}
                                    command = moveCommand

                                Case SetStateCommand.GetName()
                                    Dim stateThingElement As XElement = commandElement.Elements().ElementAt(0)
                                    ' Value joins all text in the SetState element, so when ToXml
                                    ' wrote no content, VisualText comes back as "" rather than
                                    ' Nothing.
                                    Dim visualText As String = stateThingElement.Value
                                    Dim stateCommand As New SetStateCommand
                                    stateCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                    stateCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                    ' A State saved from Nothing was written as "" and so is read
                                    ' back as "".
                                    stateCommand.State = stateThingElement.Attribute("State").Value
                                    stateCommand.ThingId = New System.Guid(stateThingElement.Attribute("ThingID").Value)
                                    stateCommand.VisualText = visualText
                                    command = stateCommand

                                Case ExecuteEventCommand.GetName()
                                    Dim eventElement As XElement = commandElement.Elements().ElementAt(0)
                                    Dim executeCommand As New ExecuteEventCommand
                                    executeCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                    executeCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                    executeCommand.EventId = New System.Guid(eventElement.Attribute("EventID").Value)
                                    executeCommand.ThingId = New System.Guid(eventElement.Attribute("ThingID").Value)
                                    command = executeCommand

                                Case NarrateCommand.GetName()
                                    Dim contentElement As XElement = commandElement.Elements().ElementAt(0)
                                    Dim text As String = contentElement.Value
                                    Dim narrationCommand As New NarrateCommand()
                                    narrationCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                    narrationCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                    narrationCommand.Duration = Int32.Parse(contentElement.Attribute("Duration").Value)
                                    narrationCommand.Text = text
                                    command = narrationCommand
                            End Select
                            If (Not command Is Nothing) Then
                                newWhen.Commands.Add(command)
                            End If
                        Next
                    End If
                Next
            End If


            ' Things are found at any depth, and each is built fully before it is added at the end
            ' of the loop body.
            Dim thingElements As IEnumerable(Of XElement) = doc.Descendants("Thing")

            If thingElements.Count > 0 Then
                For Each thingElement As XElement In thingElements
                    Dim newThing As IThing = New Thing
                    newThing.ThingId = New System.Guid(thingElement.Attribute("ID").Value)
                    newThing.Name = thingElement.Attribute("Name").Value
                    newThing.Location = New Unit3D With { _
                        .X = Double.Parse(thingElement.Attribute("X").Value), _
                        .Y = Double.Parse(thingElement.Attribute("Y").Value), _
                        .Z = Double.Parse(thingElement.Attribute("Z").Value)}
                    newThing.LibraryId = New System.Guid(thingElement.Attribute("Library").Value)
                    newThing.LibraryItemName = thingElement.Attribute("Item").Value
                    newThing.State = thingElement.Attribute("State").Value

                    ' States, XAML and events are read only when the thing has child elements;
                    ' otherwise those members stay as Thing creates them.
                    If thingElement.Elements().Count > 0 Then

                        ' This collects State elements at any depth under the Thing, not only the
                        ' direct children of States. Each one's text becomes a state, in document
                        ' order.
                        Dim statesElements As IEnumerable(Of XElement) = thingElement.Descendants("State")
                        If statesElements.Count > 0 Then
                            For Each stateElement As XElement In statesElements
                                newThing.States.Add(stateElement.Value)
                            Next
                        End If

                        Dim visualsElements As IEnumerable(Of XElement) = thingElement.Descendants("XAML")
                        If visualsElements.Count > 0 Then
                            ' InnerXml turns the literal child markup written by MarkupElement
                            ' back into a string, or returns the text for markup that was saved as
                            ' text.
                            newThing.XAML = InnerXml(visualsElements.ElementAtOrDefault(0))
                        End If

                        Dim eventsElements As IEnumerable(Of XElement) = thingElement.Descendants("Events")
                        If eventsElements.Count > 0 Then
                            Dim eventsNode As XElement = eventsElements.ElementAtOrDefault(0)
                            If eventsNode.Elements().Count > 0 Then
                                ' Every child of the first Events element is taken as an event,
                                ' and every child of an event as a command, whatever their element
                                ' names.
                                For Each eventElement As XElement In eventsNode.Elements()
                                    Dim e As IEvent = New [Event]
                                    e.EventId = New System.Guid(eventElement.Attribute("ID").Value)
                                    e.Name = eventElement.Attribute("Name").Value
                                    ' The event is attached before its commands are parsed, so a
                                    ' failing command leaves the event holding the commands read
                                    ' so far.
                                    newThing.Events.Add(e)
                                    If eventElement.Elements().Count > 0 Then
                                        For Each commandElement As XElement In eventElement.Elements()
                                            Dim command As ICommand = Nothing

                                            Select Case commandElement.Attribute("Name").Value
                                                Case MoveThingCommand.GetName()
                                                    Dim moveThingElement As XElement = commandElement.Elements().ElementAt(0)
                                                    Dim moveCommand As New MoveThingCommand
                                                    moveCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                                    moveCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                                    moveCommand.Duration = Int32.Parse(moveThingElement.Attribute("Duration").Value)
                                                    moveCommand.ThingId = New System.Guid(moveThingElement.Attribute("ThingID").Value)
                                                    moveCommand.Point = New Unit3D With { _
                                                        .X = Double.Parse(moveThingElement.Attribute("X").Value), _
                                                        .Y = Double.Parse(moveThingElement.Attribute("Y").Value), _
                                                        .Z = Double.Parse(moveThingElement.Attribute("Z").Value)}
                                                    command = moveCommand

                                                Case SetStateCommand.GetName()
                                                    Dim stateThingElement As XElement = commandElement.Elements().ElementAt(0)
                                                    Dim visualText As String = stateThingElement.Value
                                                    Dim stateCommand As New SetStateCommand
                                                    stateCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                                    stateCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                                    stateCommand.State = stateThingElement.Attribute("State").Value
                                                    stateCommand.ThingId = New System.Guid(stateThingElement.Attribute("ThingID").Value)
                                                    stateCommand.VisualText = visualText
                                                    command = stateCommand

                                                Case ExecuteEventCommand.GetName()
                                                    Dim eventThing As XElement = commandElement.Elements().ElementAt(0)
                                                    Dim executeCommand As New ExecuteEventCommand()
                                                    executeCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                                    executeCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                                    executeCommand.EventId = New System.Guid(eventThing.Attribute("EventID").Value)
                                                    executeCommand.ThingId = New System.Guid(eventThing.Attribute("ThingID").Value)
                                                    command = executeCommand

                                                Case NarrateCommand.GetName()
                                                    Dim contentElement As XElement = commandElement.Elements().ElementAt(0)
                                                    Dim text As String = contentElement.Value
                                                    Dim narrationCommand As New NarrateCommand()
                                                    narrationCommand.CommandId = New System.Guid(commandElement.Attribute("ID").Value)
                                                    narrationCommand.Delay = Int32.Parse(commandElement.Attribute("Delay").Value)
                                                    narrationCommand.Duration = Int32.Parse(contentElement.Attribute("Duration").Value)
                                                    narrationCommand.Text = text
                                                    command = narrationCommand
                                            End Select

                                            If (Not command Is Nothing) Then
                                                e.Commands.Add(command)
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' A thing whose parsing throws is never added, while things read before it
                    ' stay in the environment.
                    loadedWorkspace.Environment.Things.Add(newThing)
                Next

            End If


        Catch
            ' All exceptions end here, including those from parsing the XML text itself.
            MessageBox.Show("This workspace is corrupted.")
        End Try
        Return loadedWorkspace
    End Function

    ''' <summary>
    ''' Nothing until assigned; ToXml reads Things and Landscape from it.
    ''' </summary>
    Private _Environment As IEnvironment
    Public Property Environment() As IEnvironment Implements IWorkspace.Environment
        Get
            Return _Environment
        End Get
        Set(ByVal value As IEnvironment)
            _Environment = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty list. The setter replaces the list object itself, and ToXml saves
    ''' whatever list is current.
    ''' </summary>
    Private _Whens As New List(Of IWhen)
    Public Property Whens() As List(Of IWhen) Implements IWorkspace.Whens
        Get
            Return _Whens
        End Get
        Set(ByVal value As List(Of IWhen))
            _Whens = value
        End Set
    End Property

    Private _WorkspaceId As Guid
    Public Property WorkspaceId() As System.Guid Implements IWorkspace.WorkspaceId
        Get
            Return _WorkspaceId
        End Get
        Set(ByVal value As Guid)
            _WorkspaceId = value
        End Set
    End Property

    ''' <summary>
    ''' 10 from the constructor unless FromXml reads a value; it is written as a plain integer.
    ''' </summary>
    Private _FrameRate As Int32
    Public Property FrameRate() As Integer Implements IWorkspace.FrameRate
        Get
            Return _FrameRate
        End Get
        Set(ByVal value As Integer)
            _FrameRate = value
        End Set
    End Property


    ''' <summary>
    ''' Narration is neither written by ToXml nor read by FromXml, so it does not survive a save and
    ''' load.
    ''' </summary>
    Private _Narration As String
    Public Property Narration() As String Implements IWorkspace.Narration
        Get
            Return _Narration
        End Get
        Set(ByVal value As String)
            _Narration = value
        End Set
    End Property

End Class
