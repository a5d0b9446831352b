' Connects the viewer to a community SOAP service for sharing libraries and workspaces: uploading
' them with tags, downloading a definition by id, searching and rating. ServiceUri must be set
' first, because setting it builds the SOAP client. LogIn only stores the user name and password
' bytes that uploads then send. Most calls only start the client's asynchronous operation and
' raise a "starting" event; the completion handlers parse the returned XML and raise the result
' events. GetContentNow is the blocking form of GetContent and shares its XamlAcceptor check and
' library-or-workspace test.
Imports System.Windows
Imports System.Xml
Imports System.IO
Imports System.ServiceModel

Imports DorlaTor.DynamicVisuals.Viewer.com.DorlaTor

Namespace Services


    Public Class CommunityService
        Implements ICommunityService


        ''' <summary>
        ''' The AddingLibrary, AddingWorkspace, Searching and RetrievingContent events are raised
        ''' before the service call starts; LibraryAdded, WorkspaceAdded, Searched, LibraryRetrieved
        ''' and WorkspaceRetrieved come after it.
        ''' </summary>
        Public Event RetrievingContent As ICommunityService.RetrievingContentEventHandler Implements ICommunityService.RetrievingContent
        Public Event CommentMade As ICommunityService.CommentMadeEventHandler Implements ICommunityService.CommentMade
        Public Event CommentsRetrieved As ICommunityService.CommentsRetrievedEventHandler Implements ICommunityService.CommentsRetrieved
        Public Event LibraryAdded As ICommunityService.LibraryAddedEventHandler Implements ICommunityService.LibraryAdded
        Public Event LibraryRetrieved As ICommunityService.LibraryRetrievedEventHandler Implements ICommunityService.LibraryRetrieved
        Public Event LoggedIn As ICommunityService.LoggedInEventHandler Implements ICommunityService.LoggedIn
        Public Event LoggedOut As ICommunityService.LoggedOutEventHandler Implements ICommunityService.LoggedOut
        Public Event Searched As ICommunityService.SearchedEventHandler Implements ICommunityService.Searched
        Public Event Searching As ICommunityService.SearchingEventHandler Implements ICommunityService.Searching
        Public Event WorkspaceAdded As ICommunityService.WorkspaceAddedEventHandler Implements ICommunityService.WorkspaceAdded
        Public Event WorkspaceRetrieved As ICommunityService.WorkspaceRetrievedEventHandler Implements ICommunityService.WorkspaceRetrieved
        ' workspaces are currently loaded by retrieving the library that contains them or by specifying the workspace id in the search criteria
        Public Event AddingLibrary As ICommunityService.AddingLibraryEventHandler Implements ICommunityService.AddingLibrary
        Public Event AddingWorkspace As ICommunityService.AddingWorkspaceEventHandler Implements ICommunityService.AddingWorkspace

        Dim _ServiceUri As String = ""
        ''' <summary>
        ''' Made when ServiceUri is set: a SOAP 1.1 client on that address, with no configuration file.
        ''' </summary>
        Private WithEvents _Ws As DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.DynamicVisuals_CommunityServiceSoapClient

        ''' <summary>
        ''' Appends the items in their order and keeps duplicates; a Nothing or empty array leaves
        ''' the collection untouched, so tags may be omitted.
        ''' </summary>
        Private Sub AddRange(collection As DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.ArrayOfString, items() As String)
            If items IsNot Nothing AndAlso items.Count > 0 Then
                For Each x In items
                    collection.Add(x)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Uploads the library under its own ID, with ToXml as its definition. The call only starts
        ''' the upload, so LibraryAdded means it began without an exception, not that the server
        ''' answered; any exception, including _Ws still being Nothing, shows a message and skips
        ''' LibraryAdded.
        ''' </summary>
        Public Sub AddLibrary(library As DorlaTor.DynamicVisuals.Viewer.Libraries.Library, tags() As String) Implements ICommunityService.AddLibrary
            RaiseEvent AddingLibrary(Me, library)
            Dim success As Boolean = False
            Try
                Dim stringTags As New DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.ArrayOfString
                AddRange(stringTags, tags)
                Me._Ws.CreateContentAsync(User, Password, library.ID, library.Name, library.Description,
                                          library.Author, library.WebSite, library.ToXml, 1, 1, 1, stringTags)
                success = True
            Catch
                MessageBox.Show("Unable to connect to the Internet.")
            End Try
            If success Then
                RaiseEvent LibraryAdded(Me, library, library.ID)
            End If
        End Sub

        ''' <summary>
        ''' A workspace gets a fresh random id on each call, so uploading it twice makes two pieces
        ''' of content; the same id goes to WorkspaceAdded.
        ''' </summary>
        Public Sub AddWorkspace(workspace As Workspace, name As String, description As String, author As String, website As String, tags() As String, resourceEngine As IResourceEngine) Implements ICommunityService.AddWorkspace
            RaiseEvent AddingWorkspace(Me, workspace)
            Dim uploadId As Guid = Guid.NewGuid
            Dim success As Boolean = False
            Try
                Dim stringTags As New DorlaTor.DynamicVisuals.Viewer.com.DorlaTor.ArrayOfString
                AddRange(stringTags, tags)
                Me._Ws.CreateContentAsync(User, Password, uploadId, name, description,
                                          author, website, WithLibraries(workspace, resourceEngine), 2, 1, 1, stringTags)
                success = True
            Catch
                MessageBox.Show("Unable to connect to the Internet.")
            End Try
            If success Then
                RaiseEvent WorkspaceAdded(Me, workspace, uploadId)
            End If
        End Sub

        ''' <summary>
        ''' The workspace's XML with each library that its things use, as the resource engine holds
        ''' it, added inside the root element, so that the upload plays without the user's libraries.
        ''' </summary>
        Private Shared Function WithLibraries(workspace As IWorkspace, resourceEngine As IResourceEngine) As String
            ' PreserveWhitespace here and DisableFormatting below keep the workspace's own text as
            ' it was; only the appended library elements are new.
            Dim doc As XDocument = XDocument.Parse(workspace.ToXml, LoadOptions.PreserveWhitespace)
            ' Distinct embeds each library once however many things use it: things from libraries
            ' A, A and B add two elements. An id GetLibrary cannot resolve is skipped, and the
            ' upload then lacks that library.
            For Each libraryId In workspace.Environment.Things.Select(Function(thing) thing.LibraryId).Distinct
                Dim library As Libraries.Library = resourceEngine.GetLibrary(libraryId)
                If library IsNot Nothing Then doc.Root.Add(library.ToXElement)
            Next
            Return doc.ToString(SaveOptions.DisableFormatting)
        End Function

        ''' <summary>
        ''' The definition's root element tells a library from a workspace, which holds the
        ''' libraries it uses.
        ''' </summary>
        Private Shared Function IsLibrary(xaml As String) As Boolean
            ' Any root other than the library element counts as a workspace. Malformed XML throws
            ' here, inside each caller's Try.
            Return XDocument.Parse(xaml).Root.Name = Libraries.Library.ElementName
        End Function

        Public Sub GetComments(contentInfo As ContentInfo) Implements ICommunityService.GetComments

        End Sub

        ''' <summary>
        ''' Only starts the download; the result arrives in _Ws_GetContentDefinitionCompleted. This
        ''' runs outside any Try, so an exception from the client, or from _Ws being Nothing,
        ''' reaches the caller.
        ''' </summary>
        Public Sub GetContent(id As System.Guid) Implements ICommunityService.GetContent
            RaiseEvent RetrievingContent(Me, "")
            Me._Ws.GetContentDefinitionAsync(id)
        End Sub

        ''' <summary>
        ''' Blocks until the server answers. The Library or Workspace, or Nothing when there is no
        ''' such content or the call fails.
        ''' </summary>
        Public Function GetContentNow(id As System.Guid) As Object Implements ICommunityService.GetContentNow
            Dim result As Object = Nothing
            Try
                ' Calling End right after Begin blocks this thread until the reply comes.
                Dim channel As DynamicVisuals_CommunityServiceSoap = Me._Ws
                Dim xaml As String = channel.EndGetContentDefinition(channel.BeginGetContentDefinition(
                    New GetContentDefinitionRequest(New GetContentDefinitionRequestBody(id)), Nothing, Nothing)).Body.GetContentDefinitionResult
                ' An empty or rejected definition leaves the result Nothing without a message,
                ' unlike the asynchronous path.
                If Not String.IsNullOrEmpty(xaml) AndAlso XamlAcceptor.AcceptXaml(xaml) Then
                    If IsLibrary(xaml) Then
                        ' Only the first library is kept; if FromXml returns none, indexing throws
                        ' and the Catch returns Nothing.
                        result = Libraries.Library.FromXml(xaml)(0)
                    Else
                        result = Workspace.FromXml(xaml)
                    End If
                End If
            Catch
                MessageBox.Show("Unable to connect to the Internet.")
            End Try
            Return result
        End Function

        Public Function IsServiceReachable() As Boolean Implements ICommunityService.IsServiceReachable
            Dim result As Boolean = False

            result = True
            Return result
        End Function
        ''' <summary>
        ''' Set only by LogIn, which checks nothing and calls no server.
        ''' </summary>
        Private _User As String
        Private _Password() As Byte

        Public ReadOnly Property User As String Implements ICommunityService.User
            Get
                Return _User
            End Get
        End Property
        Public ReadOnly Property Password() As Byte() Implements ICommunityService.Password
            Get
                Return _Password
            End Get
        End Property
        Public ReadOnly Property IsLoggedIn() As Boolean Implements ICommunityService.IsLoggedIn
            Get
                Return False
            End Get
        End Property

        Public Property ServiceUri As String Implements ICommunityService.ServiceUri
            Get
                Return _ServiceUri
            End Get
            Set(value As String)
                _ServiceUri = value
                ' Each set builds a new client over a default BasicHttpBinding. Because _Ws is
                ' WithEvents, the completion handlers move to the new client, and a call still
                ' running on the old one raises nothing here.
                _Ws = New com.DorlaTor.DynamicVisuals_CommunityServiceSoapClient(New BasicHttpBinding(), New EndpointAddress(value))
            End Set
        End Property

        Public Sub LogIn(user As String, password() As Byte) Implements ICommunityService.LogIn
            Me._User = user
            Me._Password = password
        End Sub

        Public Sub LogOut() Implements ICommunityService.LogOut

        End Sub
        Public Sub MakeComment(comment As ContentInfoComment) Implements ICommunityService.MakeComment

        End Sub

        ''' <summary>
        ''' The rating is sent unchecked, and no event reports its completion.
        ''' </summary>
        Public Sub RateContent(content As System.Guid, rating As Integer) Implements ICommunityService.RateContent
            Try
                Me._Ws.CreateRatingAsync(content, rating)
            Catch
                MessageBox.Show("Unable to connect to the Internet.")
            End Try
        End Sub

        Public Sub Search(query As String) Implements ICommunityService.Search
            RaiseEvent Searching(Me, query)
            Try
                Me._Ws.SearchAsync(query)
            Catch
                MessageBox.Show("Unable to connect to the Internet.")
            End Try
        End Sub
        Public Function ContentExists(id As System.Guid) As Boolean Implements ICommunityService.ContentExists
            Dim result As Boolean = False

            Return result
        End Function

        ''' <summary>
        ''' Reading e.Result throws when the call failed, and the Catch below handles it. An empty
        ''' definition raises nothing and shows nothing.
        ''' </summary>
        Private Sub _Ws_GetContentDefinitionCompleted(sender As Object, e As com.DorlaTor.GetContentDefinitionCompletedEventArgs) Handles _Ws.GetContentDefinitionCompleted
            Try
                Dim xaml As String = e.Result
                If Not String.IsNullOrEmpty(xaml) Then
                    If XamlAcceptor.AcceptXaml(xaml) Then
                        If IsLibrary(xaml) Then
                            Dim foundLibraries() As Libraries.Library = Libraries.Library.FromXml(xaml)
                            If foundLibraries.Count > 0 Then
                                RaiseEvent LibraryRetrieved(Me, foundLibraries(0))
                            End If
                        Else
                            ' The libraries the workspace holds come first, so that it opens
                            ' with them.
                            For Each embeddedLibrary In Libraries.Library.FromXml(xaml)
                                RaiseEvent LibraryRetrieved(Me, embeddedLibrary)
                            Next
                            ' The same XML is parsed again for the workspace itself. The cast
                            ' throws, and is caught below, if FromXml returns another IWorkspace
                            ' type.
                            Dim retrievedWorkspace As IWorkspace = Workspace.FromXml(xaml)
                            RaiseEvent WorkspaceRetrieved(Me, CType(retrievedWorkspace, Workspace))
                        End If
                    Else
                        MessageBox.Show(XamlAcceptor.GetNotAcceptXamlMessage(xaml))
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Unable to connect to the Internet.")
            End Try

        End Sub

        ''' <summary>
        ''' This handler has no Catch, so a failed call or a malformed answer throws from the
        ''' completion event instead of showing a message.
        ''' </summary>
        Private Sub _Ws_SearchCompleted(sender As Object, e As SearchCompletedEventArgs) Handles _Ws.SearchCompleted
            Dim result As New List(Of ContentInfo)

            ' oh, this is a mess -- get it parsed into a temporary collection, then parse it from there

            Dim Xml As String = e.Result
            ' Matches ContentInfo elements at any depth that have no XML namespace, whatever wraps
            ' them.
            Dim doc As XDocument = XDocument.Load(XmlReader.Create(New StringReader(Xml)))
            Dim contentInfoElements = From item In doc.Descendants Where item.Name = "ContentInfo"

            Dim contentInfoObject As ContentInfo
            ' The query runs once for Count and again for the loop. With no matches, Searched
            ' still fires with an empty array.
            If contentInfoElements.Count > 0 Then
                For Each contentInfoElement In contentInfoElements

                    contentInfoObject = New ContentInfo
                    With contentInfoObject
                        ' Every attribute read here is required: a missing one makes .Value throw,
                        ' and so does text that a parse rejects. Either ends the whole search.
                        ' Description and Tags are not filled.
                        .Author = contentInfoElement.Attribute("Author").Value
                        .AvgRating = Double.Parse(contentInfoElement.Attribute("AvgRating").Value)
                        .Downloads = Integer.Parse(contentInfoElement.Attribute("Downloads").Value)
                        .ID = New Guid(contentInfoElement.Attribute("ID").Value)
                        .MajorVersion = CShort(Integer.Parse(contentInfoElement.Attribute("MajorVersion").Value))
                        .MinorVersion = CShort(Integer.Parse(contentInfoElement.Attribute("MinorVersion").Value))
                        .Name = contentInfoElement.Attribute("Name").Value
                        ' The text goes to Integer, then Short, then the enum: "3" becomes 3, then
                        ' 3S, then the ContentTypes value 3. A number outside Short's range throws
                        ' OverflowException.
                        .Type = CType(CShort(Integer.Parse(contentInfoElement.Attribute("Type").Value)), ContentTypes)
                        ' Double.Parse above and DateTime.Parse here use the current culture, so
                        ' the server's text must match it.
                        .UploadTime = DateTime.Parse(contentInfoElement.Attribute("UploadTime").Value)
                        .WebSite = contentInfoElement.Attribute("WebSite").Value
                    End With
                    result.Add(contentInfoObject)
                Next

            End If


            RaiseEvent Searched(Me, result.ToArray)

        End Sub
    End Class
End Namespace
