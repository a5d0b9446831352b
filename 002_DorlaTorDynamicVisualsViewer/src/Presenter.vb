''' <summary>
''' Turns the application's workspace into a flat list of Visual objects, one per thing, and
''' rebuilds that list on a 100 ms dispatcher timer that the constructor starts. Assigning
''' Application turns its undo off and rebuilds at once, and each rebuild is bracketed by Updating
''' and Updated. ProcessOnLoadEvents fires an execute command for every event named onload, in any
''' case.
''' </summary>
Public Class Presenter

    Implements IPresenter

    Public Event Updated(ByVal sender As Object) Implements IPresenter.Updated
    Public Event Updating(ByVal sender As Object) Implements IPresenter.Updating
    Public Event InitializedView(ByVal sender As Object) Implements IPresenter.InitializedView
    Public Event InitializingView(ByVal sender As Object) Implements IPresenter.InitializingView

    Private WithEvents _Application As IApplication
    Private _Visuals As New List(Of IVisual)
    Private WithEvents _Timer As System.Windows.Threading.DispatcherTimer

    Public Property Application() As IApplication Implements IPresenter.Application
        Get
            Return _Application
        End Get
        Set(ByVal value As IApplication)
            _Application = value
            ' Assigning Nothing skips the rebuild, so the old visuals stay until the next tick
            ' clears them.
            If _Application IsNot Nothing Then
                _Application.IsUndoEnabled = False
                RefreshVisuals()
            End If
        End Set
    End Property

    Public ReadOnly Property Visuals() As System.Collections.Generic.List(Of IVisual) Implements IPresenter.Visuals
        Get
            ' The same list instance is cleared and refilled in place, so callers holding it see
            ' its contents replaced, and any Visual they hooked is discarded, on each tick.
            Return _Visuals
        End Get
    End Property

    Private Sub RefreshVisuals()
        RaiseEvent Updating(Me)
        _Visuals.Clear()
        If _Application IsNot Nothing Then
            If _Application.Workspace.Environment.Things.Count > 0 Then
                For Each thing As IThing In _Application.Workspace.Environment.Things
                    ' Only RepresentId is set and Model stays Nothing; with three things, the list
                    ' ends up with three new Visuals in enumeration order.
                    Dim Visual As New Visual
                    Visual.RepresentId = thing.ThingId()
                    _Visuals.Add(Visual)
                Next
            End If
        End If
        RaiseEvent Updated(Me)
    End Sub

    Public Sub VisualClicked(ByVal id As System.Guid) Implements IPresenter.VisualClicked

    End Sub

    Public Sub VisualDoubleClicked(ByVal id As System.Guid) Implements IPresenter.VisualDoubleClicked

    End Sub

    Private Sub _Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Timer.Tick
        RefreshVisuals()
    End Sub

    Public Sub ProcessOnLoadEvents() Implements IPresenter.ProcessOnLoadEvents
        ' Application must be assigned first, because _Application is dereferenced here without a
        ' check.
        If _Application.Workspace.Environment.Things.Count > 0 Then
            For Each thing As IThing In _Application.Workspace.Environment.Things
                If thing.Events.Count > 0 Then
                    For Each evnt As IEvent In thing.Events
                        ' The match ignores case only: OnLoad and ONLOAD fire, but on_load does
                        ' not.
                        If evnt.Name.ToLower = "onload" Then
                            Dim cmd As New ExecuteEventCommand
                            cmd.CommandId = Guid.NewGuid
                            cmd.EventId = evnt.EventId
                            cmd.ThingId = thing.ThingId
                            _Application.CommandEngine.FireCommand(cmd)
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Public Sub InitializeView() Implements IPresenter.InitializeView

        RaiseEvent InitializingView(Me)
        RaiseEvent InitializedView(Me)

    End Sub

    Public Sub New()

        ' TimeSpan(days, hours, minutes, seconds, milliseconds) gives 100 ms, which is about ten
        ' rebuilds a second, starting even before Application is set.
        _Timer = New System.Windows.Threading.DispatcherTimer With {.Interval = New TimeSpan(0, 0, 0, 0, 100)}
        _Timer.Start()

    End Sub

End Class
