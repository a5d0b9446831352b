Imports System.IO
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports DorlaTor.DynamicVisuals.Viewer.Libraries

''' <summary>The viewer started as ViewerHost starts it, on a workspace file the test writes.</summary>
<TestFixture>
Public Class ViewerStartTests

    ''' <summary>Writes the workspace (with the Default library embedded), starts the viewer on it and pumps.</summary>
    Public Shared Function StartViewer(ByVal workspaceXml As String, Optional ByVal seconds As Double = 0.3) As Page
        ' A fresh GUID name in the temp folder keeps each start's file apart from others.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xsw")
        System.IO.File.WriteAllText(file, workspaceXml)
        ' The viewer is pointed at the file through its file URI in the view query-string value.
        HtmlPage.Document.QueryString("view") = New Uri(file).AbsoluteUri
        Dim page As Page = ViewerHost.ViewerHost.Start()
        ' Pumping lets OnLoad commands and the first ticks run before the page is returned.
        ViewerHost.ViewerHost.Pump(seconds)
        Return page
    End Function

    ''' <summary>
    ''' Finds the first thing with the name, then the first presenter child canvas whose Tag holds
    ''' that thing's ID. First throws if either is missing, and a Tag that is not a Guid fails the
    ''' cast.
    ''' </summary>
    Public Shared Function VisualOf(ByVal page As Page, ByVal thingName As String) As Canvas
        Dim thing As IThing = page.Presenter.Application.Workspace.Environment.Things.First(Function(t) t.Name = thingName)
        Return CType(page.FindName("PresenterCanvas"), Canvas).Children.OfType(Of Canvas).First(Function(c) CType(c.Tag, Guid) = thing.ThingId)
    End Function

    ''' <summary>
    ''' Each visual is centred on its thing: left is X minus half the width, and top is Z minus half
    ''' the height. The sample file holds three things on a landscape of ARGB 255, 220, 235, 255.
    ''' </summary>
    <Test>
    Public Sub PlacesEachVisualAtItsThingsLocationOnTheLandscapeColour()
        Dim page As Page = StartViewer(File.ReadAllText(Path.Combine(TestContext.CurrentContext.TestDirectory, "default.xml")))
        For Each thing As IThing In page.Presenter.Application.Workspace.Environment.Things
            Dim visual As Canvas = VisualOf(page, thing.Name)
            Assert.That(Canvas.GetLeft(visual), [Is].EqualTo(thing.Location.X - visual.Width / 2), thing.Name)
            Assert.That(Canvas.GetTop(visual), [Is].EqualTo(thing.Location.Z - visual.Height / 2), thing.Name)
        Next
        Assert.That(page.Presenter.Application.Workspace.Environment.Things.Count, [Is].EqualTo(3))
        Dim background = CType(CType(page.FindName("PresenterCanvas"), Canvas).Background, Media.SolidColorBrush).Color
        Assert.That({background.A, background.R, background.G, background.B}, [Is].EqualTo({255, 220, 235, 255}))
    End Sub

End Class

<TestFixture>
Public Class LibraryTests

    ''' <summary>
    ''' Off carries nested markup and a VisualSilverlight value that is not well-formed XML, and
    ''' On's Xaml is not markup at all. A round trip must keep all of these as text.
    ''' </summary>
    Private Shared Function NewLibrary(ByVal name As String) As Library
        Dim result As New Library With {.Name = name, .Description = "d " & name, .Author = "a", .WebSite = "http://example.invalid/"}
        Dim item As New LibraryItem With {.Name = "Lamp", .DefaultState = "Off"}
        item.States.Add(New LibraryItemState With {.Name = "Off", .Xaml = "<Canvas Width=""10"" Height=""20""><abrv /><RWH Canvas.Left=""2"" /></Canvas>", .VisualSilverlight = "<x visualtext= />"})
        item.States.Add(New LibraryItemState With {.Name = "On", .Xaml = "not markup < at all"})
        result.Items.Add(item)
        Return result
    End Function

    ''' <summary>
    ''' Compares the ID, the four text fields, item names with their default states in order, and
    ''' every state's name, Xaml and VisualSilverlight across all items.
    ''' </summary>
    Private Shared Sub AssertSame(ByVal expected As Library, ByVal actual As Library)
        Assert.That(actual.ID, [Is].EqualTo(expected.ID))
        Assert.That({actual.Name, actual.Description, actual.Author, actual.WebSite}, [Is].EqualTo({expected.Name, expected.Description, expected.Author, expected.WebSite}))
        Assert.That(actual.Items.Select(Function(i) i.Name & "/" & i.DefaultState), [Is].EqualTo(expected.Items.Select(Function(i) i.Name & "/" & i.DefaultState)))
        Dim states = Function(l As Library) l.Items.SelectMany(Function(i) i.States).Select(Function(s) s.Name & "|" & s.Xaml & "|" & s.VisualSilverlight).ToArray
        Assert.That(states(actual), [Is].EqualTo(states(expected)))
    End Sub

    ''' <summary>
    ''' Reading ToXml's output back must give exactly one library, equal field by field.
    ''' </summary>
    <Test>
    Public Sub FromXmlReadsBackWhatToXmlWrote()
        Dim original As Library = NewLibrary("Lights")
        Dim read() As Library = Library.FromXml(original.ToXml)
        Assert.That(read.Length, [Is].EqualTo(1))
        AssertSame(original, read(0))
    End Sub

    ''' <summary>
    ''' Libraries inside a workspace's Libraries element are found in document order. The workspace
    ''' reader must not take them for things, and a workspace without libraries yields an empty
    ''' array, not Nothing.
    ''' </summary>
    <Test>
    Public Sub FromXmlFindsEveryLibraryEmbeddedInAWorkspaceAndNoneInAPlainOne()
        Dim first As Library = NewLibrary("One"), second As Library = NewLibrary("Two")
        Dim workspaceXml As String = "<DorlaTorDynamicVisualsWorkspace ID=""" & Guid.NewGuid.ToString & """ FrameRate=""10""><Environment DefaultViewIs3D=""False"" />" &
            "<Libraries>" & first.ToXml & second.ToXml & "</Libraries></DorlaTorDynamicVisualsWorkspace>"
        Dim read() As Library = Library.FromXml(workspaceXml)
        Assert.That(read.Length, [Is].EqualTo(2))
        AssertSame(first, read(0))
        AssertSame(second, read(1))
        Dim opened As IWorkspace = Workspace.FromXml(workspaceXml)
        Assert.That(opened.Environment.Things, [Is].Empty, "library markup must not read as things")
        Assert.That(Library.FromXml("<DorlaTorDynamicVisualsWorkspace />"), [Is].Not.Null.And.Empty)
    End Sub

End Class
