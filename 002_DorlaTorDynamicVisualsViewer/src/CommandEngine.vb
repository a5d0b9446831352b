' Dispatches commands by Name to the movement, environment and narration engines, finding their
' targets in Workspace through EntityFinder. FireCommand either runs a command at once or, when
' its Delay is positive, queues a clone. A DispatcherTimer started by the constructor counts those
' delays down and feeds due commands back into FireCommand. Executing an event first cancels the
' thing's queued and running movements, then fires each of the event's commands in turn, and these
' may queue further delays.
Imports System.Windows.Threading

Public Class CommandEngine
    Implements ICommandEngine

    Public Property Commands As New List(Of ICommand) Implements ICommandEngine.Commands

    Public Property Workspace As IWorkspace Implements ICommandEngine.Workspace

    Public Property EnvironmentEngine As IEnvironmentEngine Implements ICommandEngine.EnvironmentEngine

    Public Property MovementEngine As IMovementEngine Implements ICommandEngine.MovementEngine

    Public Property NarrationEngine As INarrationEngine Implements ICommandEngine.NarrationEngine

    Public Property RotateEngine As IRotateEngine Implements ICommandEngine.RotateEngine

    Public Property WhenEngine As IWhenEngine Implements ICommandEngine.WhenEngine

    ''' <summary>
    ''' Raised after a command has taken effect: a move created, a state applied, an event run or a
    ''' narration created. It is not raised for skipped or unrecognised commands.
    ''' </summary>
    Public Event CommandFired(ByVal command As ICommand) Implements ICommandEngine.CommandFired

    ''' <summary>
    ''' Raised before the name switch for every command with no positive delay, including ones that
    ''' then do nothing.
    ''' </summary>
    Public Event CommandFiring(ByVal command As ICommand) Implements ICommandEngine.CommandFiring

    ''' <summary>
    ''' Pending delayed commands. Each entry is a clone whose Delay is counted down in place, so the
    ''' command stored in the event or When keeps its original delay for the next run.
    ''' </summary>
    Private _DelayCommands As New List(Of ICommand)
    ''' <summary>
    ''' Milliseconds per tick, used both as the timer interval and as the amount taken off each
    ''' Delay. It is declared before _DelayTimer because field initializers run in declaration order
    ''' and the timer reads it.
    ''' </summary>
    Private _DelayTimerInterval As Integer = 100
    ''' <summary>
    ''' Ticks are raised on the dispatcher thread that created the engine.
    ''' </summary>
    Private WithEvents _DelayTimer As New DispatcherTimer With {.Interval = New TimeSpan(0, 0, 0, 0, _DelayTimerInterval)}

    ''' <summary>
    ''' Drops queued MoveThing commands for thingId, while other delayed command kinds and other
    ''' things' moves stay queued. Matches are gathered first and removed afterwards, because
    ''' removing from a List inside its own For Each throws.
    ''' </summary>
    Private Sub CancelDelayedMovementsForThing(ByVal thingId As Guid)
        Dim delayedMovementsForThingIdToCancel As New List(Of ICommand)
        If _DelayCommands.Count > 0 Then
            For Each command As ICommand In _DelayCommands
                If command.Name = MoveThingCommand.GetName Then
                    ' The Name check guards this narrowing assignment, so a command named
                    ' MoveThing must be a MoveThingCommand.
                    Dim moveCommand As MoveThingCommand = command
                    If moveCommand.ThingId = thingId Then
                        delayedMovementsForThingIdToCancel.Add(command)
                    End If
                End If
            Next
        End If
        If delayedMovementsForThingIdToCancel.Count > 0 Then
            For Each Command As ICommand In delayedMovementsForThingIdToCancel
                _DelayCommands.Remove(Command)
            Next
        End If
    End Sub

    Private Function GetUrl(ByVal text As String) As String
        Dim urlFound As String = ""
        If text IsNot Nothing Then
            Dim start As Integer = text.IndexOf("http://", StringComparison.OrdinalIgnoreCase)
            Dim txtEnd As Integer = text.IndexOf(" ", start)
            If txtEnd < 0 Then txtEnd = text.Length
            Dim count As Integer = txtEnd - start
            urlFound = text.Substring(start, count)
        End If
        Return urlFound
    End Function

    ''' <summary>
    ''' A positive Delay only queues a clone, and the timer later passes that clone back here with
    ''' Delay at or below zero, so it takes the immediate branch. A command is dropped without
    ''' CommandFired if its target thing is not found, if its state is not in the thing's States
    ''' list, or if its name matches no case.
    ''' </summary>
    Public Sub FireCommand(ByVal command As ICommand) Implements ICommandEngine.FireCommand
        Dim commandWasFired As Boolean = False
        If command.Delay > 0 Then
            _DelayCommands.Add(command.Clone)
        Else
            RaiseEvent CommandFiring(command)
            Select Case command.Name
                Case MoveThingCommand.GetName
                    Dim commandTyped As MoveThingCommand = command
                    Dim foundThing As IThing = EntityFinder.GetThing(Workspace, commandTyped.ThingId)
                    If foundThing IsNot Nothing Then
                        ' The movement runs from the thing's current Location to the command's
                        ' Point over Duration.
                        MovementEngine.CreateMovement(foundThing.ThingId, commandTyped.Duration, foundThing.Location, commandTyped.Point)
                        commandWasFired = True
                    End If
                Case SetStateCommand.GetName
                    Dim commandTyped As SetStateCommand = command
                    Dim foundThing As IThing = EntityFinder.GetThing(Workspace, commandTyped.ThingId)
                    If foundThing IsNot Nothing Then

                        Dim state As String = commandTyped.State
                        Dim visualText As String = commandTyped.VisualText

                        If commandTyped.State IsNot Nothing AndAlso commandTyped.State.StartsWith("=") AndAlso commandTyped.State.ToLower.Contains("http://") Then
                            Dim url As String = GetUrl(commandTyped.State)
                            If url <> "" Then
                                state = WebRequest.GetWebRequest(url)
                            End If
                        End If
                        ' VisualText follows the same "=" rule. An "=" value with no URL stays as
                        ' written, because visualText started as the command's own text.
                        If commandTyped.VisualText IsNot Nothing Then
                            If commandTyped.VisualText.StartsWith("=") Then
                                If commandTyped.VisualText.ToLower.Contains("http://") Then
                                    Dim url As String = GetUrl(commandTyped.VisualText)
                                    If url <> "" Then
                                        visualText = WebRequest.GetWebRequest(url)
                                    End If
                                End If
                            Else
                                visualText = commandTyped.VisualText
                            End If
                        End If

                        ' The state, literal or fetched, must be one of the thing's declared
                        ' States. Otherwise nothing changes and CommandFired is not raised.
                        If foundThing.States.Contains(state) Then
                            Me.EnvironmentEngine.ChangeThingState(commandTyped.ThingId, state, visualText)
                            commandWasFired = True
                        End If
                    End If

                Case ExecuteEventCommand.GetName
                    Dim commandTyped As ExecuteEventCommand = command
                    Dim foundThing As IThing = EntityFinder.GetThing(Workspace, commandTyped.ThingId)
                    Dim evnt As IEvent = EntityFinder.GetEvent(Workspace, foundThing.ThingId, commandTyped.EventId)
                    ' Queued and running movements of the thing are cancelled before the event's
                    ' commands fire. As a result, earlier moves are superseded while moves queued
                    ' by this event itself survive.
                    CancelDelayedMovementsForThing(foundThing.ThingId)
                    MovementEngine.CancelMovementsForThing(foundThing.ThingId)
                    If evnt.Commands.Count > 0 Then
                        For Each evntCommand As ICommand In evnt.Commands
                            ' Each event command goes back through FireCommand, so delayed ones
                            ' queue and nested ExecuteEvent commands cancel and run in turn.
                            FireCommand(evntCommand)
                        Next
                    End If
                    ' The command is marked fired even when the event has no commands.
                    commandWasFired = True
                Case NarrateCommand.GetName
                    Dim commandTyped As NarrateCommand = command
                    NarrationEngine.CreateNarration(commandTyped.Duration, commandTyped.Text, Nothing, Nothing)
                    commandWasFired = True
            End Select
            If commandWasFired Then
                RaiseEvent CommandFired(command)
            End If
        End If
    End Sub

    Private Sub _DelayTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _DelayTimer.Tick
        If _DelayCommands.Count > 0 Then
            ' Example: a Delay of 250 becomes 150, then 50, then -50, and the command fires on
            ' the third tick. The loop runs over a copy, since removing and the commands fired
            ' here change the list; a command that they cancelled is passed over.
            For Each workCommand As ICommand In _DelayCommands.ToArray
                If _DelayCommands.Contains(workCommand) Then
                    workCommand.Delay = workCommand.Delay - _DelayTimerInterval
                    If workCommand.Delay <= 0 Then
                        _DelayCommands.Remove(workCommand)
                        ' The command is removed before firing. With Delay now at or below zero,
                        ' FireCommand runs it at once instead of queuing it again.
                        FireCommand(workCommand)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The timer starts with the engine and keeps ticking while the queue is empty, in which case
    ''' ticks do nothing.
    ''' </summary>
    Public Sub New()
        _DelayTimer.Start()
    End Sub

End Class
