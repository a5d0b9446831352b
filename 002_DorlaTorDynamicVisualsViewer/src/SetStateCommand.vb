''' <summary>
''' Carries a new State and VisualText for the thing ThingId; WhenEngine recognizes it by comparing
''' Name with GetName, which match by default. Clone copies id, delay, state, target and visual
''' text, keeping the source's CommandId.
''' </summary>
Public Class SetStateCommand
    Implements ICommand
    Public Property CommandId As Guid = Guid.NewGuid Implements ICommand.CommandId
    Public Property Delay As Integer Implements ICommand.Delay
    Public Property Name As String = "SetState" Implements ICommand.Name
    Public Property State As String
    Public Property ThingId As Guid
    Public Property VisualText As String

    Public Shared Function GetName() As String
        Return "SetState"
    End Function

    Function Clone() As ICommand Implements ICommand.Clone
        Dim c As New SetStateCommand
        c.CommandId = Me.CommandId
        c.Delay = Me.Delay
        c.State = Me.State
        c.ThingId = Me.ThingId
        c.VisualText = Me.VisualText

        Return c
    End Function
End Class
