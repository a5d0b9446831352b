''' <summary>
''' Builds a new Workspace from an existing one, copying field by field: environment settings,
''' camera, landscape color, each When with its conditions and commands, and each thing with its
''' events and their commands. All ids are carried over unchanged, so EntityFinder lookups by id
''' behave the same on the copy. Commands are rebuilt by Name through the same four-way switch in
''' both the When branch and the event branch. Conditions are rebuilt only for the
''' IsThingStateCondition type.
''' </summary>
Public Class EntityCopier

    Public Shared Function CopyWorkspace(ByVal workspace As IWorkspace) As IWorkspace
        'host new environment
        Dim environmentCopy As New Environment With {.EnvironmentId = workspace.Environment.EnvironmentId, .DefaultViewIs3D = workspace.Environment.DefaultViewIs3D}
        ' WorkspaceId and EnvironmentId are kept, so the copy describes the same workspace and
        ' environment.
        Dim workspaceCopy As New Workspace With {.WorkspaceId = workspace.WorkspaceId, .FrameRate = workspace.FrameRate, .Environment = environmentCopy, .Narration = workspace.Narration}

        'camera
        If workspace.Environment.Camera IsNot Nothing Then
            Dim sourceCamera As ICamera = workspace.Environment.Camera
            Dim cameraCopy As New Camera With {.FieldOfView = sourceCamera.FieldOfView, .Location = sourceCamera.Location, .LookDirection = sourceCamera.LookDirection}
            ' With no source camera, the copy's Camera is left as the new Environment sets it.
            environmentCopy.Camera = cameraCopy
        End If

        'landscape
        environmentCopy.Landscape.Color = workspace.Environment.Landscape.Color

        'whens
        If workspace.Whens.Count > 0 Then
            ' Each When copy carries only its Name and WhenId plus the conditions and commands
            ' copied below.
            For Each sourceWhen As IWhen In workspace.Whens
                Dim whenCopy As IWhen = New [When] With {.Name = sourceWhen.Name, .WhenId = sourceWhen.WhenId}

                'conditions
                If sourceWhen.Conditions.Count > 0 Then
                    For Each condition As ICondition In sourceWhen.Conditions
                        Dim conditionCopy As ICondition = Nothing

                        ' The match is on the exact runtime type, so any other condition class, a
                        ' subclass included, is left out of the copy instead of being added as
                        ' Nothing.
                        Select Case condition.GetType
                            Case GetType(IsThingStateCondition)
                                Dim tsc As IsThingStateCondition = condition
                                conditionCopy = New IsThingStateCondition With {.ConditionId = tsc.ConditionId, .State = tsc.State, .ThingId = tsc.ThingId}
                        End Select

                        If conditionCopy IsNot Nothing Then
                            whenCopy.Conditions.Add(conditionCopy)
                        End If
                    Next
                End If

                'commands
                If sourceWhen.Commands.Count > 0 Then
                    For Each command As ICommand In sourceWhen.Commands
                        ' UndefinedCommand is the fallback for names outside the four known ones.
                        ' This keeps the copy at the same number and order of commands as the
                        ' source.
                        Dim commandCopy As ICommand = New UndefinedCommand

                        Select Case command.Name
                            Case MoveThingCommand.GetName
                                Dim movecommand As MoveThingCommand = command
                                ' Delay is copied too, so delayed commands in the copy still queue
                                ' in CommandEngine.
                                commandCopy = New MoveThingCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .Duration = movecommand.Duration, .Point = movecommand.Point, .ThingId = movecommand.ThingId}

                            Case ExecuteEventCommand.GetName
                                Dim executecommand As ExecuteEventCommand = command
                                commandCopy = New ExecuteEventCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .EventId = executecommand.EventId, .ThingId = executecommand.ThingId}

                            Case SetStateCommand.GetName
                                Dim setStateSource As SetStateCommand = command
                                commandCopy = New SetStateCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .State = setStateSource.State, .ThingId = setStateSource.ThingId, .VisualText = setStateSource.VisualText}

                            Case NarrateCommand.GetName
                                Dim narrateSource As NarrateCommand = command
                                commandCopy = New NarrateCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .Duration = narrateSource.Duration, .Text = narrateSource.Text}
                        End Select
                        whenCopy.Commands.Add(commandCopy)
                    Next
                End If

                workspaceCopy.Whens.Add(whenCopy)
            Next
        End If

        'things
        If workspace.Environment.Things.Count > 0 Then
            For Each sourceThing As IThing In workspace.Environment.Things
                ' States is a new list built from the source's items, so changing the copy's
                ' states does not alter the source thing's list. The other fields are assigned
                ' directly.
                Dim thingCopy As New Thing With {.Location = sourceThing.Location, .LibraryId = sourceThing.LibraryId, .Name = sourceThing.Name, .Size = sourceThing.Size, .State = sourceThing.State, .States = New List(Of String)(sourceThing.States.ToArray), .ThingId = sourceThing.ThingId, .LibraryItemName = sourceThing.LibraryItemName, .XAML = sourceThing.XAML, .VisualText = sourceThing.VisualText}
                ' The thing is added before its events are filled. The events then go into
                ' thingCopy.Events, which belongs to the same object already in the list.
                environmentCopy.Things.Add(thingCopy)

                'events
                If sourceThing.Events.Count > 0 Then
                    For Each evnt As IEvent In sourceThing.Events
                        Dim eventCopy As New [Event] With {.EventId = evnt.EventId, .Name = evnt.Name}
                        thingCopy.Events.Add(eventCopy)

                        'commands
                        If evnt.Commands.Count > 0 Then
                            For Each command As ICommand In evnt.Commands
                                ' This uses the same name switch and UndefinedCommand fallback as
                                ' the When commands above, so a command type added or changed here
                                ' needs the same change there.
                                Dim commandCopy As ICommand = New UndefinedCommand

                                Select Case command.Name
                                    Case MoveThingCommand.GetName
                                        Dim movecommand As MoveThingCommand = command
                                        commandCopy = New MoveThingCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .Duration = movecommand.Duration, .Point = movecommand.Point, .ThingId = movecommand.ThingId}

                                    Case ExecuteEventCommand.GetName
                                        Dim executecommand As ExecuteEventCommand = command
                                        commandCopy = New ExecuteEventCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .EventId = executecommand.EventId, .ThingId = executecommand.ThingId}

                                    Case SetStateCommand.GetName
                                        Dim setStateSource As SetStateCommand = command
                                        commandCopy = New SetStateCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .State = setStateSource.State, .ThingId = setStateSource.ThingId, .VisualText = setStateSource.VisualText}

                                    Case NarrateCommand.GetName
                                        Dim narrateSource As NarrateCommand = command
                                        commandCopy = New NarrateCommand With {.CommandId = command.CommandId, .Delay = command.Delay, .Duration = narrateSource.Duration, .Text = narrateSource.Text}

                                End Select
                                eventCopy.Commands.Add(commandCopy)
                            Next


                        End If
                    Next
                End If
            Next
        End If

        Return workspaceCopy
    End Function

End Class
