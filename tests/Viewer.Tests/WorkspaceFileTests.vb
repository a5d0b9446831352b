Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows
Imports DorlaTor.DynamicVisuals.Viewer.Libraries
Imports DorlaTor.DynamicVisuals.Viewer.Services

''' <summary>Save, Save As and Open of workspace files (.xsw), as the designer calls them.</summary>
<TestFixture>
Public Class WorkspaceFileTests
    Inherits EditingFixture

    ''' <summary>
    ''' Each call builds a new name from a fresh Guid in the temp folder, so no two tests share a
    ''' file; the files are left in place afterwards.
    ''' </summary>
    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xsw")
    End Function

    ''' <summary>A workspace using every part the file holds, built through the designer's edits.</summary>
    Private Function BuildWorkspace() As IWorkspace
        Dim ball As IThing = AddThing("Ball", "Red", "Green")
        Dim sign As IThing = AddThing("Sign", "Text")
        ' The location mixes a negative value with 1/3, a repeating fraction, so the round trip in
        ' the Open test has doubles that must come back exactly under a culture whose decimal
        ' separator is a comma.
        Fire(New SetThingLocationApplicationCommand With {.ThingName = "Sign", .Location = New Unit3D With {.X = 12.5, .Y = -0.25, .Z = 1 / 3}})
        ' The XAML has nested elements and an escaped ampersand, so saving has to carry markup
        ' inside the file unchanged.
        sign.XAML = "<Canvas Width=""20""> <TextBlock Text=""a &amp; b"" /><Rectangle /></Canvas>"
        Dim roll As IEvent = AddEvent(ball, "Roll")
        ' The four command kinds all go into the ball's Roll event; their text values contain "&"
        ' and "<", which must survive XML escaping on save and load.
        For Each command As ICommand In {New MoveThingCommand With {.Delay = 5, .Duration = 1500, .ThingId = ball.ThingId, .Point = New Unit3D With {.X = 0.1, .Y = 2, .Z = 3.75}},
                                         New SetStateCommand With {.Delay = 7, .State = "Green", .ThingId = sign.ThingId, .VisualText = "Hi & bye"},
                                         New ExecuteEventCommand With {.CommandId = Guid.NewGuid, .EventId = roll.EventId, .ThingId = ball.ThingId},
                                         New NarrateCommand With {.CommandId = Guid.NewGuid, .Duration = 900, .Text = "It <rolls>."}}
            ' Fire is the designer's edit path, so the workspace is built the same way a user
            ' would build it.
            Fire(New InsertCommandApplicationCommand With {.Command = command, .ThingId = ball.ThingId, .EventId = roll.EventId})
        Next
        Dim whenItem As IWhen = AddWhen("When green")
        Fire(New InsertConditionApplicationCommand With {.WhenId = whenItem.WhenId, .Condition = New IsThingStateCondition With {.ThingId = ball.ThingId, .State = "Green"}})
        Fire(New InsertWhenCommandApplicationCommand With {.WhenId = whenItem.WhenId, .Command = New SetStateCommand With {.State = "Text", .ThingId = sign.ThingId}})
        Fire(New SetLandscapeColorApplicationCommand With {.Color = New Color With {.A = 255, .R = 1, .G = 2, .B = 3}})
        ' Set straight on the environment rather than through Fire, so this value has no command
        ' of its own.
        App.Workspace.Environment.DefaultViewIs3D = False
        Return App.Workspace
    End Function

    <Test>
    Public Sub SaveWritesTheWorkspaceInTheShapeTheViewerReads()
        ' The same default.xml serves as the workspace to open and, through element 0 of
        ' Library.FromXml, as the library registered before opening.
        Dim xml As String = File.ReadAllText(Path.Combine(TestContext.CurrentContext.TestDirectory, "default.xml"))
        App.AddLibrary(Library.FromXml(xml)(0))
        Dim source As String = TempFile(), target As String = TempFile(), raised As New List(Of String)
        File.WriteAllText(source, xml)
        App.Open(source, Nothing)
        ' Each handler records whether the target file exists at that moment; the ByRef Boolean is
        ' left unchanged.
        AddHandler App.Saving, Sub(a As IApplication, ByRef c As Boolean) raised.Add("Saving " & File.Exists(target))
        AddHandler App.Saved, Sub(a) raised.Add("Saved " & File.Exists(target))
        App.SaveAs(target, "flags")

        ' The expected text is the source with every library element removed, written without
        ' formatting, so SaveAs must reproduce the file byte for byte except for the libraries.
        Dim expected As XElement = XElement.Load(source)
        expected.Elements(Library.ElementName).Remove()
        Assert.That(File.ReadAllText(target), [Is].EqualTo(expected.ToString(SaveOptions.DisableFormatting)))
        ' Saving runs before the file exists and Saved after it, once each and in that order.
        Assert.That(raised, [Is].EqualTo({"Saving False", "Saved True"}))
        ' SaveAs keeps both the path and the flags string it was given.
        Assert.That({App.StoragePath, App.StorageFlags}, [Is].EqualTo({target, "flags"}))
    End Sub

    <Test>
    Public Sub OpenGivesBackTheSavedWorkspaceAndClearsUndoAndRedo()
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' de-DE writes decimals with a comma, so a culture-dependent number format would break the
        ' round trip of the 12.5 and 1/3 values.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            ' Describe turns the workspace into a string before saving; it is compared with the
            ' reopened workspace below.
            Dim saved As String = Describe(BuildWorkspace())
            Dim file As String = TempFile()
            App.SaveAs(file, Nothing)
            ' Undo changes the in-memory workspace but not the file, so the reopened workspace
            ' must still match the earlier description; the one redo entry lets the check after
            ' Open show that redo is cleared too.
            App.Undo()
            Assert.That(App.RedoCount, [Is].EqualTo(1))
            App.Open(file, Nothing)
            Assert.That(Describe(App.Workspace), [Is].EqualTo(saved))
            Assert.That({App.UndoCount, App.RedoCount}, [Is].EqualTo({0, 0}))
            Assert.That(App.StoragePath, [Is].EqualTo(file))
            ' No message box means Open raised no missing-library prompt or error.
            Assert.That(MessageBox.Shown, [Is].Empty)
        Finally
            ' Restored in Finally so that a failed assertion cannot leave later tests on this
            ' thread running under de-DE.
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Test>
    Public Sub OpenWithAMissingLibraryAsksAndFetchesItOnlyOnOK()
        ' The Lamp thing is tied to a library added only to this application; after
        ' NewApplication, the saved file points at a library the new application asks for, as the
        ' prompts below show.
        Dim remote As New Library With {.Name = "Remote"}
        App.AddLibrary(remote)
        AddThing("Lamp", "Off").LibraryId = remote.ID
        Dim file As String = TempFile()
        App.SaveAs(file, Nothing)
        Dim service As New CommunityServiceDouble
        Dim opened As New List(Of Boolean)
        NewApplication()
        App.CommunityService = service
        ' Opened records its second argument for each open that completes; the failed opens below
        ' must add nothing.
        AddHandler App.Opened, Sub(a, requested) opened.Add(requested)
        Const Ask As String = "Your computer does not have a library required to open this file. Do you want DorlaTor Figure to attempt to download the required library from the Internet?"

        ' On Cancel the app shows the question and then the refusal; the service is not asked,
        ' which is why Asked ends with only two entries.
        MessageBox.Answer = MessageBoxResult.Cancel
        App.Open(file, Nothing)
        Assert.That(MessageBox.Shown, [Is].EqualTo({Ask, "DorlaTor Figure can not open the file because of a missing library."}))
        MessageBox.Shown.Clear()
        ' On OK, GetContentNow finds nothing in the empty Held list, so the second message reports
        ' that the libraries could not be located.
        MessageBox.Answer = MessageBoxResult.OK
        App.Open(file, Nothing)
        Assert.That(MessageBox.Shown, [Is].EqualTo({Ask, "All required libraries could not be located online. The file can not be opened."}))
        ' Neither failed open loads a thing or raises Opened.
        Assert.That({Things.Count, opened.Count}, [Is].EqualTo({0, 0}))

        ' With the library held, the third open asks for the same ID a second time and succeeds.
        service.Held.Add(remote)
        App.Open(file, Nothing)
        Assert.That(service.Asked, [Is].EqualTo({remote.ID, remote.ID}))
        Assert.That(Things.Single.Name, [Is].EqualTo("Lamp"))
        ' The app registers the very instance the service returned, not a copy.
        Assert.That(App.ResourceEngine.GetLibrary(remote.ID), [Is].SameAs(remote))
        Assert.That(opened, [Is].EqualTo({True}))
    End Sub

    ''' <summary>Serves GetContentNow from the libraries it holds; nothing else is called.</summary>
    Private Class CommunityServiceDouble
        Implements ICommunityService
        ''' <summary>
        ''' Held is all that GetContentNow and ContentExists can serve; Asked logs every id passed
        ''' to GetContentNow, in order.
        ''' </summary>
        Public ReadOnly Held As New List(Of Library), Asked As New List(Of Guid)

        Public Function GetContentNow(id As Guid) As Object Implements ICommunityService.GetContentNow
            Asked.Add(id)
            ' FirstOrDefault yields Nothing when no held library matches, which is the not-found
            ' answer the second open gets.
            Return Held.FirstOrDefault(Function(l) l.ID = id)
        End Function

        ''' <summary>
        ''' The members from here on only satisfy the interface: properties keep their defaults, no
        ''' event is ever raised, and the subs do nothing.
        ''' </summary>
        Public Property ServiceUri As String Implements ICommunityService.ServiceUri
        Public ReadOnly Property User As String Implements ICommunityService.User
        Public ReadOnly Property Password As Byte() Implements ICommunityService.Password
        Public ReadOnly Property IsLoggedIn As Boolean Implements ICommunityService.IsLoggedIn
        Public Event LoggedIn(sender As Object, user As String, password() As Byte) Implements ICommunityService.LoggedIn
        Public Event LoggedOut(sender As Object) Implements ICommunityService.LoggedOut
        Public Event LibraryRetrieved(sender As Object, library As Library) Implements ICommunityService.LibraryRetrieved
        Public Event RetrievingContent(sender As Object, name As String) Implements ICommunityService.RetrievingContent
        Public Event WorkspaceRetrieved(sender As Object, workspace As Workspace) Implements ICommunityService.WorkspaceRetrieved
        Public Event LibraryAdded(sender As Object, library As Library, uploadId As Guid) Implements ICommunityService.LibraryAdded
        Public Event AddingLibrary(sender As Object, library As Library) Implements ICommunityService.AddingLibrary
        Public Event AddingWorkspace(sender As Object, workspace As Workspace) Implements ICommunityService.AddingWorkspace
        Public Event WorkspaceAdded(sender As Object, workspace As Workspace, uploadId As Guid) Implements ICommunityService.WorkspaceAdded
        Public Event CommentMade(sender As Object, comment As ContentInfoComment) Implements ICommunityService.CommentMade
        Public Event Searching(sender As Object, query As String) Implements ICommunityService.Searching
        Public Event Searched(sender As Object, results() As ContentInfo) Implements ICommunityService.Searched
        Public Event CommentsRetrieved(sender As Object, contentInfo As ContentInfo, comments() As ContentInfoComment) Implements ICommunityService.CommentsRetrieved
        Public Sub Search(query As String) Implements ICommunityService.Search
        End Sub
        Public Sub GetContent(id As Guid) Implements ICommunityService.GetContent
        End Sub
        Public Sub AddLibrary(library As Library, tags() As String) Implements ICommunityService.AddLibrary
        End Sub
        Public Sub AddWorkspace(workspace As Workspace, name As String, description As String, author As String, website As String, tags() As String, resourceEngine As IResourceEngine) Implements ICommunityService.AddWorkspace
        End Sub
        Public Sub MakeComment(comment As ContentInfoComment) Implements ICommunityService.MakeComment
        End Sub
        Public Sub RateContent(content As Guid, rating As Integer) Implements ICommunityService.RateContent
        End Sub
        Public Sub GetComments(contentInfo As ContentInfo) Implements ICommunityService.GetComments
        End Sub
        ''' <summary>
        ''' Always reachable, so between the opens only the contents of Held change.
        ''' </summary>
        Public Function IsServiceReachable() As Boolean Implements ICommunityService.IsServiceReachable
            Return True
        End Function
        Public Function ContentExists(id As Guid) As Boolean Implements ICommunityService.ContentExists
            ' Checks the same list as GetContentNow, so both calls agree on what exists.
            Return Held.Any(Function(l) l.ID = id)
        End Function
        Public Sub LogIn(user As String, password() As Byte) Implements ICommunityService.LogIn
        End Sub
        Public Sub LogOut() Implements ICommunityService.LogOut
        End Sub
    End Class

End Class
