Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows
Imports DorlaTor.DynamicVisuals.Viewer.Libraries
Imports DorlaTor.DynamicVisuals.Viewer.Services

''' <summary>The community client against the stand-in server, which each test starts on a free port.</summary>
<TestFixture>
Public Class CommunityServiceTests

    ''' <summary>
    ''' Each test starts its own server, and TearDown closes it.
    ''' </summary>
    Private _Server As CommunityServer.CommunityServer
    Private _Service As CommunityService
    Private _DefaultLibrary As Library

    ''' <summary>
    ''' The test data files sit in the directory of the test assembly.
    ''' </summary>
    Private Shared Function Data(ByVal name As String) As String
        Return Path.Combine(TestContext.CurrentContext.TestDirectory, name)
    End Function

    <SetUp>
    Public Sub StartServer()
        ' Listening on port 0 lets the system pick a free port; the probe is stopped so the server
        ' can bind that same port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' Each server stores its content in a new folder under the temp directory, so uploads from
        ' one test never appear in another.
        _Server = New CommunityServer.CommunityServer(port, Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString))
        ' Run is called on a background thread, which does not keep the test process alive after
        ' the tests end.
        Dim serving As New Thread(AddressOf _Server.Run) With {.IsBackground = True}
        serving.Start()
        _Service = New CommunityService With {.ServiceUri = _Server.Address}
        ' FromXml returns a collection, and the first library in Default.xswl is taken.
        _DefaultLibrary = Library.FromXml(File.ReadAllText(Data("Default.xswl")))(0)
    End Sub

    <TearDown>
    Public Sub StopServer()
        _Server.Close()
    End Sub

    ''' <summary>Shares default.xml as a workspace that uses the Default library, and waits until the server has it.</summary>
    Private Function ShareDefaultWorkspace() As Guid
        Dim engine As New SilverlightResourceEngine
        ' The engine holds the Default library, so the upload can carry it; a later retrieval
        ' gives that library back before the workspace.
        engine.AddLibrary(_DefaultLibrary)
        Dim uploadId As Guid
        ' The assertion just after AddWorkspace needs this event to have been raised by the time
        ' AddWorkspace returns.
        AddHandler _Service.WorkspaceAdded, Sub(sender, workspace, id) uploadId = id
        _Service.LogIn("ann", {1, 2, 3})
        _Service.AddWorkspace(Workspace.FromXml(File.ReadAllText(Data("default.xml"))), "Bouncing ball", "Three things", "Ann", "http://example.invalid/", {"demo"}, engine)
        Assert.That(uploadId, [Is].Not.EqualTo(Guid.Empty), "WorkspaceAdded carries the upload id")
        ' The upload is not awaited, so GetContentNow is polled until the server returns it, and
        ' the result must be a Workspace.
        Assert.That(Eventually(Function() _Service.GetContentNow(uploadId), Function(content) content IsNot Nothing), [Is].TypeOf(Of Workspace))
        Return uploadId
    End Function

    ''' <summary>The client sends uploads and ratings without waiting for the answer: polls until done holds.</summary>
    Private Shared Function Eventually(Of T)(ByVal fetch As Func(Of T), ByVal done As Func(Of T, Boolean)) As T
        Dim result As T
        For attempt As Integer = 1 To 50
            result = fetch()
            If done(result) Then Exit For
            Thread.Sleep(100)
        Next
        ' If done never holds, the last value fetched is returned anyway, so the caller's
        ' assertion reports what was actually seen.
        Return result
    End Function

    Private Function SearchFor(ByVal query As String) As ContentInfo()
        Dim results() As ContentInfo = Nothing
        Dim answered As New ManualResetEventSlim
        ' Searched arrives on another path than the call, so the handler stores the results and
        ' signals; the test waits up to ten seconds.
        Dim handler As ICommunityService.SearchedEventHandler = Sub(sender, found)
                                                                   results = found
                                                                   answered.Set()
                                                               End Sub
        AddHandler _Service.Searched, handler
        _Service.Search(query)
        Assert.That(answered.Wait(10000), [Is].True, "Searched raised")
        ' The handler is removed so that a later search cannot overwrite this call's results.
        RemoveHandler _Service.Searched, handler
        Return results
    End Function

    <Test>
    Public Sub ASharedWorkspaceIsFoundByAWordOfItsTitleAndNotByAnother()
        ' Seeding puts the Default library on the server, so the "BALL" search below can find both
        ' a library and a workspace.
        _Server.Seed(Data("Default.xswl"))
        Dim uploadId As Guid = ShareDefaultWorkspace()
        Dim found() As ContentInfo = SearchFor("bouncing")
        ' The lower-case "bouncing" matches the title "Bouncing ball", and only this upload is
        ' found.
        Assert.That(found.Select(Function(info) info.ID), [Is].EqualTo({uploadId}))
        Assert.That({found(0).Name, found(0).Author, found(0).WebSite}, [Is].EqualTo({"Bouncing ball", "Ann", "http://example.invalid/"}))
        Assert.That(found(0).Type, [Is].EqualTo(ContentTypes.Workspace))
        Assert.That(SearchFor("zebra"), [Is].Empty)
        ' The library's description and the workspace's title both hold "ball".
        Assert.That(SearchFor("BALL").Select(Function(info) info.Type), [Is].EquivalentTo({ContentTypes.Library, ContentTypes.Workspace}))
    End Sub

    <Test>
    Public Sub GettingASharedWorkspaceBackGivesItAfterTheLibrariesItUses()
        Dim uploadId As Guid = ShareDefaultWorkspace()
        Dim retrieved As New List(Of Object)
        Dim done As New ManualResetEventSlim
        ' The list records the order in which the two events arrive.
        AddHandler _Service.LibraryRetrieved, Sub(sender, library) retrieved.Add(library)
        AddHandler _Service.WorkspaceRetrieved, Sub(sender, workspace)
                                                    retrieved.Add(workspace)
                                                    done.Set()
                                                End Sub
        _Service.GetContent(uploadId)
        Assert.That(done.Wait(10000), [Is].True, "WorkspaceRetrieved raised")
        Assert.That(retrieved.Count, [Is].EqualTo(2))
        ' The library comes first and the workspace second, so a viewer already has the library
        ' when the workspace arrives.
        Assert.That(CType(retrieved(0), Library).ID, [Is].EqualTo(_DefaultLibrary.ID))
        Assert.That(CType(retrieved(1), Workspace).Environment.Things.Select(Function(thing) thing.Name), [Is].EquivalentTo({"Ball", "Box", "Sign"}))
    End Sub

    <Test>
    Public Sub ALibraryIsToldFromAWorkspace()
        _Server.Seed(Data("Default.xswl"))
        Dim library As Object = _Service.GetContentNow(_DefaultLibrary.ID)
        Assert.That(library, [Is].TypeOf(Of Library))
        Assert.That(CType(library, Library).Items.Select(Function(item) item.Name), [Is].EqualTo({"Ball", "Box", "Sign"}))
        Dim retrieved As Library = Nothing
        Dim done As New ManualResetEventSlim
        AddHandler _Service.LibraryRetrieved, Sub(sender, found)
                                                  retrieved = found
                                                  done.Set()
                                              End Sub
        ' Any call here fails the test, since a library id must never be delivered as a workspace.
        AddHandler _Service.WorkspaceRetrieved, Sub(sender, workspace) Assert.Fail("a library read as a workspace")
        _Service.GetContent(_DefaultLibrary.ID)
        Assert.That(done.Wait(10000), [Is].True, "LibraryRetrieved raised")
        Assert.That(retrieved.Name, [Is].EqualTo("Default"))
        ' An id the server does not know gives Nothing.
        Assert.That(_Service.GetContentNow(Guid.NewGuid), [Is].Null, "unknown content")
    End Sub

    <Test>
    Public Sub RatingsMakeTheAverageRatingInSearchResults()
        _Server.Seed(Data("Default.xswl"))
        ' With no ratings yet, the average is 0.
        Assert.That(SearchFor("shapes")(0).AvgRating, [Is].EqualTo(0))
        _Service.RateContent(_DefaultLibrary.ID, 4)
        _Service.RateContent(_DefaultLibrary.ID, 1)
        ' Ratings are sent without waiting for an answer, so the search is repeated until the
        ' average shows (4 + 1) / 2 = 2.5.
        Assert.That(Eventually(Function() SearchFor("shapes")(0).AvgRating, Function(rating) rating = 2.5), [Is].EqualTo(2.5))
    End Sub

    <Test>
    Public Sub OpenDownloadsALibraryThatIsOnlyOnTheServer()
        _Server.Seed(Data("Default.xswl"))
        Dim app As New DynamicVisualsApplication With {.ResourceEngine = New SilverlightResourceEngine, .CommunityServiceUri = _Server.Address}
        ' The answer is set in advance for the message box that Open may show, so the test does
        ' not stop for input.
        MessageBox.Answer = MessageBoxResult.OK
        app.Open(Data("default.xml"), Nothing)
        ' The engine started empty, so the Default library it holds after Open was downloaded from
        ' the server.
        Assert.That(app.ResourceEngine.GetLibraryIds, [Is].EqualTo({_DefaultLibrary.ID}))
        Assert.That(app.Workspace.Environment.Things.Count, [Is].EqualTo(3))
    End Sub

End Class
