Imports DorlaTor.DynamicVisuals.Viewer.Services

''' <summary>
''' The designer's Windows Forms dialogs, driven as their callers in the DesignerWindow files drive
''' them: set what the caller sets, show, fill the controls, press the form's button, read what the
''' caller reads. Run under xvfb-run.
''' </summary>
<TestFixture>
Public Class DialogTests

    ''' <summary>
    ''' A fresh application for each test, built by MakeWorkspace; the dialogs read its workspace
    ''' and selection, and the command tests pass it to CommandDialog through Application.
    ''' </summary>
    Private _App As DynamicVisualsApplication
    ''' <summary>
    ''' The thing most tests edit; its id, its states and its events are what the dialogs offer and
    ''' what the assertions compare against.
    ''' </summary>
    Private _Ball As Thing

    ''' <summary>A workspace of two things; Ball has two states and two events and is the selection.</summary>
    <SetUp>
    Public Sub MakeWorkspace()
        _App = New DynamicVisualsApplication
        ' The location X=10, Y=7, Z=20 is what the location test reads back: ThingX shows 10 and
        ' ThingZ shows 20, and Y stays 7 because the test edits only X and Z.
        _Ball = New Thing With {.ThingId = Guid.NewGuid, .Name = "Ball", .State = "Red", .Location = New Unit3D With {.X = 10, .Y = 7, .Z = 20}}
        ' The order Red, Blue is the order that both the command dialog's Values list and the
        ' condition dialog's States combo are expected to show.
        _Ball.States.AddRange({"Red", "Blue"})
        ' Events(0) is OnLoad and Events(1) is OnClick; the event-execution test starts at index 0
        ' and expects index 1's id after OnClick is chosen.
        _Ball.Events.Add(New [Event] With {.EventId = Guid.NewGuid, .Name = "OnLoad"})
        _Ball.Events.Add(New [Event] With {.EventId = Guid.NewGuid, .Name = "OnClick"})
        ' A second thing with its own state list, so a dialog that lists Ball's states must not
        ' mix in Box's Open.
        Dim box As New Thing With {.ThingId = Guid.NewGuid, .Name = "Box"}
        box.States.Add("Open")
        _App.Workspace.Environment.Things.AddRange({_Ball, box})
        ' The move test never sets a ThingId on its command and expects Ball's id, which can only
        ' come from this selection.
        _App.Selection = _Ball
    End Sub

    ''' <summary>
    ''' Find searches nested containers because searchAllChildren is True and takes the first match;
    ''' a name with no match throws IndexOutOfRangeException instead of returning Nothing.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Shows the form as the caller left it, lets the test fill it, presses the button, returns the result.</summary>
    Private Shared Function Press(ByVal form As Form, ByVal fill As Action, Optional ByVal button As String = "OK_Button") As DialogResult
        ' The form is shown modelessly so the test keeps control, and DoEvents lets its load
        ' handling fill the controls before fill reads or overwrites them.
        form.Show()
        System.Windows.Forms.Application.DoEvents()
        fill()
        ' PerformClick runs the button's Click handler; the tests then read the dialog's
        ' properties, as the caller does after the dialog closes.
        Find(Of Button)(form, button).PerformClick()
        Return form.DialogResult
    End Function

    ''' <summary>Selects the property grid's row with this label, as a click on it does (from a category row, so that it changes).</summary>
    Private Shared Sub SelectRow(ByVal dialog As CommandDialog, ByVal label As String)
        Dim grid As PropertyGrid = Find(Of PropertyGrid)(dialog, "CommandProperties")
        ' The grid has no direct root property here, so the walk starts from whatever row is
        ' selected and climbs Parent until it reaches the top.
        Dim root As GridItem = grid.SelectedGridItem
        Do While root.Parent IsNot Nothing : root = root.Parent : Loop
        ' The first top-level row is selected first, so the next assignment is always a change of
        ' selection even when the wanted row was already selected.
        grid.SelectedGridItem = root.GridItems(0)
        ' Each category row is replaced by its child rows and a plain row is kept as it is, so the
        ' search covers one level below the root; First throws if no row has the label.
        grid.SelectedGridItem = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) If(c.GridItems.Count > 0, c.GridItems.Cast(Of GridItem), {c})).First(Function(i) i.Label = label)
    End Sub

    Private Shared Function Grid(ByVal dialog As CommandDialog) As Object
        ' The selected object is returned as Object, so the tests set and read its properties
        ' late-bound; the times shown there are in seconds.
        Return Find(Of PropertyGrid)(dialog, "CommandProperties").SelectedObject
    End Function

    <Test>
    Public Sub AboutBoxAndSplashShowTheAssemblyInformation()
        Dim about As New AboutBoxWindow
        about.Show()
        Assert.That(Find(Of Label)(about, "LabelVersion").Text, [Is].Not.Empty)
        ' Width must be at least PreferredWidth, which means the label is wide enough to show its
        ' whole text on one line.
        Assert.That(Find(Of Label)(about, "Help").Width, [Is].AtLeast(Find(Of Label)(about, "Help").PreferredWidth))
        about.Close()
        Dim splash As New SplashScreen
        splash.Show()
        System.Windows.Forms.Application.DoEvents()
        Assert.That(Find(Of Label)(splash, "ApplicationTitle").Text, [Is].Not.Empty)
        ' A "{" left in the text would mean a format placeholder was never filled from the
        ' assembly information.
        Assert.That(Find(Of Label)(splash, "Version").Text, [Does].Not.Contain("{"))
        splash.Close()
    End Sub

    <Test>
    Public Sub CommandDialogGivesANarrationInMilliseconds()
        ' Duration is set only on the command, never in the grid, so the test checks that it comes
        ' back unchanged as 3000.
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New NarrateCommand With {.Duration = 3000}}
        Assert.That(Press(dialog, Sub()
                                      Dim p = Grid(dialog)
                                      p.Text = "Hello"
                                      ' The grid takes seconds: 1.5 becomes a Delay of 1500
                                      ' milliseconds on the command.
                                      p.Delay = 1.5
                                  End Sub), [Is].EqualTo(DialogResult.OK))
        Dim c As NarrateCommand = dialog.Command
        Assert.That({c.Text, c.Delay, c.Duration}, [Is].EqualTo({"Hello", 1500, 3000}))
    End Sub

    <Test>
    Public Sub CommandDialogGivesAStateChangeChosenFromTheWorkspace()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New SetStateCommand With {.ThingId = _Ball.ThingId, .State = "Red"}}
        Press(dialog, Sub()
                          ' The command holds only the thing's id; the grid shows the thing's
                          ' name, which is found in the workspace.
                          Assert.That(Grid(dialog).Visual, [Is].EqualTo("Ball"))
                          SelectRow(dialog, "State")
                          Dim values As ListBox = Find(Of ListBox)(dialog, "Values")
                          ' The choices are the thing's states in order, followed by a "=URL"
                          ' entry.
                          Assert.That(values.Items.Cast(Of String), [Is].EqualTo({"Red", "Blue", "=URL"}))
                          values.SelectedItem = "Blue"
                          Grid(dialog).Delay = 2
                      End Sub)
        Dim c As SetStateCommand = dialog.Command
        ' The values are compared as strings so that the Guid, the state and the number fit in one
        ' String array; a delay of 2 seconds gives 2000.
        Assert.That({c.ThingId.ToString, c.State, c.Delay.ToString}, [Is].EqualTo({_Ball.ThingId.ToString, "Blue", "2000"}))
    End Sub

    <Test>
    Public Sub CommandDialogTakesAStateStartingWithEqualsThatTheThingDoesNotList()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New SetStateCommand With {.ThingId = _Ball.ThingId, .State = "Red"}}
        ' A state beginning with "=" is taken as it is typed, even though Ball does not list it,
        ' and the dialog still closes with OK.
        Assert.That(Press(dialog, Sub() Grid(dialog).State = "=http://127.0.0.1/ball.xaml"), [Is].EqualTo(DialogResult.OK))
        Assert.That(CType(dialog.Command, SetStateCommand).State, [Is].EqualTo("=http://127.0.0.1/ball.xaml"))
    End Sub

    <Test>
    Public Sub CommandDialogGivesAMoveOfTheSelectionWithYKeptAsZ()
        ' The command starts with a delay of 1000 and a duration of 2000 milliseconds and a point
        ' of X=5, Z=6, with Y left at 0.
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New MoveThingCommand With {.Delay = 1000, .Duration = 2000, .Point = New Unit3D With {.X = 5, .Z = 6}}}
        Press(dialog, Sub()
                          Dim p = Grid(dialog)
                          ' The grid shows the times in seconds (1 and 2), and its Y shows the
                          ' point's Z, 6.
                          Assert.That({p.Delay, p.Duration, p.X, p.Y}, [Is].EqualTo({1, 2, 5, 6}))
                          ' Writing 30 to the grid's Y sets the point's Z to 30, so the point ends
                          ' as X=5, Y=0, Z=30.
                          p.Y = 30
                      End Sub)
        Dim c As MoveThingCommand = dialog.Command
        Assert.That({c.Delay, c.Duration}, [Is].EqualTo({1000, 2000}))
        Assert.That({c.Point.X, c.Point.Y, c.Point.Z}, [Is].EqualTo({5, 0, 30}))
        ' The command was built without a ThingId, so the dialog must fill it from the
        ' application's selection.
        Assert.That(c.ThingId, [Is].EqualTo(_Ball.ThingId))
    End Sub

    <Test>
    Public Sub CommandDialogGivesAnEventExecutionChosenFromTheWorkspace()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New ExecuteEventCommand With {.ThingId = _Ball.ThingId, .EventId = _Ball.Events(0).EventId}}
        Press(dialog, Sub()
                          SelectRow(dialog, "Event")
                          ' The event is picked by its name, and the dialog stores the matching
                          ' event's id.
                          Find(Of ListBox)(dialog, "Values").SelectedItem = "OnClick"
                      End Sub)
        Dim c As ExecuteEventCommand = dialog.Command
        Assert.That({c.ThingId, c.EventId}, [Is].EqualTo({_Ball.ThingId, _Ball.Events(1).EventId}))
    End Sub

    <Test>
    Public Sub CommandDialogOpensAnEventExecutionWhoseThingIsGoneWithTheFieldsEmpty()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New ExecuteEventCommand With {.ThingId = Guid.NewGuid, .EventId = Guid.NewGuid}}
        ' Ids that match nothing in the workspace open the dialog with empty Visual and Event
        ' fields instead of failing; nothing is pressed, because only the opening is under test.
        Assert.That({Grid(dialog).Visual, Grid(dialog).Event}, [Is].EqualTo({"", ""}))
    End Sub

    <Test>
    Public Sub CommandDialogHoldsATimePastTheIntegerRangeAtItsEnd()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New NarrateCommand}
        ' 3,000,000 seconds is 3,000,000,000 milliseconds, which is past Integer.MaxValue
        ' (2,147,483,647), so the dialog holds Delay at MaxValue.
        Assert.That(Press(dialog, Sub() Grid(dialog).Delay = 3000000), [Is].EqualTo(DialogResult.OK))
        Assert.That(dialog.Command.Delay, [Is].EqualTo(Integer.MaxValue))
    End Sub

    <Test>
    Public Sub CommandDialogTurnsAnUndefinedCommandIntoTheChosenType()
        Dim dialog As New CommandDialog With {.Application = _App, .Command = New UndefinedCommand}
        ' Choosing Caption as the type replaces the UndefinedCommand with a NarrateCommand once OK
        ' is pressed.
        Press(dialog, Sub() Find(Of ComboBox)(dialog, "CommandType").Text = "Caption")
        Assert.That(dialog.Command, [Is].TypeOf(Of NarrateCommand))
    End Sub

    <Test>
    Public Sub ConditionDialogGivesAThingStateConditionChosenFromTheWorkspace()
        Dim dialog As New ConditionDialog With {.Application = _App, .Condition = New IsThingStateCondition}
        Press(dialog, Sub()
                          ' Picking a thing by name refills the States combo with that thing's
                          ' states only.
                          Find(Of ComboBox)(dialog, "Things").Text = "Ball"
                          Dim states As ComboBox = Find(Of ComboBox)(dialog, "States")
                          Assert.That(states.Items.Cast(Of String), [Is].EqualTo({"Red", "Blue"}))
                          states.Text = "Blue"
                      End Sub)
        Dim c As IsThingStateCondition = dialog.Condition
        Assert.That({c.ThingId.ToString, c.State}, [Is].EqualTo({_Ball.ThingId.ToString, "Blue"}))
    End Sub

    <Test>
    Public Sub ConditionDialogOpensOnTheConditionItEdits()
        ' The dialog must show the condition it was given: the id is turned back into Ball's name,
        ' and the state Blue is selected.
        Dim dialog As New ConditionDialog With {.Application = _App, .Condition = New IsThingStateCondition With {.ThingId = _Ball.ThingId, .State = "Blue"}}
        dialog.Show()
        Assert.That({Find(Of ComboBox)(dialog, "Things").Text, Find(Of ComboBox)(dialog, "States").Text}, [Is].EqualTo({"Ball", "Blue"}))
        dialog.Close()
    End Sub

    <Test>
    Public Sub LocationDialogGivesTheLocationAndMoveWaypoints()
        Dim dialog As New LocationDialog With {.Thing = _Ball, .ThingLocation = _Ball.Location}
        Press(dialog, Sub()
                          Assert.That({Find(Of TextBox)(dialog, "ThingX").Text, Find(Of TextBox)(dialog, "ThingZ").Text}, [Is].EqualTo({"10", "20"}))
                          Find(Of TextBox)(dialog, "ThingZ").Text = "25"
                          ' The box opens ticked, and MoveWaypoints follows it.
                          Assert.That(dialog.MoveWaypoints, [Is].True)
                          ' Unticking the box before OK must make MoveWaypoints False on the
                          ' dialog.
                          Find(Of CheckBox)(dialog, "chkMoveWaypoints").Checked = False
                      End Sub)
        Assert.That({dialog.ThingLocation.X, dialog.ThingLocation.Y, dialog.ThingLocation.Z}, [Is].EqualTo({10, 7, 25}))
        Assert.That(dialog.MoveWaypoints, [Is].False)
    End Sub

    <Test>
    Public Sub StateDialogGivesTheChosenState()
        Dim dialog As New StateDialog With {.Thing = _Ball, .State = "Red"}
        Press(dialog, Sub()
                          Dim states As ComboBox = Find(Of ComboBox)(dialog, "StatesList")
                          Assert.That({states.Text, Find(Of Label)(dialog, "ThingName").Text}, [Is].EqualTo({"Red", "Ball"}))
                          states.SelectedItem = "Blue"
                      End Sub)
        Assert.That(dialog.State, [Is].EqualTo("Blue"))
    End Sub

    <Test>
    Public Sub RenameDialogGivesTheTypedName()
        Dim dialog As New RenameDialog With {.Rename = "Ball"}
        Press(dialog, Sub()
                          Assert.That(Find(Of TextBox)(dialog, "NameTextBox").Text, [Is].EqualTo("Ball"))
                          Find(Of TextBox)(dialog, "NameTextBox").Text = "Ball2"
                      End Sub)
        Assert.That(dialog.Rename, [Is].EqualTo("Ball2"))
    End Sub

    <Test>
    Public Sub NewMoveDialogGivesTheEventNameAndTheDelayInMilliseconds()
        Dim dialog As New NewMoveDialog
        dialog.EventName = "OnLoad"
        ' ToString uses the current culture, so the text carries whichever decimal separator the
        ' dialog parses with; 1.5 seconds gives 1500.
        Press(dialog, Sub() Find(Of TextBox)(dialog, "DelayTextBox").Text = (1.5).ToString)
        Assert.That({dialog.EventName, dialog.Delay.ToString}, [Is].EqualTo({"OnLoad", "1500"}))
        Dim longer As New NewMoveDialog
        ' As in the command dialog, 3,000,000 seconds is past the Integer range in milliseconds,
        ' so Delay is held at MaxValue.
        Press(longer, Sub() Find(Of TextBox)(longer, "DelayTextBox").Text = (3000000).ToString)
        Assert.That(longer.Delay, [Is].EqualTo(Integer.MaxValue))
    End Sub

    <Test>
    Public Sub RichColorDialogGivesTheClickedSwatch()
        Dim dialog As New RichColorDialog
        Dim swatch As Panel = Find(Of Panel)(dialog, "Panel20")
        ' OnClick is Protected, so it is called through reflection to raise the panel's Click as a
        ' mouse click would; the chosen colour must then be that panel's BackColor.
        Press(dialog, Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(swatch, {EventArgs.Empty}))
        Assert.That(dialog.Color, [Is].EqualTo(swatch.BackColor))
        Assert.That(dialog.Color, [Is].Not.EqualTo(Drawing.Color.Empty))
    End Sub

    <Test>
    Public Sub ProductKeyDialogKeepsTheKeyUnlockAcceptedWithoutDashes()
        Dim dialog As New ProductKeyDialog
        Dim typed As String = "AB12-CD34-EF56"
        Assert.That(Press(dialog, Sub() Find(Of TextBox)(dialog, "ProductKeyTextBox").Text = typed), [Is].EqualTo(DialogResult.OK))
        ' The key is typed with dashes; an OK result shows that it was accepted, and ProductKey
        ' keeps it with every dash removed.
        Assert.That(dialog.ProductKey, [Is].EqualTo(typed.Replace("-", "")))
    End Sub

    <Test>
    Public Sub LoginCredentialsDialogGivesTheUserNameAndPasswordBytes()
        Dim dialog As New LoginCredentialsDialog
        Press(dialog, Sub()
                          Find(Of TextBox)(dialog, "UserNameTextBox").Text = "ann"
                          Find(Of TextBox)(dialog, "PasswordTextBox").Text = "pw"
                      End Sub)
        Assert.That(dialog.UserName, [Is].EqualTo("ann"))
        ' Password is given as bytes; decoding them as UTF-16 (Encoding.Unicode) must return the
        ' typed text.
        Assert.That(Text.Encoding.Unicode.GetString(dialog.Password), [Is].EqualTo("pw"))
    End Sub

    <Test>
    Public Sub CommunityContentInfoDialogGivesTheEditedInfo()
        ' The dialog edits the ContentInfo it is given, and on OK the four text boxes are written
        ' back into that same object.
        Dim dialog As New CommunityContentInfoDialog With {.ContentInfo = New ContentInfo}
        Press(dialog, Sub()
                          Find(Of TextBox)(dialog, "NameTextBox").Text = "Balls"
                          Find(Of TextBox)(dialog, "DescriptionTextBox").Text = "Two balls"
                          Find(Of TextBox)(dialog, "AuthorTextBox").Text = "Ann"
                          Find(Of TextBox)(dialog, "WebSiteTextBox").Text = "http://example.org/"
                      End Sub)
        With dialog.ContentInfo
            Assert.That({ .Name, .Description, .Author, .WebSite}, [Is].EqualTo({"Balls", "Two balls", "Ann", "http://example.org/"}))
        End With
    End Sub

    <Test>
    Public Sub CommunityWorkspaceDialogOpensTheViewOnlineAddressOfItsUpload()
        ' Mono's shell-execute runs an address as a program when one stands at that path below the
        ' working directory; this one writes down that it was run.
        Dim uploadId As Guid = Guid.NewGuid
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
        ' The view address is used as a path relative to the folder, so its slashes make
        ' subfolders and the last segment becomes the script's file name.
        Dim opener As String = IO.Path.Combine(folder, "http://127.0.0.1:8731/workspace?id=" & uploadId.ToString)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(opener))
        ' The script only creates a file named "opened" in the folder, so the test can tell
        ' afterwards that the address was run.
        IO.File.WriteAllText(opener, "#!/bin/sh" & vbLf & "touch " & folder & "/opened" & vbLf)
        ' chmod makes the script executable, and WaitForExit makes sure that is done before the
        ' link is clicked.
        Process.Start("chmod", "+x " & opener).WaitForExit()
        Dim current As String = IO.Directory.GetCurrentDirectory
        ' The working directory is moved to the folder so the relative address resolves to the
        ' script; Finally puts it back so that later tests do not run from there.
        IO.Directory.SetCurrentDirectory(folder)
        Try
            Dim dialog As New CommunityWorkspaceDialog With {.Workspace = _App.Workspace, .UploadId = uploadId}
            dialog.Show()
            Dim link As LinkLabel = Find(Of LinkLabel)(dialog, "ViewVisualLinkLabel")
            ' OnLinkClicked is Protected, so it is invoked through reflection with the label's
            ' first link, as a click on that link would do.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            ' The opener runs as a separate process, so the test polls up to 50 times at 100 ms
            ' intervals, about five seconds, for the marker file.
            For i As Integer = 1 To 50
                If IO.File.Exists(IO.Path.Combine(folder, "opened")) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.That(IO.File.Exists(IO.Path.Combine(folder, "opened")), [Is].True)
            Find(Of Button)(dialog, "OK_Button").PerformClick()
            Assert.That(dialog.DialogResult, [Is].EqualTo(DialogResult.OK))
        Finally
            IO.Directory.SetCurrentDirectory(current)
        End Try
    End Sub

End Class
