Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

''' <summary>
''' The designer's resource engine: the libraries (*.xswl) of the toolbox folder, read at
''' Initialize. A library added later is written into that folder too.
''' </summary>
Public Class LocalResourceEngine
    Implements IResourceEngine

    ''' <summary>
    ''' Holds every library from Initialize and AddLibrary. Lookups below take the first match in
    ''' list order, so if two loaded files carry the same library ID, GetLibrary returns the one
    ''' read first.
    ''' </summary>
    Private _Libraries As New List(Of Library)
    ''' <summary>
    ''' Stays empty until Initialize runs. While it is empty, AddLibrary keeps libraries in memory
    ''' only and writes no file.
    ''' </summary>
    Private _RootFolder As String = ""

    Public ReadOnly Property SupportsCaching As Boolean Implements IResourceEngine.SupportsCaching
        Get
            ' Caching is never supported. UseCaching always reads False, and its setter discards
            ' the value.
            Return False
        End Get
    End Property

    Public Property UseCaching As Boolean Implements IResourceEngine.UseCaching
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' arg is the toolbox folder. Every library file in it is loaded.
    ''' </summary>
    Public Sub Initialize(ByVal arg As Object) Implements IResourceEngine.Initialize
        _RootFolder = CStr(arg)
        ' Clearing first makes a second Initialize reload from the folder alone. Libraries added
        ' only in memory are dropped.
        _Libraries.Clear()
        If Directory.Exists(_RootFolder) Then
            ' GetFiles without a search option reads only the top folder. FromXml returns every
            ' library element of a file, so one file can add several libraries, and a file that
            ' does not parse adds none.
            For Each fileName In Directory.GetFiles(_RootFolder, "*." & FileExtensionHelper.GetLibraryFileExtension())
                _Libraries.AddRange(Library.FromXml(File.ReadAllText(fileName)))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The folder keeps one file per library ID, so a library added again replaces the one held.
    ''' </summary>
    Public Sub AddLibrary(ByVal library As Library) Implements IResourceEngine.AddLibrary
        ' Removing every held library with this ID before adding keeps at most one per ID. The new
        ' library goes to the end of the list.
        _Libraries.RemoveAll(Function(held) held.ID = library.ID)
        _Libraries.Add(library)
        If _RootFolder <> "" Then
            Directory.CreateDirectory(_RootFolder)
            ' The file is named by the ID, so a library with the same ID overwrites its earlier
            ' file. A library first loaded from a differently named file keeps that file, which
            ' Initialize will read again.
            File.WriteAllText(Path.Combine(_RootFolder, library.ID.ToString & "." & FileExtensionHelper.GetLibraryFileExtension()), library.ToXml())
        End If
    End Sub

    Public Function GetLibraries() As Library() Implements IResourceEngine.GetLibraries
        ' ToArray gives the caller its own array, but the Library objects in it are the ones held
        ' here.
        Return _Libraries.ToArray
    End Function

    Public Function GetLibrary(ByVal id As Guid) As Library Implements IResourceEngine.GetLibrary
        Return _Libraries.FirstOrDefault(Function(l) l.ID = id)
    End Function

    Public Function GetLibraryIds() As Guid() Implements IResourceEngine.GetLibraryIds
        Return _Libraries.Select(Function(l) l.ID).ToArray
    End Function

    ''' <summary>
    ''' Nothing when no library has this id.
    ''' </summary>
    Public Function GetItems(ByVal libraryId As Guid) As LibraryItem() Implements IResourceEngine.GetItems
        ' GetItems answers Nothing for an unknown library, while GetItemStates below answers an
        ' empty array. RefreshItems in Toolbox checks for Nothing.
        Dim [lib] As Library = GetLibrary(libraryId)
        If [lib] Is Nothing Then Return Nothing
        Return [lib].Items.ToArray
    End Function

    Public Function GetItem(ByVal libraryId As Guid, ByVal itemName As String) As LibraryItem Implements IResourceEngine.GetItem
        Dim [lib] As Library = GetLibrary(libraryId)
        If [lib] Is Nothing Then Return Nothing
        Return [lib].Items.FirstOrDefault(Function(i) i.Name = itemName)
    End Function

    Public Function GetItemStates(ByVal libraryId As Guid, ByVal itemName As String) As String() Implements IResourceEngine.GetItemStates
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        If item Is Nothing Then Return {}
        Return item.States.Select(Function(s) s.Name).ToArray
    End Function

    Public Function GetDefaultState(ByVal libraryId As Guid, ByVal itemName As String) As String Implements IResourceEngine.GetDefaultState
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        ' Gives "" when the library or item is unknown.
        If item Is Nothing Then Return ""
        Return item.DefaultState
    End Function

    ''' <summary>
    ''' Builds the Canvas of an item's state. An unknown item or state, an empty or corrupt visual
    ''' give a 24x24 red canvas.
    ''' </summary>
    Public Function GetVisualWpf(ByVal libraryId As Guid, ByVal itemName As String, ByVal itemState As String, ByVal visualText As String) As Canvas Implements IResourceEngine.GetVisualWpf
        Dim result As Canvas = Nothing
        Try
            Dim item As LibraryItem = GetItem(libraryId, itemName)
            If item IsNot Nothing Then
                ' The loop does not stop at a match, so if several states share the name, the last
                ' one with XAML decides the canvas.
                For Each state In item.States
                    If state.Name = itemState AndAlso state.Xaml <> "" Then
                        Dim xaml As String = state.Xaml
                        ' When the marker is present it is removed, and each "<RWH" is expanded.
                        ' For example, "<RWH Fill=..." becomes a Rectangle with Width="1"
                        ' Height="1" followed by Fill=....
                        If xaml.Contains("<abrv />") Then
                            xaml = xaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                        End If
                        If visualText IsNot Nothing Then
                            ' Escaping keeps characters like < and & from breaking the XAML: "A&B"
                            ' is inserted as "A&amp;B". Every occurrence of the placeholder is
                            ' replaced.
                            xaml = xaml.Replace("visualtext", System.Security.SecurityElement.Escape(visualText))
                        End If
                        ' Only XamlParseException is caught below. Any other exception from
                        ' parsing or from the cast to Canvas leaves this method.
                        result = CType(XamlReader.Parse(xaml), Canvas)
                    End If
                Next
            End If
        Catch ex As XamlParseException
            ' After the message, result holds what an earlier matching state produced, or Nothing,
            ' which leads to the red canvas.
            MessageBox.Show("A visual in the library is corrupt.")
        End Try
        If result Is Nothing Then
            result = New Canvas With {.Width = 24, .Height = 24, .Background = New SolidColorBrush(Colors.Red)}
        End If
        Return result
    End Function

    Public Function GetVisualSilverlight(ByVal libraryId As Guid, ByVal itemName As String, ByVal itemState As String, ByVal visualText As String) As Object Implements IResourceEngine.GetVisualSilverlight
        Dim item As LibraryItem = GetItem(libraryId, itemName)
        ' LastOrDefault matches the WPF path, where the last state with the name wins.
        Dim state = If(item Is Nothing, Nothing, item.States.LastOrDefault(Function(s) s.Name = itemState))
        ' An unknown item or state gives "" here, not a red canvas.
        If state Is Nothing Then Return ""
        ' Here the placeholder includes "=" and the text is inserted unescaped, unlike
        ' GetVisualWpf.
        Return If(visualText Is Nothing, state.VisualSilverlight, state.VisualSilverlight.Replace("visualtext=", visualText))
    End Function

End Class
