''' <summary>
''' One entry of the toolbox: a library item, shown by its name.
''' </summary>
Public Interface IListItem
    Property Text As String
    Property IsSelected As Boolean
End Interface

''' <summary>
''' Lists the libraries of a resource engine and the items of the current library.
''' </summary>
Public Class Toolbox

    ''' <summary>
    ''' Raised by RefreshCategories after LibraryIds is replaced.
    ''' </summary>
    Public Event CategoryTypesChanged(ByVal sender As Object)
    ''' <summary>
    ''' Raised when LibraryId changes, before the new items are listed.
    ''' </summary>
    Public Event CategoryTypeChanged(ByVal sender As Object)
    Public Event ItemsChanged(ByVal sender As Object)
    Public Event ItemSelected(ByVal sender As Object, ByVal item As IListItem)

    ''' <summary>
    ''' Empty until RefreshCategories runs, and that call needs ResourceEngine set.
    ''' </summary>
    Private _LibraryIds As Guid() = {}
    ''' <summary>
    ''' Starts as Guid.Empty, so setting Guid.Empty first raises nothing and lists no items.
    ''' </summary>
    Private _LibraryId As Guid
    Private _Items As New List(Of IListItem)

    Public Property ResourceEngine As IResourceEngine

    Public ReadOnly Property LibraryIds As Guid()
        Get
            Return _LibraryIds
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list that RefreshItems clears and refills, so a view holding it sees each
    ''' refresh.
    ''' </summary>
    Public ReadOnly Property Items As List(Of IListItem)
        Get
            Return _Items
        End Get
    End Property

    ''' <summary>
    ''' Choosing another library lists its items.
    ''' </summary>
    Public Property LibraryId As Guid
        Get
            Return _LibraryId
        End Get
        Set(ByVal value As Guid)
            ' Only a different ID acts. Its handlers run before RefreshItems, so they still see
            ' the old items.
            If value <> _LibraryId Then
                _LibraryId = value
                RaiseEvent CategoryTypeChanged(Me)
                RefreshItems(value)
            End If
        End Set
    End Property

    Public Sub RefreshCategories()
        _LibraryIds = ResourceEngine.GetLibraryIds()
        RaiseEvent CategoryTypesChanged(Me)
    End Sub

    Public Sub RefreshItems(ByVal libraryId As Guid)
        ' An unknown library leaves the list empty and still raises ItemsChanged. New entries
        ' start unselected.
        _Items.Clear()
        Dim libraryItems As Libraries.LibraryItem() = ResourceEngine.GetItems(libraryId)
        If libraryItems IsNot Nothing Then
            For Each libraryItem In libraryItems
                _Items.Add(New ToolboxItem(Me) With {.Text = libraryItem.Name})
            Next
        End If
        RaiseEvent ItemsChanged(Me)
    End Sub

    Private Sub OnItemSelected(ByVal item As IListItem)
        ' Keeps at most one item selected. Clearing the others does not call back here, because
        ' only a True value notifies the owner.
        For Each other In _Items
            If other IsNot item Then other.IsSelected = False
        Next
        RaiseEvent ItemSelected(Me, item)
    End Sub

    Private Class ToolboxItem
        Implements IListItem

        Private ReadOnly _Owner As Toolbox
        Private _IsSelected As Boolean

        Public Sub New(ByVal owner As Toolbox)
            _Owner = owner
        End Sub

        Public Property Text As String Implements IListItem.Text

        Public Property IsSelected As Boolean Implements IListItem.IsSelected
            Get
                Return _IsSelected
            End Get
            Set(ByVal value As Boolean)
                _IsSelected = value
                ' Setting True again on a selected item raises ItemSelected again.
                If value Then _Owner.OnItemSelected(Me)
            End Set
        End Property
    End Class

End Class
