''' <summary>
''' A thing in the environment whose Location and State setters raise a Changing event before
''' storing the value and a Changed event after, so handlers can read the old value and then the new
''' one; both fire on every assignment, even of an equal value. MovementEngine assigns a new
''' Location each tick, so the location events fire once per tick per active movement. Events and
''' States start as empty lists; the other properties only hold values.
''' </summary>
Public Class Thing
    Implements IThing

    Public Event LocationChanged(sender As IThing) Implements IThing.LocationChanged
    Public Event LocationChanging(sender As IThing) Implements IThing.LocationChanging
    Public Event StateChanged(sender As IThing) Implements IThing.StateChanged
    Public Event StateChanging(sender As IThing) Implements IThing.StateChanging

    Public Property VisualText As String Implements IThing.VisualText

    
    Public Property LibraryId As System.Guid Implements IThing.LibraryId
    Public Property Events As New List(Of IEvent) Implements IThing.Events
    Private _Location As Unit3D
    Public Property Location As Unit3D Implements IThing.Location
        Get
            Return _Location
        End Get
        Set(value As Unit3D)
            RaiseEvent LocationChanging(Me)
            _Location = value
            RaiseEvent LocationChanged(Me)
        End Set
    End Property
    Public Property Name As String Implements IThing.Name
    Public Property Size As Unit3D Implements IThing.Size
    Private _State As String
    Public Property State As String Implements IThing.State
        Get
            Return _State
        End Get
        Set(value As String)
            RaiseEvent StateChanging(Me)
            _State = value
            RaiseEvent StateChanged(Me)
        End Set
    End Property

    Public Property States As New List(Of String) Implements IThing.States
    Public Property ThingId As System.Guid Implements IThing.ThingId
    Public Property LibraryItemName As String Implements IThing.LibraryItemName
    Public Property Tag As Object Implements IThing.Tag
    Public Property XAML As String Implements IThing.XAML
    

End Class
