''' <summary>
''' Carries narration Text with a Duration and Delay. Unlike the other commands its CommandId has no
''' generated default; Clone copies id, delay, duration and text.
''' </summary>
Public Class NarrateCommand
    Implements ICommand
    Public Property CommandId As Guid Implements ICommand.CommandId
    Public Property Delay As Integer Implements ICommand.Delay
    Public Property Name As String = "Narrate" Implements ICommand.Name
    Public Property Text As String
    Public Property Duration As Integer

    Public Shared Function GetName() As String
        Return "Narrate"
    End Function

    Public Sub New()

    End Sub

    Function Clone() As ICommand Implements ICommand.Clone
        Dim c As New NarrateCommand
        c.CommandId = Me.CommandId
        c.Delay = Me.Delay
        c.Duration = Me.Duration
        c.Text = Me.Text
        Return c
    End Function

End Class
