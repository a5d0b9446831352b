
''' <summary>
''' One timed narration text with its source and referenced ids; NarrationEngine adds its interval
''' to CurrentTime each tick and shows Text until CurrentTime reaches Duration.
''' </summary>
Public Class Narration
    Implements INarration

    Public Property Duration As Integer Implements INarration.Duration
    Public Property NarrationId As Guid Implements INarration.NarrationId
    Public Property References As Guid() Implements INarration.References
    Public Property Source As Guid Implements INarration.Source
    Public Property Text As String Implements INarration.Text

    Public Property CurrentTime As Integer Implements INarration.CurrentTime
End Class
