Imports System.IO
Imports System.Xml

Namespace Libraries

    ''' <summary>
    ''' A named set of visual items. Its XML element is DorlaTorDynamicVisualsLibrary, alone in a
    ''' library file (.xswl) or embedded in a published workspace.
    ''' </summary>
    Public Class Library

        Public Const ElementName As String = "DorlaTorDynamicVisualsLibrary"

        Public Property ID As Guid = Guid.NewGuid
        Public Property Name As String = ""
        Public Property Description As String = ""
        Public Property Author As String = ""
        Public Property WebSite As String = ""
        Public Property Items As New List(Of LibraryItem)

        Public Function ToXml() As String
            Return ToXElement().ToString(SaveOptions.DisableFormatting)
        End Function

        Friend Function ToXElement() As XElement
            Dim libraryElement As New XElement(ElementName,
                New XAttribute("ID", ID), New XAttribute("Name", If(Name, "")),
                New XAttribute("Description", If(Description, "")), New XAttribute("Author", If(Author, "")),
                New XAttribute("WebSite", If(WebSite, "")))
            For Each item As LibraryItem In Items
                Dim itemElement As New XElement("Item", New XAttribute("Name", If(item.Name, "")),
                                                New XAttribute("DefaultState", If(item.DefaultState, "")))
                For Each state As LibraryItemState In item.States
                    itemElement.Add(New XElement("ItemState", New XAttribute("Name", If(state.Name, "")),
                                                 Workspace.MarkupElement("Xaml", state.Xaml),
                                                 New XElement("VisualSilverlight", If(state.VisualSilverlight, ""))))
                Next
                libraryElement.Add(itemElement)
            Next
            Return libraryElement
        End Function

        ''' <summary>
        ''' Every library element in the document, whether the document is a library file or a
        ''' workspace that embeds its libraries. An empty array when there is none or the document
        ''' does not parse (Workspace.FromXml reports that one as corrupted).
        ''' </summary>
        Public Shared Function FromXml(ByVal xml As String) As Library()
            Dim result As New List(Of Library)
            Dim doc As XDocument
            Try
                doc = XDocument.Load(XmlReader.Create(New StringReader(xml)))
            Catch ex As XmlException
                Return result.ToArray
            End Try
            For Each libraryElement As XElement In doc.Descendants(ElementName)
                Dim newLibrary As New Library With {
                    .ID = New Guid(libraryElement.Attribute("ID").Value),
                    .Name = CStr(libraryElement.Attribute("Name")),
                    .Description = CStr(libraryElement.Attribute("Description")),
                    .Author = CStr(libraryElement.Attribute("Author")),
                    .WebSite = CStr(libraryElement.Attribute("WebSite"))}
                For Each itemElement As XElement In libraryElement.Elements("Item")
                    Dim item As New LibraryItem With {.Name = CStr(itemElement.Attribute("Name")),
                                                      .DefaultState = CStr(itemElement.Attribute("DefaultState"))}
                    For Each stateElement As XElement In itemElement.Elements("ItemState")
                        item.States.Add(New LibraryItemState With {
                            .Name = CStr(stateElement.Attribute("Name")),
                            .Xaml = Workspace.InnerXml(stateElement.Element("Xaml")),
                            .VisualSilverlight = CStr(stateElement.Element("VisualSilverlight"))})
                    Next
                    newLibrary.Items.Add(item)
                Next
                result.Add(newLibrary)
            Next
            Return result.ToArray
        End Function

    End Class

    ''' <summary>
    ''' One visual of a library, shown in one of its named states.
    ''' </summary>
    Public Class LibraryItem
        Public Property Name As String = ""
        Public Property DefaultState As String = ""
        Public Property States As New List(Of LibraryItemState)
    End Class

    ''' <summary>
    ''' A state's visual: XAML (a Canvas) for the WPF and Silverlight visuals, and the Silverlight
    ''' markup string that GetVisualSilverlight hands out.
    ''' </summary>
    Public Class LibraryItemState
        Public Property Name As String = ""
        Public Property Xaml As String = ""
        Public Property VisualSilverlight As String = ""
    End Class

End Namespace
