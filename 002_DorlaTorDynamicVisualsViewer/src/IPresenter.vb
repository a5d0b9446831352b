''' <summary>
''' Exposes an application's visuals, takes clicks by the Guid of the clicked visual, and declares
''' paired before/after events for updating and for view initialization.
''' </summary>
Public Interface IPresenter
    Event Updating(sender As Object)
    Event Updated(sender As Object)
    Event InitializingView(sender As Object)
    Event InitializedView(sender As Object)
    Property Application As IApplication
    ReadOnly Property Visuals As List(Of IVisual)
    Sub VisualClicked(id As Guid)
    Sub VisualDoubleClicked(id As Guid)
    Sub InitializeView()
    Sub ProcessOnLoadEvents()
End Interface
