''' <summary>
''' A named rule pairing a list of conditions with a list of commands.
''' </summary>
Public Interface IWhen
    Property WhenId As Guid
    Property Conditions As List(Of ICondition)
    Property Commands As List(Of ICommand)
    Property Name As String
End Interface
