''' <summary>
''' Evaluates rules after state changes: it handles CommandFired from the engine assigned to
''' CommandEngine, and only SetState commands trigger evaluation. For each When in Workspace.Whens
''' it counts IsThingState conditions whose thing's current state matches; other condition kinds
''' never count, so a When holding one never fires. A When fires all its commands through
''' FireCommand when every condition matches and one names the commanded thing, or when it has none.
''' Example: with door=open and light=on, a SetState opening the door fires the rule if the light is
''' already on.
''' </summary>
Public Class WhenEngine
    Implements IWhenEngine

    Public Sub New()
        _Whens = New List(Of IWhen)
    End Sub

    
    Public Property Whens As List(Of IWhen) Implements IWhenEngine.Whens
    Public Property Workspace As IWorkspace Implements IWhenEngine.Workspace

    Private WithEvents _CommandEngine As ICommandEngine
    Public Property CommandEngine As ICommandEngine Implements IWhenEngine.CommandEngine
        Get
            Return _CommandEngine
        End Get
        Set(value As ICommandEngine)
            _CommandEngine = value
        End Set
    End Property

    Public Function CreateWhen(conditions() As ICondition, commands() As ICommand) As Guid Implements IWhenEngine.CreateWhen

    End Function

    Private Sub _CommandEngine_CommandFired(command As ICommand) Handles _CommandEngine.CommandFired
        Select Case command.Name
            Case SetStateCommand.GetName
                EvaluateSetStateCommand(command)
        End Select
    End Sub

    Private Sub EvaluateSetStateCommand(command As SetStateCommand)
        If Workspace.Whens.Count > 0 Then
            For Each [when] As IWhen In Workspace.Whens
                Dim conditionMetCount As Integer = 0
                Dim namesTarget As Boolean = False
                If [when].Conditions.Count > 0 Then
                    For Each condition As ICondition In [when].Conditions
                        Select Case condition.ConditionName
                            Case IsThingStateCondition.GetName
                                Dim thingStateCondition As IsThingStateCondition = condition
                                ' Every condition is counted against its thing's present state; the
                                ' rule runs only when one of them names the thing the command targeted.
                                If thingStateCondition.ThingId = command.ThingId Then namesTarget = True
                                If EntityFinder.GetThing(Workspace, thingStateCondition.ThingId)?.State = thingStateCondition.State Then
                                    conditionMetCount += 1
                                End If
                        End Select
                    Next
                End If
                ' If all conditions are met, then fire commands.
                If conditionMetCount = [when].Conditions.Count AndAlso (namesTarget OrElse conditionMetCount = 0) Then
                    If [when].Commands.Count > 0 Then
                        For Each c As ICommand In [when].Commands
                            _CommandEngine.FireCommand(c)
                        Next
                    End If
                End If
            Next
        End If
    End Sub


   
End Class
