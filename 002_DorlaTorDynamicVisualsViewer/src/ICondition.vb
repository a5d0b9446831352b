''' <summary>
''' Describes a condition by Guid and name, collected in IWhen.Conditions.
''' </summary>
Public Interface ICondition
    Property ConditionId As Guid
    Property ConditionName As String
End Interface
