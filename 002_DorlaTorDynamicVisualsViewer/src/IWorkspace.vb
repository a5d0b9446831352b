''' <summary>
''' Holds an environment, its whens, a frame rate and narration text, and ToXml returns the
''' workspace as an XML string.
''' </summary>
Public Interface IWorkspace
    Property WorkspaceId As Guid
    Property Environment As IEnvironment
    Property Whens As List(Of IWhen)
    Property FrameRate As Integer
    Property Narration As String
    Function CreateWhen(conditions As ICondition(), commands As ICommand()) As Guid
    Function ToXml() As String
End Interface
