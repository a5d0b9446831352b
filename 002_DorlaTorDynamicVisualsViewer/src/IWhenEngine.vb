''' <summary>
''' Holds a workspace's whens and a command engine; CreateWhen returns the new when's Guid.
''' </summary>
Public Interface IWhenEngine
    Property Workspace As IWorkspace
    Property Whens As List(Of IWhen)
    Property CommandEngine As ICommandEngine
    Function CreateWhen(conditions As ICondition(), commands As ICommand()) As Guid

End Interface
