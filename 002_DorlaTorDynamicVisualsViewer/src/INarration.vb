''' <summary>
''' Narration text with a millisecond Duration, a source Guid, referenced Guids and a CurrentTime
''' counter.
''' </summary>
Public Interface INarration
    Property NarrationId As Guid
    Property Duration As Integer 'specified in milliseconds
    Property Text As String
    Property Source As Guid
    Property References As Guid()
    Property CurrentTime As Integer

End Interface
