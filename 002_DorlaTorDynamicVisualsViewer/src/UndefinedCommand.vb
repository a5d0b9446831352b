
''' <summary>
''' Command with no payload beyond id, delay and name; Clone copies the id and delay and leaves Name
''' at its default, which matches GetName.
''' </summary>
Public Class UndefinedCommand
    Implements ICommand
    Public Property CommandId As Guid = Guid.NewGuid Implements ICommand.CommandId
    Public Property Delay As Integer Implements ICommand.Delay
    Public Property Name As String = "Undefined" Implements ICommand.Name

    Public Shared Function GetName() As String
        Return "Undefined"
    End Function

    Public Function Clone() As ICommand Implements ICommand.Clone
        Dim c As New UndefinedCommand
        c.CommandId = Me.CommandId
        c.Delay = Me.Delay
        Return c
    End Function
End Class
