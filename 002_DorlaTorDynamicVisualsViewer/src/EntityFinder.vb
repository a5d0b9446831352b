''' <summary>
''' Linear lookups over a workspace's things, their events and event commands, and its Whens with
''' their conditions and commands. Every search walks the lists in order and returns the first
''' match, so with duplicate ids or names the earliest entry wins. A miss returns Nothing, or -1 for
''' GetThingIndex. Nested searches set a found flag because Exit For leaves only the innermost loop,
''' and the flag carries the stop out to each outer loop.
''' </summary>
Public Class EntityFinder

    ''' <summary>
    ''' Searches every thing's events, so an event is found by id without knowing its owner.
    ''' </summary>
    Public Shared Function GetEvent(ByVal workspace As IWorkspace, ByVal eventId As Guid) As IEvent
        Dim iEventFound As IEvent = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                Dim eventIsFound As Boolean = False
                If thingItem.Events.Count > 0 Then
                    For Each eventItem As IEvent In thingItem.Events
                        If eventItem.EventId = eventId Then
                            iEventFound = eventItem
                            eventIsFound = True
                            Exit For
                        End If
                    Next
                End If
                If eventIsFound Then Exit For
            Next
        End If
        Return iEventFound
    End Function

    ''' <summary>
    ''' Scoped to one thing, so an event id belonging to a different thing is not found. thingId
    ''' must match an existing thing, because its Events are read without a Nothing check.
    ''' </summary>
    Public Shared Function GetEvent(ByVal workspace As IWorkspace, ByVal thingId As Guid, ByVal eventId As Guid) As IEvent
        Dim iEventFound As IEvent = Nothing
        Dim foundThing As IThing = GetThing(workspace, thingId)
        If foundThing.Events.Count > 0 Then
            For Each eventItem As IEvent In foundThing.Events
                If eventItem.EventId = eventId Then
                    iEventFound = eventItem
                    Exit For
                End If
            Next
        End If
        Return iEventFound
    End Function

    ''' <summary>
    ''' Same as the id overload but matched by Name: the first thing with that name, then its first
    ''' event with that name. The thing must exist.
    ''' </summary>
    Public Shared Function GetEvent(ByVal workspace As IWorkspace, ByVal thingName As String, ByVal eventName As String) As IEvent
        Dim iEventFound As IEvent = Nothing
        Dim foundThing As IThing = GetThing(workspace, thingName)
        If foundThing.Events.Count > 0 Then
            For Each eventItem As IEvent In foundThing.Events
                If eventItem.Name = eventName Then
                    iEventFound = eventItem
                    Exit For
                End If
            Next
        End If
        Return iEventFound
    End Function

    Public Shared Function GetThing(ByVal workspace As IWorkspace, ByVal thingId As Guid) As IThing
        Dim iThingFound As IThing = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                If thingItem.ThingId = thingId Then
                    iThingFound = thingItem
                    Exit For
                End If
            Next
        End If
        Return iThingFound
    End Function

    Public Shared Function GetThing(ByVal workspace As IWorkspace, ByVal thingName As String) As IThing
        Dim iThingFound As IThing = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                If thingItem.Name = thingName Then
                    iThingFound = thingItem
                    Exit For
                End If
            Next
        End If
        Return iThingFound
    End Function

    ''' <summary>
    ''' Position of the first thing named thingName in Environment.Things, counting from 0. For
    ''' example, with things A, B and C and the name "C", index goes from -1 to 0, 1 and 2, and 2 is
    ''' returned.
    ''' </summary>
    Public Shared Function GetThingIndex(ByVal workspace As IWorkspace, ByVal thingName As String) As Integer
        Dim returnIndex As Integer = -1
        Dim index As Integer = -1
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                index += 1
                If thingItem.Name = thingName Then
                    returnIndex = index
                    Exit For
                End If
            Next
        End If
        Return returnIndex
    End Function

    ''' <summary>
    ''' Returns the thing that owns the event, typed as Object although the value is an IThing or
    ''' Nothing, so callers must cast it.
    ''' </summary>
    Public Shared Function GetThingOfEvent(ByVal workspace As IWorkspace, ByVal eventId As Guid) As Object
        Dim iThingFound As IThing = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                If thingItem.Events.Count > 0 Then
                    Dim eventFound As Boolean = False
                    For Each eventItem As IEvent In thingItem.Events
                        If eventItem.EventId = eventId Then
                            iThingFound = thingItem
                            eventFound = True
                            Exit For
                        End If
                    Next
                    If eventFound Then Exit For
                End If
            Next
        End If
        Return iThingFound
    End Function

    ''' <summary>
    ''' Returns the event whose command list holds commandId. Only things' events are searched,
    ''' never When commands.
    ''' </summary>
    Public Shared Function GetEventOfCommand(ByVal workspace As IWorkspace, ByVal commandId As Guid) As IEvent
        Dim iEventFound As IEvent = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                If thingItem.Events.Count > 0 Then
                    Dim commandIsFound As Boolean = False
                    For Each eventItem As IEvent In thingItem.Events
                        If eventItem.Commands.Count > 0 Then
                            For Each commandItem As ICommand In eventItem.Commands
                                If commandItem.CommandId = commandId Then
                                    iEventFound = eventItem
                                    commandIsFound = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' This check leaves the event loop, and the one below leaves the thing
                        ' loop.
                        If commandIsFound Then Exit For
                    Next
                    If commandIsFound Then Exit For
                End If
            Next
        End If
        Return iEventFound
    End Function

    ''' <summary>
    ''' Same walk as GetEventOfCommand, but returns the command itself. Commands held only by a When
    ''' are not found here.
    ''' </summary>
    Public Shared Function GetCommand(ByVal workspace As IWorkspace, ByVal commandId As Guid) As ICommand
        Dim iCommandFound As ICommand = Nothing
        If workspace.Environment.Things.Count > 0 Then
            For Each thingItem As IThing In workspace.Environment.Things
                If thingItem.Events.Count > 0 Then
                    Dim commandIsFound As Boolean = False
                    For Each eventItem As IEvent In thingItem.Events
                        If eventItem.Commands.Count > 0 Then
                            For Each commandItem As ICommand In eventItem.Commands
                                If commandItem.CommandId = commandId Then
                                    iCommandFound = commandItem
                                    commandIsFound = True
                                    Exit For
                                End If
                            Next
                        End If
                        If commandIsFound Then Exit For
                    Next
                    If commandIsFound Then Exit For
                End If
            Next
        End If
        Return iCommandFound
    End Function

    ''' <summary>
    ''' Searches workspace.Whens, not things, for the When that owns conditionId.
    ''' </summary>
    Public Shared Function GetWhenOfCondition(ByVal workspace As IWorkspace, ByVal conditionId As Guid) As IWhen
        Dim iWhenFound As IWhen = Nothing
        If workspace.Whens.Count > 0 Then
            For Each whenItem As IWhen In workspace.Whens
                Dim conditionIsFound As Boolean = False
                If whenItem.Conditions.Count > 0 Then
                    For Each conditionItem As ICondition In whenItem.Conditions
                        If conditionItem.ConditionId = conditionId Then
                            iWhenFound = whenItem
                            conditionIsFound = True
                            Exit For
                        End If
                    Next
                End If
                If conditionIsFound Then Exit For
            Next
        End If
        Return iWhenFound
    End Function

    ''' <summary>
    ''' Finds the When owning commandId. It looks only at When command lists, not at event commands.
    ''' </summary>
    Public Shared Function GetWhenOfCommand(ByVal workspace As IWorkspace, ByVal commandId As Guid) As IWhen
        Dim iWhenFound As IWhen = Nothing
        If workspace.Whens.Count > 0 Then
            For Each whenItem As IWhen In workspace.Whens
                Dim commandIsFound As Boolean = False
                If whenItem.Commands.Count > 0 Then
                    For Each commandItem As ICommand In whenItem.Commands
                        If commandItem.CommandId = commandId Then
                            iWhenFound = whenItem
                            commandIsFound = True
                            Exit For
                        End If
                    Next
                End If
                If commandIsFound Then Exit For
            Next
        End If
        Return iWhenFound
    End Function

End Class
