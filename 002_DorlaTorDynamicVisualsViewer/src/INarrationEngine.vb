''' <summary>
''' Keeps a workspace's narrations; CreateNarration takes the fields INarration holds and returns a
''' Guid.
''' </summary>
Public Interface INarrationEngine
    Property Workspace As IWorkspace
    Property Narrations As List(Of INarration)
    Function CreateNarration(duration As Integer, text As String, source As Guid, references As Guid()) As Guid

End Interface
