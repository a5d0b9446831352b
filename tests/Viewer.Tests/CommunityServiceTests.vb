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

    Private _Server As CommunityServer.CommunityServer
    Private _Service As CommunityService
    Private _DefaultLibrary As Library

    Private Shared Function Data(ByVal name As String) As String
        Return Path.Combine(TestContext.CurrentContext.TestDirectory, name)
    End Function

    <SetUp>
    Public Sub StartServer()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        _Server = New CommunityServer.CommunityServer(port, Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString))
        Dim serving As New Thread(AddressOf _Server.Run) With {.IsBackground = True}
        serving.Start()
        _Service = New CommunityService With {.ServiceUri = _Server.Address}
        _DefaultLibrary = Library.FromXml(File.ReadAllText(Data("Default.xswl")))(0)
        MessageBox.Shown.Clear()
    End Sub

    <TearDown>
    Public Sub StopServer()
        _Server.Close()
    End Sub

    ''' <summary>The client sends uploads and ratings without waiting for the answer: polls until done holds.</summary>
    Private Shared Function Eventually(Of T)(ByVal fetch As Func(Of T), ByVal done As Func(Of T, Boolean)) As T
        Dim result As T
        For attempt As Integer = 1 To 50
            result = fetch()
            If done(result) Then Exit For
            Thread.Sleep(100)
        Next
        Return result
    End Function

    Private Function SearchFor(ByVal query As String) As ContentInfo()
        Dim results() As ContentInfo = Nothing
        Dim answered As New ManualResetEventSlim
        Dim handler As ICommunityService.SearchedEventHandler = Sub(sender, found)
                                                                   results = found
                                                                   answered.Set()
                                                               End Sub
        AddHandler _Service.Searched, handler
        _Service.Search(query)
        Assert.That(answered.Wait(10000), [Is].True, "Searched raised")
        RemoveHandler _Service.Searched, handler
        Return results
    End Function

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
        AddHandler _Service.WorkspaceRetrieved, Sub(sender, workspace) Assert.Fail("a library read as a workspace")
        _Service.GetContent(_DefaultLibrary.ID)
        Assert.That(done.Wait(10000), [Is].True, "LibraryRetrieved raised")
        Assert.That(retrieved.Name, [Is].EqualTo("Default"))
        Assert.That(_Service.GetContentNow(Guid.NewGuid), [Is].Null, "unknown content")
    End Sub

    <Test>
    Public Sub RatingsMakeTheAverageRatingInSearchResults()
        _Server.Seed(Data("Default.xswl"))
        Assert.That(SearchFor("shapes")(0).AvgRating, [Is].EqualTo(0))
        _Service.RateContent(_DefaultLibrary.ID, 4)
        _Service.RateContent(_DefaultLibrary.ID, 1)
        Assert.That(Eventually(Function() SearchFor("shapes")(0).AvgRating, Function(rating) rating = 2.5), [Is].EqualTo(2.5))
    End Sub

    <Test>
    Public Sub OpenDownloadsALibraryThatIsOnlyOnTheServer()
        Dim app As New DynamicVisualsApplication With {.ResourceEngine = New SilverlightResourceEngine, .CommunityServiceUri = _Server.Address}
        app.Open(Data("default.xml"), Nothing)
        Assert.That(MessageBox.Shown.Last, [Does].StartWith("All required libraries could not be located online"))
        Assert.That(app.Workspace.Environment.Things, [Is].Empty)
        _Server.Seed(Data("Default.xswl"))
        app.Open(Data("default.xml"), Nothing)
        Assert.That(app.ResourceEngine.GetLibraryIds, [Is].EqualTo({_DefaultLibrary.ID}))
        Assert.That(app.Workspace.Environment.Things.Count, [Is].EqualTo(3))
    End Sub

End Class
