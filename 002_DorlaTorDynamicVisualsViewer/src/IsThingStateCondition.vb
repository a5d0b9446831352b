''' <summary>
''' Condition that holds when the thing with ThingId is in State; WhenEngine picks it out by
''' ConditionName, whose default equals what GetName returns.
''' </summary>
Public Class IsThingStateCondition
    Implements ICondition

    Public Property ConditionId As System.Guid = Guid.NewGuid Implements ICondition.ConditionId

    Public Property ConditionName As String = "IsThingState" Implements ICondition.ConditionName

    Public Property ThingId As Guid

    Public Property State As String


    Public Shared Function GetName() As String
        Return "IsThingState"
    End Function

End Class
