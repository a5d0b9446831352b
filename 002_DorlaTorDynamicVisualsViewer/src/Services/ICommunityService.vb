' Declares the community client: login state and credentials, and operations to search, fetch,
' upload, comment on and rate content keyed by Guid. Most operations are Subs with no return
' value, and the events carry the results of matching kinds, such as ContentInfo arrays in
' Searched, or fetched items in LibraryRetrieved and WorkspaceRetrieved. GetContentNow,
' IsServiceReachable and ContentExists instead return their answers directly.
Imports DorlaTor.DynamicVisuals.Viewer.Libraries
Imports System.Windows
Imports System.ComponentModel
Namespace Services
Public Interface ICommunityService
    Property ServiceUri As String
    ReadOnly Property User As String
    ''' <summary>
    ''' The password is held as bytes rather than a String, the same form that LogIn takes and
    ''' LoggedIn passes on.
    ''' </summary>
    ReadOnly Property Password As Byte()
    ReadOnly Property IsLoggedIn As Boolean

    Event LoggedIn(sender As Object, user As String, password As Byte())
    Event LoggedOut(sender As Object)
    Event LibraryRetrieved(ByVal sender As Object, ByVal library As Library)
    Event RetrievingContent(ByVal sender As Object, ByVal name As String)
    Event WorkspaceRetrieved(ByVal sender As Object, ByVal workspace As Workspace)
    ''' <summary>
    ''' Each upload-completion event carries an upload Guid alongside the library or workspace that
    ''' was added.
    ''' </summary>
    Event LibraryAdded(sender As Object, library As Libraries.Library, uploadId As Guid)
    Event AddingLibrary(sender As Object, library As Libraries.Library)
    Event AddingWorkspace(sender As Object, workspace As Workspace)
    Event WorkspaceAdded(sender As Object, workspace As Workspace, uploadId As Guid)
    Event CommentMade(sender As Object, comment As ContentInfoComment)
    Event Searching(sender As Object, query As String)
    Event Searched(sender As Object, results As ContentInfo())
    Event CommentsRetrieved(sender As Object, contentInfo As ContentInfo, comments As ContentInfoComment())

    Sub Search(query As String)
    Sub GetContent(id As Guid)
    ''' <summary>
    ''' Typed as Object, so callers must test or cast the result before using it.
    ''' </summary>
    Function GetContentNow(id As Guid) As Object
    Sub AddLibrary(library As Library, tags() As String)
    ''' <summary>
    ''' Unlike AddLibrary, this takes name, description, author and website metadata and a resource
    ''' engine along with the tags.
    ''' </summary>
    Sub AddWorkspace(workspace As Workspace, name As String, description As String, author As String, website As String, tags As String(), resourceEngine As IResourceEngine)
    Sub MakeComment(comment As ContentInfoComment)
    Sub RateContent(content As Guid, rating As Integer)
    Sub GetComments(contentInfo As ContentInfo)
    Function IsServiceReachable() As Boolean
    Function ContentExists(id As Guid) As Boolean
    Sub LogIn(user As String, password As Byte())
    Sub LogOut()

End Interface
End Namespace
