' Holds libraries in memory and answers lookups over them: GetLibrary finds a library by ID,
' GetItem finds an item by name inside it, and the state and visual methods then scan that item's
' states by name. A library can only be found after it has been passed to AddLibrary. AddLibrary
' appends without checking for duplicates, so the first library with a given ID hides any added
' later. GetVisualWpf turns a state's XAML into a Canvas and falls back to a red 24 by 24 square
' when it cannot. GetVisualSilverlight returns the state's Silverlight text as a plain string.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media
Imports DorlaTor.DynamicVisuals.Viewer.Libraries

Public Class SilverlightResourceEngine
    Implements IResourceEngine

    Private _SupportsCaching As Boolean = False
    Private _UseCaching As Boolean = False
    ''' <summary>
    ''' GetLibrary searches this list in insertion order, and no member shown removes entries from
    ''' it.
    ''' </summary>
    Private _Libraries As New Generic.List(Of Library)
    Private _RootFolder As String = ""

    Public ReadOnly Property SupportsCaching() As Boolean Implements IResourceEngine.SupportsCaching
        Get
            Return _SupportsCaching
        End Get
    End Property

    Public Property UseCaching() As Boolean Implements IResourceEngine.UseCaching
        Get
            Return _UseCaching
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Function GetDefaultState(ByVal libraryId As System.Guid, ByVal itemName As String) As String Implements IResourceEngine.GetDefaultState
        Dim result As String = ""
        ' An unknown library or item yields an empty string rather than Nothing.
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        If (item IsNot Nothing) Then
            result = item.DefaultState
        End If
        Return result
    End Function

    Public Function GetItems(ByVal libraryId As System.Guid) As LibraryItem() Implements IResourceEngine.GetItems
        ' Unlike GetItemStates, an unknown library gives Nothing instead of an empty array, so
        ' callers must check the result before using it.
        Dim result As LibraryItem() = Nothing
        Dim [lib] As Library = GetLibrary(libraryId)
        If [lib] IsNot Nothing Then
            result = [lib].Items.ToArray
        End If
        Return result
    End Function

    Public Function GetItemStates(ByVal libraryId As System.Guid, ByVal itemName As String) As String() Implements IResourceEngine.GetItemStates
        ' Returns an empty array when the library or item is unknown; otherwise the names keep the
        ' order of the item's states.
        Dim result As New Generic.List(Of String)
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        If (item IsNot Nothing) Then
            For Each state In item.States
                result.Add(state.Name)
            Next
        End If
        Return result.ToArray
    End Function

    Public Function GetLibraries() As Library() Implements IResourceEngine.GetLibraries
        Return _Libraries.ToArray
    End Function

    Public Function GetLibraryIds() As System.Guid() Implements IResourceEngine.GetLibraryIds
        Dim result As New Generic.List(Of Guid)
        If _Libraries.Count > 0 Then
            For Each [lib] In _Libraries
                result.Add([lib].ID)
            Next
        End If
        Return result.ToArray
    End Function

    Public Function GetVisualWpf(ByVal libraryId As System.Guid, ByVal itemName As String, ByVal itemState As String, ByVal visualText As String) As System.Windows.Controls.Canvas Implements IResourceEngine.GetVisualWpf
        Dim result As Canvas = Nothing
        Try
            Dim item As LibraryItem = GetItem(libraryId, itemName)
            If (item IsNot Nothing) Then
                If (item.States.Count > 0) Then
                    ' The loop does not stop at a match, so if two states share a name, the last
                    ' one decides the result.
                    For Each state In item.States
                        If (state.Name = itemState) Then
                            If state.Xaml = "" Then
                                Dim c As New Canvas()
                                ' An empty XAML string gets the same red 24 by 24 placeholder that
                                ' the Finally block uses for failures.
                                c.Width = 24 : c.Height = 24
                                c.Background = New SolidColorBrush(System.Windows.Media.Colors.Red)
                                result = c
                            Else
                                Dim xaml As String = state.Xaml
                                ' The marker flags shorthand markup: the marker is dropped and
                                ' each "<RWH" is expanded, so "<RWH Fill="Black"/>" becomes a 1 by
                                ' 1 Rectangle with that fill.
                                If (xaml.Contains("<abrv />")) Then
                                    xaml = xaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                                End If
                                If (visualText IsNot Nothing) Then
                                    ' Every case-sensitive occurrence of "visualtext" is replaced
                                    ' with the escaped text, so "a<b" goes in as "a&lt;b" and
                                    ' cannot break the markup.
                                    xaml = xaml.Replace("visualtext", System.Security.SecurityElement.Escape(visualText))
                                End If
                                ' The XAML root must be a Canvas for this cast to succeed; only
                                ' parse errors are caught below.
                                result = CType(XamlReader.Load(xaml), Canvas)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As XamlParseException
            ' After the message, the Finally block still supplies the placeholder, so a corrupt
            ' visual appears as a red square.
            MessageBox.Show("A visual in the library is corrupt.")
        Finally
            ' This runs on every exit path, so a missing library, item or state name also returns
            ' the red square rather than Nothing.
            If (result Is Nothing) Then
                Dim c As New Canvas()
                c.Width = 24 : c.Height = 24
                c.Background = New SolidColorBrush(System.Windows.Media.Colors.Red)
                result = c
            End If
        End Try
        Return result
    End Function

    Public Function GetVisualSilverlight(ByVal libraryId As System.Guid, ByVal itemName As String, ByVal itemState As String, ByVal visualText As String) As Object Implements IResourceEngine.GetVisualSilverlight
        ' When no state matches, the empty string is returned.
        Dim result As String = ""
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        If (item IsNot Nothing) Then
            If (item.States.Count > 0) Then
                For Each state In item.States
                    If (state.Name = itemState) Then
                        Dim visual As String = state.VisualSilverlight
                        If (visualText IsNot Nothing) Then
                            ' Unlike the WPF path, the text is inserted unescaped, and it replaces
                            ' the token "visualtext=" including its equals sign.
                            visual = visual.Replace("visualtext=", visualText)
                        End If
                        result = visual
                    End If
                Next
            End If
        End If
        Return result
    End Function

    Public Sub Initialize(ByVal arg As Object) Implements IResourceEngine.Initialize

    End Sub

    Public Function GetLibrary(ByVal id As System.Guid) As Libraries.Library Implements IResourceEngine.GetLibrary
        Dim result As Library = Nothing
        If _Libraries.Count > 0 Then
            For Each [lib] In _Libraries
                ' The first match wins, so a library added later with the same ID is never
                ' returned.
                If [lib].ID = id Then
                    result = [lib]
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    Public Function GetItem(ByVal libraryId As System.Guid, ByVal itemName As String) As Libraries.LibraryItem Implements IResourceEngine.GetItem
        Dim result As LibraryItem = Nothing
        Dim [lib] As Library = GetLibrary(libraryId)
        If [lib] IsNot Nothing Then
            For Each item In [lib].Items
                ' The name comparison is exact and case-sensitive, and the first item with that
                ' name is returned.
                If item.Name = itemName Then
                    result = item
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    Public Sub AddLibrary(ByVal library As Libraries.Library) Implements IResourceEngine.AddLibrary
        _Libraries.Add(library)
    End Sub
End Class
