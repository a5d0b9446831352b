''' <summary>
''' An object in the environment drawn from a library item, named by LibraryId plus LibraryItemName,
''' with location, size and a current State among States; location and state events come in
''' Changing/Changed pairs that pass the thing itself as sender.
''' </summary>
Public Interface IThing
    Event LocationChanging(sender As IThing)
    Event LocationChanged(sender As IThing)
    Event StateChanging(sender As IThing)
    Event StateChanged(sender As IThing)
    Property VisualText As String
    Property ThingId As Guid
    Property Location As Unit3D
    Property Size As Unit3D
    Property Name As String
    Property State As String
    Property LibraryItemName As String
    Property LibraryId As Guid
    Property Events As List(Of IEvent)
    Property States As List(Of String)
    Property Tag As Object
    Property XAML As String
End Interface
