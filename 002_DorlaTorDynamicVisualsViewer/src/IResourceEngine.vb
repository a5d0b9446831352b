' Serves libraries of visual items: libraries are added and looked up by Guid, items by library
' Guid plus item name, and an item's states can be listed. A visual is built for a chosen state
' and text, as a WPF Canvas or, for Silverlight, as an Object.
Imports System.Windows.Controls

Public Interface IResourceEngine
    Property UseCaching As Boolean
    ReadOnly Property SupportsCaching As Boolean
    Sub AddLibrary(library As Libraries.Library)
    ''' <summary>
    ''' Initialize takes an untyped argument, so the type it expects depends on the implementing
    ''' engine.
    ''' </summary>
    Sub Initialize(arg As Object)
    Function GetDefaultState(libraryId As Guid, itemName As String) As String
    Function GetItems(libraryId As Guid) As Libraries.LibraryItem()
    Function GetItem(libraryId As Guid, itemName As String) As Libraries.LibraryItem
    Function GetLibraries() As Libraries.Library()
    Function GetLibrary(id As Guid) As Libraries.Library
    Function GetItemStates(libraryId As Guid, itemName As String) As String()
    Function GetVisualWpf(libraryId As Guid, itemName As String, itemState As String, visualText As String) As Canvas
    Function GetVisualSilverlight(libraryId As Guid, itemName As String, itemState As String, visualText As String) As Object
    Function GetLibraryIds() As Guid()
End Interface
