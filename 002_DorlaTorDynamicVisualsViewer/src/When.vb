''' <summary>
''' A rule pairing conditions with commands to fire when they hold; each instance gets a fresh
''' WhenId.
''' </summary>
Public Class [When]
    Implements IWhen

   
    Public Property Commands As New List(Of ICommand) Implements IWhen.Commands
    Public Property Conditions As New List(Of ICondition) Implements IWhen.Conditions
    Public Property Name As String Implements IWhen.Name
    Public Property WhenId As Guid = Guid.NewGuid() Implements IWhen.WhenId

  
    
End Class
