' The partial WPF window moves queued visuals to their positions on a 100 ms timer, asks for
' confirmation before closing unless a flag allows closing directly, and clones the selected item
' next to itself. Each clone routine reads the current selection, uses the Canvas held in its Tag
' to size the offset, and builds a name from the library item name plus a number. It then sends an
' insert command to the application engine instead of drawing the copy itself. Position requests
' wait in a shared list that each timer tick applies and empties.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class DesignerWindow
    Inherits Window

    Private WithEvents _Toolbox As Toolbox
    Private WithEvents _ResourceEngine As IResourceEngine
    Private WithEvents _StandardDesignerToolbar As StandardDesignerToolbar
    Private _Holding As Boolean = False
    Private _Icon2DWidth = 40
    Private _Icon2DHeight = 40
    Private _LineBrush As Brush = New SolidColorBrush(Colors.Red)
    Private _WayPointWidth = 20
    Private _WayPointHeight = 20
    Private _WayPointBrush As Brush = New SolidColorBrush(Colors.Red)
    Private _EnvironmentTreeHighlightColor As SolidColorBrush = New SolidColorBrush(Colors.Yellow)
    Private _EnvironmentTreeHighlightColor2 As SolidColorBrush = New SolidColorBrush(Colors.PeachPuff)
    Private WithEvents _CommunityService As Services.ICommunityService
    ''' <summary>
    ''' This Windows Forms timer is enabled as soon as the field is created. On each tick it applies
    ''' every pending location in _UpdateUiLocations.
    ''' </summary>
    Private WithEvents _UpdateUiTimer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
    ''' <summary>
    ''' Location requests wait here until the next tick positions their canvases and removes them.
    ''' </summary>
    Private _UpdateUiLocations As New List(Of UpdateUiLocation)
    Private _Splash As SplashScreen
    Private WithEvents _SplashTimer As New System.Windows.Forms.Timer With {.Interval = 3000}
    ''' <summary>
    ''' When True, the Closing handler skips the exit prompt.
    ''' </summary>
    Private _ForceClose As Boolean = False
    Private _MouseIsInsideCanvas As Boolean = False
    Private _UndoButton As MenuItem = Nothing
    Private _RedoButton As MenuItem = Nothing
    Private _DeselectButton As MenuItem = Nothing
    Private _MenuTextColor As String = "#003366"
    Private _MenuTextHiliteColor As String = "#FFFFFF"
    Private _ToolboxHiliteBackgroundColor As String = ""
    Private _DisableMenuColor As String = "#999999"
    Private _LeftPanelWidth As Double = 120
    Private _RightPanelWidth As Double = 250
    Private _DegradeGraphicsCheckBoxBeingSet As Boolean = False
    Private _ThingStateChangeButton As Button

    Friend WithEvents Grid1 As Grid
    Friend WithEvents SideMenu As Menu
    Friend WithEvents RatingCanvas As Canvas
    Friend WithEvents ScrollViewer1 As ScrollViewer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub _UpdateUiTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _UpdateUiTimer.Tick

        If _UpdateUiLocations.Count > 0 Then

            ' Finished entries are removed only after the loop. Removing items from a List inside
            ' For Each would throw InvalidOperationException.
            Dim xDoneLocations As New List(Of UpdateUiLocation)

            For Each xLocation As UpdateUiLocation In _UpdateUiLocations
                Canvas.SetLeft(xLocation.Canvas, xLocation.X - (xLocation.Canvas.Width / 2))
                ' The visual is centred on the location: X=100 and Width=40 give Left=80, and half
                ' the height comes off Y.
                Canvas.SetTop(xLocation.Canvas, xLocation.Y - (xLocation.Canvas.Height / 2))
                xDoneLocations.Add(xLocation)
            Next

            If xDoneLocations.Count > 0 Then
                For Each xDoneLocation As UpdateUiLocation In xDoneLocations
                    _UpdateUiLocations.Remove(xDoneLocation)
                Next
            End If

        End If

    End Sub

    Private Sub DesignerWindow_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        If Not _ForceClose Then
            ' Yes leaves e.Cancel False, so the window closes. No cancels the close.
            Select Case MsgBox("Exit the application?", MsgBoxStyle.YesNo, "DorlaTor Dynamic Visuals")
                Case MsgBoxResult.Yes
                Case MsgBoxResult.No
                    e.Cancel = True
            End Select
        End If

    End Sub

#Region "EventHandlers"

    ''' <summary>
    ''' The routed-event overload lets a menu item or button call the parameterless clone directly.
    ''' </summary>
    Private Sub CloneUp(ByVal sender As Object, ByVal e As RoutedEventArgs)
        CloneUp()
    End Sub

    Private Sub CloneUp()

        ' The exact-type check only matches Thing itself. A subclass of Thing or any other IThing
        ' leaves the method doing nothing.
        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then

            Dim xThingCanvas As Canvas
            Dim xUnit As Unit3D
            Dim xThing As IThing
            Dim xNewName As String

            xThing = DirectCast(_Application.Selection, IThing)

            ' Tag must hold the item's Canvas, because that canvas's Height sets the vertical
            ' offset.
            xThingCanvas = DirectCast(xThing.Tag, Canvas)

            ' If GetThingNameIncrement returns 3 for "Tree", the new name is "Tree3".
            xNewName = xThing.LibraryItemName & GetThingNameIncrement(xThing.LibraryItemName).ToString

            xUnit = xThing.Location
            ' Z moves by one canvas height: Z=200 with Height=40 gives 160.
            xUnit.Z -= xThingCanvas.Height

            With _Application.ApplicationEngine

                Dim xCommand As InsertThingApplicationCommand
                xCommand = New InsertThingApplicationCommand
                ' Each command gets a new Guid, so every clone is a separate insert.
                xCommand.CommandId = Guid.NewGuid
                xCommand.LibraryId = xThing.LibraryId
                xCommand.LibraryItemName = xThing.LibraryItemName
                xCommand.Location = xUnit
                xCommand.State = xThing.State
                ' Library id, state, states and XAML are copied from the original, so the copy
                ' differs only in name and location.
                xCommand.States = xThing.States.ToArray
                xCommand.ThingName = xNewName
                xCommand.Xaml = xThing.XAML

                ' The engine performs the insert. No visual is created in this method.
                .FireCommand(xCommand)
            End With

        End If

    End Sub

    Private Sub CloneDown()

        ' Same exact-type check as in CloneUp.
        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then

            Dim xThingCanvas As Canvas
            Dim xUnit As Unit3D
            Dim xThing As IThing
            Dim xNewName As String

            xThing = DirectCast(_Application.Selection, IThing)

            ' The Tag's Canvas supplies the height used for the offset below.
            xThingCanvas = DirectCast(xThing.Tag, Canvas)

            xNewName = xThing.LibraryItemName & GetThingNameIncrement(xThing.LibraryItemName).ToString

            xUnit = xThing.Location
            ' Z moves the opposite way from CloneUp: Z=200 with Height=40 gives 240.
            xUnit.Z += xThingCanvas.Height

            With _Application.ApplicationEngine

                Dim xCommand As InsertThingApplicationCommand
                xCommand = New InsertThingApplicationCommand
                xCommand.CommandId = Guid.NewGuid
                xCommand.LibraryId = xThing.LibraryId
                xCommand.LibraryItemName = xThing.LibraryItemName
                xCommand.Location = xUnit
                xCommand.State = xThing.State
                xCommand.States = xThing.States.ToArray
                xCommand.ThingName = xNewName
                xCommand.Xaml = xThing.XAML

                ' The insert goes through the engine, just as in CloneUp.
                .FireCommand(xCommand)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Routed-event overload that forwards to the parameterless CloneDown.
    ''' </summary>
    Private Sub CloneDown(ByVal sender As Object, ByVal e As RoutedEventArgs)
        CloneDown()
    End Sub

    Private Sub CloneLeft()

        ' Same exact-type check as the other clone routines.
        If Not _Application.Selection Is Nothing AndAlso _Application.Selection.GetType.Equals(GetType(Thing)) Then

            Dim xThingCanvas As Canvas
            Dim xUnit As Unit3D
            Dim xThing As IThing
            Dim xNewName As String

            xThing = DirectCast(_Application.Selection, IThing)

            ' Here the canvas Width, not its Height, sets the offset.
            xThingCanvas = DirectCast(xThing.Tag, Canvas)

            xNewName = xThing.LibraryItemName & GetThingNameIncrement(xThing.LibraryItemName).ToString

            xUnit = xThing.Location
            ' X moves by one canvas width: X=100 with Width=40 gives 60.
            xUnit.X -= xThingCanvas.Width

            With _Application.ApplicationEngine

                Dim xCommand As InsertThingApplicationCommand
                xCommand = New InsertThingApplicationCommand
                xCommand.CommandId = Guid.NewGuid
                xCommand.LibraryId = xThing.LibraryId
                xCommand.LibraryItemName = xThing.LibraryItemName
                xCommand.Location = xUnit
                xCommand.State = xThing.State
                xCommand.States = xThing.States.ToArray
                xCommand.ThingName = xNewName
                xCommand.Xaml = xThing.XAML

                ' The command carries the original's library id, state and XAML, with only the
                ' name and X changed.
                .FireCommand(xCommand)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Routed-event overload that forwards to the parameterless CloneLeft.
    ''' </summary>
    Private Sub CloneLeft(ByVal sender As Object, ByVal e As RoutedEventArgs)
        CloneLeft()
    End Sub

#End Region

End Class
