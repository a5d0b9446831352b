' Stand-in for the Silverlight plug-in's XAML parser (see README): builds the element objects that
' the viewer calls from XAML text, keeping Name (x:Name), Width, Height, Tag, Canvas.Left/Top/ZIndex,
' a TextBlock's Text and children. Unknown elements, whatever their namespace, become plain
' FrameworkElements; property elements (Owner.Property) are skipped.
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq
Imports System.Windows.Controls

Namespace System.Windows.Markup

    Public Class XamlParseException
        Inherits Exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class XamlReader

        Public Shared Function Load(ByVal xaml As String) As Object
            Dim root As XElement = Parse(xaml)
            Dim element As FrameworkElement = Create(root)
            Apply(element, root)
            Return element
        End Function

        ''' <summary>Fills an existing component (Page, App) from the XAML of its root element.</summary>
        Friend Shared Sub Fill(ByVal component As Object, ByVal xaml As String)
            Dim root As XElement = Parse(xaml)
            Dim element As FrameworkElement = TryCast(component, FrameworkElement)
            ' A component that is not a FrameworkElement, such as the Application, is left
            ' untouched, whereas Silverlight still reads its XAML, resources included.
            If element IsNot Nothing Then Apply(element, root)
        End Sub

        Private Shared Function Parse(ByVal xaml As String) As XElement
            Try
                Return XDocument.Parse(xaml).Root
            Catch ex As XmlException
                Throw New XamlParseException(ex.Message, ex)
            End Try
        End Function

        Private Shared Function Create(ByVal node As XElement) As FrameworkElement
            Select Case node.Name.LocalName
                Case "Canvas" : Return New Canvas
                Case "Grid" : Return New Grid
                Case "ListBox" : Return New ListBox
                Case "ListBoxItem" : Return New ListBoxItem
                Case "TextBlock" : Return New TextBlock
                Case "Slider" : Return New Slider
                Case "UserControl" : Return New UserControl
                Case Else : Return New FrameworkElement
            End Select
        End Function

        Private Shared Sub Apply(ByVal element As FrameworkElement, ByVal node As XElement)
            element.ElementName = node.Name.LocalName
            For Each attribute As XAttribute In node.Attributes()
                Dim value As String = attribute.Value
                Select Case attribute.Name.LocalName
                    Case "Name" : element.Name = value
                    Case "Width" : element.Width = ParseDouble(value)
                    Case "Height" : element.Height = ParseDouble(value)
                    Case "Tag" : element.Tag = value
                    Case "Text" : element.SetText(value)
                    Case "Canvas.Left" : Canvas.SetLeft(element, ParseDouble(value))
                    Case "Canvas.Top" : Canvas.SetTop(element, ParseDouble(value))
                    Case "Canvas.ZIndex" : Canvas.SetZIndex(element, CInt(ParseDouble(value)))
                End Select
            Next
            If Not node.HasElements AndAlso Not node.IsEmpty Then element.SetText(node.Value)
            For Each childNode As XElement In node.Elements()
                If Not childNode.Name.LocalName.Contains(".") Then
                    Dim child As FrameworkElement = Create(childNode)
                    Apply(child, childNode)
                    If TypeOf element Is Panel Then
                        CType(element, Panel).Children.Add(child)
                    Else
                        element.AddChild(child)
                    End If
                End If
            Next
        End Sub

        Private Shared Function ParseDouble(ByVal value As String) As Double
            Dim result As Double
            ' Text that does not parse, such as Auto, gives NaN; Silverlight also reads Auto as
            ' NaN but rejects other text with a XamlParseException.
            If Double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, result) Then Return result
            Return Double.NaN
        End Function

    End Class

End Namespace
