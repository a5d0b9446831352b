''' <summary>
''' Lets the user build or edit one command for the current selection through a PropertyGrid, then
''' hands it back in Command. The caller sets Application first, which fills the type list, and then
''' Command, which picks the matching label. Changing the label loads a grid object made for that
''' command type, converting stored milliseconds to seconds. Choosing a grid row fills a helper list
''' with names found in the workspace, and a pick from that list is written back into the grid
''' object. OK checks names and states, builds a new command with a fresh id and closes; Cancel
''' leaves Command as it was.
''' </summary>
Public Class CommandDialog

    ''' <summary>
    ''' Holds the host whose Selection decides which command types are offered and whose Workspace
    ''' every handler below searches for things, events and states.
    ''' </summary>
    Private _Application As IApplication
    Public Property Application() As IApplication
        Get
            Return _Application
        End Get
        Set(ByVal value As IApplication)
            _Application = value
            ' Set Application before Command: the type list must already hold the labels that
            ' RefreshFields picks, and the handlers it sets off read the Workspace. The test is on
            ' the exact runtime type, so only a selection whose type is exactly Thing gets the
            ' Move entry.
            If _Application IsNot Nothing AndAlso _Application.Selection IsNot Nothing Then
                If _Application.Selection.GetType().Equals(GetType(Thing)) Then
                    CommandType.Items.Add("Undefined")
                    CommandType.Items.Add("Time-Delayed Change")
                    CommandType.Items.Add("Caption")
                    CommandType.Items.Add("Move")
                    CommandType.Items.Add("Execute Event")
                Else
                    CommandType.Items.Add("Undefined")
                    CommandType.Items.Add("Time-Delayed Change")
                    CommandType.Items.Add("Caption")
                    CommandType.Items.Add("Execute Event")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The command being edited; OK replaces it with a newly built one, and Cancel keeps whatever
    ''' the caller passed in.
    ''' </summary>
    Private _Command As ICommand
    Public Property Command() As ICommand
        Get
            Return _Command
        End Get
        Set(ByVal value As ICommand)
            _Command = value
            ' A null command fails here, since RefreshFields reads its Name at once.
            RefreshFields()
        End Set
    End Property

#Region " Private Subs and Functions "

    ''' <summary>
    ''' Maps the engine's command name to a list label through a chain of tests that each exit on a
    ''' match, e.g. "SetState" becomes "Time-Delayed Change". "Undefined" is the only name kept as
    ''' is, and a name matching none of the five leaves the list text untouched.
    ''' </summary>
    Private Sub RefreshFields()
        'dialog fields always return something rich
        'they are passed by value and come back tweaked
        'we translate command name to something user friendly
        'we pass specialized object to property grid in case of "undefined"
        Dim CommandText As String
        Dim CommandName As String = _Command.Name
        ' When the text selects the matching list entry, the selection change is what makes
        ' CommandType_SelectedValueChanged load the grid from _Command.
        CommandText = "Undefined" : If CommandName = CommandText Then CommandType.Text = CommandText : Exit Sub
        CommandText = "Time-Delayed Change" : If CommandName = "SetState" Then CommandType.Text = CommandText : Exit Sub
        CommandText = "Caption" : If CommandName = "Narrate" Then CommandType.Text = CommandText : Exit Sub
        CommandText = "Move" : If CommandName = "MoveThing" Then CommandType.Text = CommandText : Exit Sub
        CommandText = "Execute Event" : If CommandName = "ExecuteEvent" Then CommandType.Text = CommandText : Exit Sub
    End Sub

    ''' <summary>
    ''' Builds a new command from the grid's object according to the chosen label, and closes with
    ''' OK only if every check passes. A failed check shows a message and keeps the dialog open for
    ''' correction. With "Undefined" no case matches, so _Command stays as passed in and the dialog
    ''' still closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim successfulClose As Boolean = True
        Select Case CommandType.Text
            Case "Move" 'MoveThingCommand
                ' The cast relies on the grid holding the object that
                ' CommandType_SelectedValueChanged made for this same label.
                Dim Properties As MoveThingProperties = CommandProperties.SelectedObject
                Dim MoveThingCommand As New MoveThingCommand
                ' Every case makes a fresh GUID, so editing an existing command also gives it a
                ' new CommandId.
                MoveThingCommand.CommandId = System.Guid.NewGuid
                ' The grid shows seconds and the command stores milliseconds, e.g. 2.5 s becomes
                ' 2500, and a time past the Integer range is held at its end. The loader divides by
                ' 1000 to go back.
                MoveThingCommand.Delay = Milliseconds(Properties.Delay)
                MoveThingCommand.Duration = Milliseconds(Properties.Duration)
                ' The grid's Y becomes the point's Z and the point's Y is left at its default, so
                ' a move is given on the X-Z plane; loading the grid maps Z back to Y.
                MoveThingCommand.Point = New Unit3D With {.X = Properties.X, .Z = Properties.Y}
                ' The moved thing is always the current selection, not a name from the grid, which
                ' is why Move is offered only when the selection is a Thing.
                MoveThingCommand.ThingId = CType(_Application.Selection, IThing).ThingId
                _Command = MoveThingCommand
            Case "Time-Delayed Change" 'SetStateCommand
                Dim Properties As SetStateProperties = CommandProperties.SelectedObject
                Dim SetStateThing As IThing = EntityFinder.GetThing(_Application.Workspace, Properties.Visual)
                ' A state counts as valid only if the named thing lists it.
                Dim SetStateValid As Boolean = SetStateThing IsNot Nothing AndAlso SetStateThing.States.Contains(Properties.State)
                ' Both checks run in turn, so a bad name paired with an ordinary state shows two
                ' messages.
                If SetStateThing Is Nothing Then successfulClose = False : MsgBox("The name is not valid.")
                ' For instance, the list's "=URL" entry passes this test because it starts with
                ' "="; a missing thing still blocks the close, since successfulClose was already
                ' cleared.
                If SetStateValid = False AndAlso Properties.State.StartsWith("=") Then SetStateValid = True 'short cut to just enter "=" + an absolute url
                If SetStateValid = False Then successfulClose = False : MsgBox("The state is not valid.")
                If successfulClose = True Then
                    Dim SetStateCommand As New SetStateCommand
                    SetStateCommand.CommandId = System.Guid.NewGuid
                    SetStateCommand.ThingId = SetStateThing.ThingId
                    SetStateCommand.State = Properties.State
                    SetStateCommand.Delay = Milliseconds(Properties.Delay)
                    SetStateCommand.VisualText = Properties.Text
                    _Command = SetStateCommand
                End If
            Case "Execute Event" 'ExecuteEventCommand
                Dim Properties As ExecuteEventProperties = CommandProperties.SelectedObject
                Dim Thing As IThing = EntityFinder.GetThing(_Application.Workspace, Properties.Visual)
                ' The event is looked up by the thing's name and the event's name only once the
                ' thing is found; otherwise it stays Nothing and both messages appear.
                Dim [Event] As IEvent = If(Thing Is Nothing, Nothing, EntityFinder.GetEvent(_Application.Workspace, Properties.Visual, Properties.Event))
                If Thing Is Nothing Then successfulClose = False : MsgBox("The name is not valid.")
                If [Event] Is Nothing Then successfulClose = False : MsgBox("The state is not valid.")
                If successfulClose = True Then
                    Dim ExecuteEventCommand As New ExecuteEventCommand
                    ExecuteEventCommand.CommandId = System.Guid.NewGuid
                    ExecuteEventCommand.Delay = Milliseconds(Properties.Delay)
                    ExecuteEventCommand.EventId = [Event].EventId
                    ExecuteEventCommand.ThingId = Thing.ThingId
                    _Command = ExecuteEventCommand
                End If
            Case "Caption" 'NarrateCommand
                Dim Properties As NarrateProperties = CommandProperties.SelectedObject
                Dim NarrateCommand As New NarrateCommand
                NarrateCommand.CommandId = System.Guid.NewGuid
                NarrateCommand.Delay = Milliseconds(Properties.Delay)
                NarrateCommand.Duration = Milliseconds(Properties.Duration)
                NarrateCommand.Text = Properties.Text
                _Command = NarrateCommand
        End Select
        If successfulClose = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The grid's seconds as whole milliseconds; a time past the Integer range is held at its end.
    ''' </summary>
    Friend Shared Function Milliseconds(ByVal seconds As Double) As Integer
        ' Min and Max clamp the product before conversion, so CInt gets a value inside the Integer
        ' range for any finite input. CInt rounds half to even, so a product of exactly 2.5
        ' becomes 2 and one of 3.5 becomes 4.
        Return CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, seconds * 1000)))
    End Function

    ''' <summary>
    ''' _Command is not touched here, so after Cancel the caller reads back the command it supplied.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loads the grid for the chosen label. When _Command's exact type matches the label, its
    ''' fields are copied into a new grid object with milliseconds turned back into seconds; e.g. a
    ''' Delay of 2500 gives 2.5, because VB's / on integers yields a Double. Otherwise a blank
    ''' object with its defaults is shown. "Undefined" has no case here, so the grid keeps whatever
    ''' object it held before.
    ''' </summary>
    Private Sub CommandType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandType.SelectedValueChanged
        'dialog fields always return something rich
        'they are passed by value and come back tweaked
        'we accomplish this by setting our semi-raw data (in this case threading.timer interval in ms) to a specialized object
        'if user makes the types match everything is preserved
        Select Case CommandType.Text
            Case "Move" 'MoveThingCommand
                If _Command.GetType().Equals(GetType(MoveThingCommand)) Then
                    Dim data As MoveThingCommand = _Command
                    Dim properties As New MoveThingProperties
                    properties.Delay = data.Delay / 1000
                    properties.Duration = data.Duration / 1000
                    properties.X = data.Point.X
                    ' The stored Z comes back as the grid's Y, the reverse of the mapping in
                    ' OK_Button_Click.
                    properties.Y = data.Point.Z
                    CommandProperties.SelectedObject = properties
                Else 'different type, toss out data and bring in new type
                    Dim properties As New MoveThingProperties
                    CommandProperties.SelectedObject = properties
                End If
            Case "Time-Delayed Change" 'SetStateCommand
                If _Command.GetType().Equals(GetType(SetStateCommand)) Then
                    Dim data As SetStateCommand = _Command
                    ' Finds the thing by its id; if it is gone, Visual keeps its empty default and
                    ' OK will report the name as not valid.
                    Dim thing As IThing = EntityFinder.GetThing(_Application.Workspace, data.ThingId)
                    Dim properties As New SetStateProperties
                    properties.State = data.State
                    properties.Delay = data.Delay / 1000
                    properties.Text = data.VisualText
                    If thing IsNot Nothing Then properties.Visual = thing.Name
                    CommandProperties.SelectedObject = properties
                Else 'different type, toss out data and bring in new type
                    Dim properties As New SetStateProperties
                    CommandProperties.SelectedObject = properties
                End If
            Case "Execute Event" 'ExecuteEventCommand
                If _Command.GetType().Equals(GetType(ExecuteEventCommand)) Then
                    Dim data As ExecuteEventCommand = _Command
                    ' A thing or event removed since leaves its field empty, and OK reports it.
                    Dim thingname As String = If(EntityFinder.GetThing(_Application.Workspace, data.ThingId)?.Name, "")
                    Dim eventname As String = If(EntityFinder.GetEvent(_Application.Workspace, data.EventId)?.Name, "")
                    Dim properties As New ExecuteEventProperties
                    properties.Delay = data.Delay / 1000
                    properties.Event = eventname
                    properties.Visual = thingname

                    CommandProperties.SelectedObject = properties
                Else 'different type, toss out data and bring in new type
                    Dim properties As New ExecuteEventProperties
                    CommandProperties.SelectedObject = properties
                End If
            Case "Caption" 'NarrateCommand
                If _Command.GetType().Equals(GetType(NarrateCommand)) Then
                    Dim data As NarrateCommand = _Command
                    Dim properties As New NarrateProperties
                    properties.Delay = data.Delay / 1000
                    properties.Duration = data.Duration / 1000
                    properties.Text = data.Text
                    CommandProperties.SelectedObject = properties
                Else 'different type, toss out data and bring in new type
                    Dim properties As New NarrateProperties
                    CommandProperties.SelectedObject = properties
                End If
        End Select
    End Sub

    'LOOKUPVALUES FEATURE
    ' * hide listbox when lookupvalues selectedgrid item
    ' * listbox tag linking to property grid tags
    ' * selectedvalue changed, check what's in tag, return into propertygrid
    Private Sub CommandProperties_SelectedGridItemChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles CommandProperties.SelectedGridItemChanged
        'fill listbox with values depending upon label
        'component can do overriding of sort and filter
        Values.Items.Clear()
        ' Fills the helper list for the grid row just selected, going by the row's label, and
        ' records in Values.Tag which field a pick will write to. Rows with any other label leave
        ' the list cleared and its visibility unchanged.
        Select Case e.NewSelection.Label
            Case "Visual"
                ' Every thing in the environment is offered by name, whichever command is being
                ' edited.
                If _Application.Workspace.Environment.Things.Count > 0 Then
                    For Each thing As IThing In _Application.Workspace.Environment.Things
                        Values.Items.Add(thing.Name)
                    Next
                End If
                Values.Visible = True
                Values.Tag = "ThingName"
            Case "Event"
                If CommandProperties.SelectedObject IsNot Nothing Then
                    If CommandProperties.SelectedObject.GetType().Equals(GetType(ExecuteEventProperties)) Then
                        Dim data As ExecuteEventProperties = CommandProperties.SelectedObject
                        If _Application.Workspace.Environment.Things.Count > 0 Then
                            For Each thing As IThing In _Application.Workspace.Environment.Things
                                ' Only the first thing whose name equals the grid's Visual
                                ' supplies events; if none matches, the list is shown empty.
                                If thing.Name = data.Visual Then
                                    If thing.Events.Count > 0 Then
                                        For Each [event] As IEvent In thing.Events
                                            Values.Items.Add([event].Name)
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                Values.Visible = True
                Values.Tag = "EventName"
            Case "State"
                If CommandProperties.SelectedObject IsNot Nothing Then
                    If CommandProperties.SelectedObject.GetType().Equals(GetType(SetStateProperties)) Then
                        Dim data As SetStateProperties = CommandProperties.SelectedObject
                        If _Application.Workspace.Environment.Things.Count > 0 Then
                            For Each thing As IThing In _Application.Workspace.Environment.Things
                                If thing.Name = data.Visual Then
                                    If thing.States.Count > 0 Then
                                        For Each state As String In thing.States
                                            Values.Items.Add(state)
                                        Next
                                    End If
                                    ' The "=URL" entry follows the real states as a pick that
                                    ' passes OK's "=" shortcut. It appears only when a thing with
                                    ' the grid's Visual name is found.
                                    Values.Items.Add("=URL")
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                Values.Visible = True
                Values.Tag = "State"
        End Select
    End Sub

    ''' <summary>
    ''' Writes the picked entry into the field named by Values.Tag, but only for
    ''' ExecuteEventProperties and SetStateProperties. A tag that does not fit the current object,
    ''' such as "State" while an event command is shown, is ignored, and the list hides afterwards
    ''' either way.
    ''' </summary>
    Private Sub Values_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Values.SelectedValueChanged
        'allows machine assistance for setting values
        'keeps user from mistakenly entering values not in engine
        'we must track everywhere our component's underlying items have gone
        If Not CommandProperties.SelectedObject Is Nothing Then
            If CommandProperties.SelectedObject.GetType().Equals(GetType(ExecuteEventProperties)) Then
                Dim data As ExecuteEventProperties = CommandProperties.SelectedObject
                ' Values.Tag is set only by CommandProperties_SelectedGridItemChanged, so the list
                ' is expected to be filled through a grid row first.
                Select Case Values.Tag.ToString
                    Case "ThingName" : data.Visual = Values.SelectedItem
                    Case "EventName" : data.Event = Values.SelectedItem
                End Select
            End If
            If CommandProperties.SelectedObject.GetType().Equals(GetType(SetStateProperties)) Then
                Dim data As SetStateProperties = CommandProperties.SelectedObject
                Select Case Values.Tag.ToString
                    Case "ThingName" : data.Visual = Values.SelectedItem
                    Case "State" : data.State = Values.SelectedItem
                End Select
            End If
        End If
        ' Reassigning the same object makes the grid read it again, so values written directly
        ' into the object show up in the grid.
        CommandProperties.SelectedObject = CommandProperties.SelectedObject
        Values.Visible = False
    End Sub

    ''' <summary>
    ''' Clicking the form's own surface dismisses the helper list without writing anything.
    ''' </summary>
    Private Sub CommandDialog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Values.Visible = False
    End Sub

#End Region

#Region " Classes Reflected by PropertyGrid for User Interaction "

    ''' <summary>
    ''' Grid object for Execute Event. OK resolves Visual and Event by name into a ThingId and an
    ''' EventId. The Category and Description attributes only group and label the rows in the
    ''' PropertyGrid.
    ''' </summary>
    Public Class ExecuteEventProperties
        Private _Delay As Double = 0.0
        <System.ComponentModel.Category("Time"), System.ComponentModel.Description("Seconds to delay before executing the event.")> Public Property Delay() As Double
            Get
                Return _Delay
            End Get
            Set(ByVal value As Double)
                _Delay = value
            End Set
        End Property
        Private _Visual As String = ""
        <System.ComponentModel.Category("The targeted visual.")> Public Property Visual() As String
            Get
                Return _Visual
            End Get
            Set(ByVal value As String)
                _Visual = value
            End Set
        End Property
        Private _Event As String = ""
        <System.ComponentModel.Category("The event to start.")> Public Property [Event]() As String
            Get
                Return _Event
            End Get
            Set(ByVal value As String)
                _Event = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Grid object for Time-Delayed Change. Delay is in seconds, Visual is a thing's name, State is
    ''' one of that thing's states or an "="-prefixed value, and Text is copied into the command's
    ''' VisualText.
    ''' </summary>
    Public Class SetStateProperties
        Private _Delay As Double = 0.0
        <System.ComponentModel.Description("Seconds to delay before changing."), System.ComponentModel.Category("Time")> Public Property Delay() As Double
            Get
                Return _Delay
            End Get
            Set(ByVal value As Double)
                _Delay = value
            End Set
        End Property
        Private _Visual As String = ""
        <System.ComponentModel.Category("")> Public Property Visual() As String
            Get
                Return _Visual
            End Get
            Set(ByVal value As String)
                _Visual = value
            End Set
        End Property
        Private _State As String = ""
        <System.ComponentModel.Category("")> Public Property State() As String
            Get
                Return _State
            End Get
            Set(ByVal value As String)
                _State = value
            End Set
        End Property
        Private _Text As String = ""
        <System.ComponentModel.Category("")> Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                _Text = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Grid object for Move. The grid has no row for the target thing, because OK takes it from the
    ''' selection, and Y is stored as the point's Z.
    ''' </summary>
    Public Class MoveThingProperties
        Private _Delay As Double = 0.0
        <System.ComponentModel.Category("Time"), System.ComponentModel.Description("Seconds to delay before starting to move the visual.")> Public Property Delay() As Double
            Get
                Return _Delay
            End Get
            Set(ByVal Value As Double)
                _Delay = Value
            End Set
        End Property
        ''' <summary>
        ''' A new move lasts 3 seconds, which OK stores as 3000 ms.
        ''' </summary>
        Private _Duration As Double = 3.0
        <System.ComponentModel.Category("Time"), System.ComponentModel.Description("The number of seconds it takes to move the visual.")> Public Property Duration() As Double
            Get
                Return _Duration
            End Get
            Set(ByVal Value As Double)
                _Duration = Value
            End Set
        End Property
        Private _X As Double = 0.0
        <System.ComponentModel.Description("The coordinates of where to move the visual to."), System.ComponentModel.Category("Coordinates")> Public Property X() As Double
            Get
                Return _X
            End Get
            Set(ByVal Value As Double)
                _X = Value
            End Set
        End Property
        Private _Y As Double
        <System.ComponentModel.Description("The coordinates of where to move the visual to."), System.ComponentModel.Category("Coordinates")> Public Property Y() As Double
            Get
                Return _Y
            End Get
            Set(ByVal Value As Double)
                _Y = Value
            End Set
        End Property
        Private _Visual As String
    End Class

    ''' <summary>
    ''' Grid object for Caption. Delay and Duration are in seconds, Duration defaults to 3.0, and
    ''' Text is copied unchanged into the NarrateCommand.
    ''' </summary>
    Public Class NarrateProperties
        Private _Delay As Double = 0.0
        <System.ComponentModel.Category("Time"), System.ComponentModel.Description("Seconds to delay before displaying the text.")> Public Property Delay() As Double
            Get
                Return _Delay
            End Get
            Set(ByVal value As Double)
                _Delay = value
            End Set
        End Property
        Private _Duration As Double = 3.0
        <System.ComponentModel.Description("The number of seconds to display the text."), System.ComponentModel.Category("Time")> Public Property Duration() As Double
            Get
                Return _Duration
            End Get
            Set(ByVal value As Double)
                _Duration = value
            End Set
        End Property
        Private _Text As String = ""
        <System.ComponentModel.Description("The text to display."), System.ComponentModel.Category("")> Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                _Text = value
            End Set
        End Property
    End Class

#End Region

End Class
