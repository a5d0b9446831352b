Imports System.Collections
Imports System.Globalization
Imports System.Windows
Imports DorlaTor.DynamicVisuals.Viewer.Libraries

''' <summary>The designer's editing, saving and opening, through the calls it makes: IApplication and ApplicationEngine.FireCommand.</summary>
Public MustInherit Class EditingFixture

    Protected App As DynamicVisualsApplication
    Protected ReadOnly LibraryId As Guid = Guid.NewGuid

    <SetUp>
    Public Sub NewApplication()
        App = New DynamicVisualsApplication With {.ResourceEngine = New SilverlightResourceEngine}
        App.AddLibrary(New Library With {.ID = LibraryId, .Name = "Shapes"})
        Fire(New NewWorkspaceApplicationCommand)
        MessageBox.Shown.Clear()
    End Sub

    Protected Sub Fire(ByVal command As IApplicationCommand)
        command.CommandId = Guid.NewGuid
        App.ApplicationEngine.FireCommand(command)
    End Sub

    Protected Function Things() As List(Of IThing)
        Return App.Workspace.Environment.Things
    End Function

    Protected Function AddThing(ByVal name As String, ParamArray states() As String) As IThing
        Fire(New InsertThingApplicationCommand With {.ThingName = name, .Location = New Unit3D With {.X = 10, .Z = 20}, .State = states(0),
                                                     .LibraryItemName = "Ball", .LibraryId = LibraryId, .States = states})
        Return Things.Last
    End Function

    Protected Function AddEvent(ByVal thing As IThing, ByVal name As String) As IEvent
        Fire(New InsertEventApplicationCommand With {.ThingId = thing.ThingId, .Event = name})
        Return thing.Events.Last
    End Function

    Protected Function AddWhen(ByVal name As String) As IWhen
        Fire(New InsertWhenApplicationCommand With {.WhenName = name})
        Return App.Workspace.Whens.Last
    End Function

    ''' <summary>Every value the workspace holds, as text, members in declaration order.</summary>
    Protected Shared Function Describe(ByVal value As Object) As String
        If value Is Nothing OrElse TypeOf value Is String OrElse TypeOf value Is Guid OrElse value.GetType.IsPrimitive Then
            Return String.Format(CultureInfo.InvariantCulture, "{0}", value)
        End If
        If TypeOf value Is IEnumerable Then Return "[" & String.Join(",", CType(value, IEnumerable).Cast(Of Object).Select(AddressOf Describe)) & "]"
        Return value.GetType.Name & "{" & String.Join(";",
            value.GetType.GetProperties.Select(Function(p) p.Name & "=" & Describe(p.GetValue(value))).Concat(
            value.GetType.GetFields.Select(Function(f) f.Name & "=" & Describe(f.GetValue(value))))) & "}"
    End Function

End Class
