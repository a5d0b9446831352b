''' <summary>
''' A visual with mouse events, a RepresentId Guid and an untyped Model object.
''' </summary>
Public Interface IVisual
    Event Clicked(sender As Object, e As EventArgs)
    Event DoubleClicked(sender As Object, e As EventArgs)
    Event MouseOver(sender As Object, e As EventArgs)
    Event MouseOut(sender As Object, e As EventArgs)
    Property RepresentId As Guid
    Property Model As Object

End Interface
