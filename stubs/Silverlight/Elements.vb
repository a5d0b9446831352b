' Stand-in for the Silverlight plug-in's element tree (see README): only the members the viewer
' calls. Elements keep their names, sizes, tags, positions and children; nothing is drawn.
' Mouse clicks are raised by the host and bubble from an element to its parents.
Imports System.Collections
Imports System.Windows.Media

Namespace System.Windows

    Public Class RoutedEventArgs
        Inherits EventArgs
    End Class

    Public Class UIElement
        Public Event MouseLeftButtonDown As Input.MouseButtonEventHandler
        Public Event MouseLeftButtonUp As Input.MouseButtonEventHandler

        Friend ParentElement As UIElement
        Friend ReadOnly AttachedValues As New Dictionary(Of String, Double)

        ''' <summary>Raises the click here and then on each parent, until a handler sets Handled.</summary>
        Public Sub RaiseMouseLeftButtonDown()
            Dim e As New Input.MouseButtonEventArgs
            Dim element As UIElement = Me
            While element IsNot Nothing AndAlso Not e.Handled
                element.RaiseDown(e)
                element = element.ParentElement
            End While
            element = Me
            e = New Input.MouseButtonEventArgs
            While element IsNot Nothing AndAlso Not e.Handled
                element.RaiseUp(e)
                element = element.ParentElement
            End While
        End Sub

        Private Sub RaiseDown(ByVal e As Input.MouseButtonEventArgs)
            RaiseEvent MouseLeftButtonDown(Me, e)
        End Sub

        Private Sub RaiseUp(ByVal e As Input.MouseButtonEventArgs)
            RaiseEvent MouseLeftButtonUp(Me, e)
        End Sub
    End Class

    ''' <summary>Also the plain element that unknown XAML elements become.</summary>
    Public Class FrameworkElement
        Inherits UIElement

        Public Property Name As String
        Public Property Width As Double = Double.NaN
        Public Property Height As Double = Double.NaN
        Public Property Tag As Object
        ''' <summary>The element name in the XAML it was built from.</summary>
        Public Property ElementName As String
        Friend ReadOnly Property LogicalChildren As New List(Of UIElement)

        Public ReadOnly Property Parent As UIElement
            Get
                Return ParentElement
            End Get
        End Property

        ''' <summary>
        ''' Only this element and its descendants reached through Children and Content are searched,
        ''' so ListBox items, which go to Items, are never found; Silverlight's FindName looks the
        ''' name up in the XAML namescope instead.
        ''' </summary>
        Public Function FindName(ByVal name As String) As Object
            If Me.Name = name Then Return Me
            For Each child As UIElement In LogicalChildren
                Dim element As FrameworkElement = TryCast(child, FrameworkElement)
                If element IsNot Nothing Then
                    Dim found As Object = element.FindName(name)
                    If found IsNot Nothing Then Return found
                End If
            Next
            Return Nothing
        End Function

        Friend Overridable Sub AddChild(ByVal child As UIElement)
            child.ParentElement = Me
            LogicalChildren.Add(child)
        End Sub

        Friend Overridable Sub SetText(ByVal text As String)
        End Sub
    End Class

End Namespace

Namespace System.Windows.Input

    Public Delegate Sub MouseButtonEventHandler(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

    Public Class MouseButtonEventArgs
        Inherits RoutedEventArgs
        Public Property Handled As Boolean
    End Class

End Namespace

Namespace System.Windows.Controls

    Public Class UserControl
        Inherits FrameworkElement

        Private _Content As UIElement
        Public Property Content As UIElement
            Get
                Return _Content
            End Get
            Set(ByVal value As UIElement)
                If _Content IsNot Nothing Then LogicalChildren.Remove(_Content)
                _Content = value
                If value IsNot Nothing Then MyBase.AddChild(value)
            End Set
        End Property

        Friend Overrides Sub AddChild(ByVal child As UIElement)
            Content = child
        End Sub
    End Class

    Public Class UIElementCollection
        Implements IEnumerable(Of UIElement)

        Private ReadOnly _Owner As Panel
        Friend Sub New(ByVal owner As Panel)
            _Owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _Owner.LogicalChildren.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UIElement
            Get
                Return _Owner.LogicalChildren(index)
            End Get
        End Property

        Public Sub Add(ByVal element As UIElement)
            If element.ParentElement IsNot Nothing Then Throw New InvalidOperationException("Element is already the child of another element.")
            element.ParentElement = _Owner
            _Owner.LogicalChildren.Add(element)
        End Sub

        Public Function Remove(ByVal element As UIElement) As Boolean
            If _Owner.LogicalChildren.Remove(element) Then
                element.ParentElement = Nothing
                Return True
            End If
            Return False
        End Function

        Public Function GetEnumerator() As IEnumerator(Of UIElement) Implements IEnumerable(Of UIElement).GetEnumerator
            Return _Owner.LogicalChildren.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Panel
        Inherits FrameworkElement

        Public Sub New()
            Children = New UIElementCollection(Me)
        End Sub

        Public ReadOnly Property Children As UIElementCollection
        Public Property Background As Brush
    End Class

    Public Class Grid
        Inherits Panel
    End Class

    Public Class Canvas
        Inherits Panel

        Public Shared Sub SetLeft(ByVal element As UIElement, ByVal length As Double)
            element.AttachedValues("Canvas.Left") = length
        End Sub

        Public Shared Function GetLeft(ByVal element As UIElement) As Double
            Return GetValue(element, "Canvas.Left")
        End Function

        Public Shared Sub SetTop(ByVal element As UIElement, ByVal length As Double)
            element.AttachedValues("Canvas.Top") = length
        End Sub

        Public Shared Function GetTop(ByVal element As UIElement) As Double
            Return GetValue(element, "Canvas.Top")
        End Function

        Public Shared Sub SetZIndex(ByVal element As UIElement, ByVal value As Integer)
            element.AttachedValues("Canvas.ZIndex") = value
        End Sub

        Public Shared Function GetZIndex(ByVal element As UIElement) As Integer
            Return CInt(GetValue(element, "Canvas.ZIndex"))
        End Function

        Private Shared Function GetValue(ByVal element As UIElement, ByVal name As String) As Double
            Dim value As Double = 0
            element.AttachedValues.TryGetValue(name, value)
            Return value
        End Function
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        Public Property Text As String = ""
        Friend Overrides Sub SetText(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class Slider
        Inherits FrameworkElement
        Public Property Minimum As Double
        Public Property Maximum As Double = 1
        ''' <summary>
        ''' Value is never kept between Minimum and Maximum here, unlike Silverlight's RangeBase,
        ''' which coerces it into that range.
        ''' </summary>
        Public Property Value As Double
    End Class

    Public Class ListBoxItem
        Inherits FrameworkElement
        Public Property Content As Object
    End Class

    Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

    Public Class SelectionChangedEventArgs
        Inherits RoutedEventArgs
        Public Sub New(ByVal removedItems As IList, ByVal addedItems As IList)
            Me.RemovedItems = removedItems
            Me.AddedItems = addedItems
        End Sub
        Public ReadOnly Property AddedItems As IList
        Public ReadOnly Property RemovedItems As IList
    End Class

    Public Class ListBox
        Inherits FrameworkElement

        Public Event SelectionChanged As SelectionChangedEventHandler
        Public ReadOnly Property Items As New List(Of Object)
        Private _SelectedIndex As Integer = -1

        ''' <summary>Changing the selection raises SelectionChanged, as a user's choice would.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return _SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value = _SelectedIndex Then Return
                Dim removed As New List(Of Object)
                If _SelectedIndex >= 0 AndAlso _SelectedIndex < Items.Count Then removed.Add(Items(_SelectedIndex))
                _SelectedIndex = value
                Dim added As New List(Of Object)
                If value >= 0 Then added.Add(Items(value))
                RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(removed, added))
            End Set
        End Property

        ''' <summary>
        ''' Items taken from XAML get no parent here, so their Parent stays Nothing and clicks on
        ''' them never bubble to the ListBox, unlike Silverlight, where the ListBox is their logical
        ''' parent.
        ''' </summary>
        Friend Overrides Sub AddChild(ByVal child As UIElement)
            Items.Add(child)
        End Sub
    End Class

End Namespace

Namespace System.Windows.Media

    Public Structure Color
        Public Property A As Byte
        Public Property R As Byte
        Public Property G As Byte
        Public Property B As Byte

        Public Shared Function FromArgb(ByVal a As Byte, ByVal r As Byte, ByVal g As Byte, ByVal b As Byte) As Color
            Return New Color With {.A = a, .R = r, .G = g, .B = b}
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("#{0:X2}{1:X2}{2:X2}{3:X2}", A, R, G, B)
        End Function
    End Structure

    Public NotInheritable Class Colors
        Public Shared ReadOnly Property Red As Color = Color.FromArgb(255, 255, 0, 0)
    End Class

    Public MustInherit Class Brush
    End Class

    Public Class SolidColorBrush
        Inherits Brush
        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub
        Public Property Color As Color
    End Class

End Namespace
