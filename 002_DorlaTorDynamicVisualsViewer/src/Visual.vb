''' <summary>
''' Stands for one workspace thing through its Guid, plus an untyped model and click and pointer
''' events for a view; Presenter sets only RepresentId.
''' </summary>
Public Class Visual

    Implements IVisual

    Public Event Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Implements IVisual.Clicked
    Public Event DoubleClicked(ByVal sender As Object, ByVal e As System.EventArgs) Implements IVisual.DoubleClicked
    Public Event MouseOut(ByVal sender As Object, ByVal e As System.EventArgs) Implements IVisual.MouseOut
    Public Event MouseOver(ByVal sender As Object, ByVal e As System.EventArgs) Implements IVisual.MouseOver

    Private _RepresentedId As Guid
    ''' <summary>
    ''' Typed Object with no checks; Presenter leaves it Nothing, so views must cope with a missing
    ''' model.
    ''' </summary>
    Private _Model As Object

    Public Property RepresentId() As System.Guid Implements IVisual.RepresentId
        Get
            Return _RepresentedId
        End Get
        Set(ByVal value As System.Guid)
            _RepresentedId = value
        End Set
    End Property

    Public Property Model() As Object Implements IVisual.Model
        Get
            Return _Model
        End Get
        Set(ByVal value As Object)
            _Model = value
        End Set
    End Property

End Class
