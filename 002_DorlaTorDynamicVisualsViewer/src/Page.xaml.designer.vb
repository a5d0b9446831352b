Option Strict On
Option Explicit On


Partial Public Class Page
    Inherits Global.System.Windows.Controls.UserControl

    '''<summary>
    '''MainGrid control.
    '''</summary>
    Friend WithEvents MainGrid As Global.System.Windows.Controls.Grid

    '''<summary>
    '''PresenterCanvas control.
    '''</summary>
    Friend WithEvents PresenterCanvas As Global.System.Windows.Controls.Canvas

    '''<summary>
    '''EventsList control.
    '''</summary>
    Friend WithEvents EventsList As Global.System.Windows.Controls.ListBox

    '''<summary>
    '''NarrationBox control.
    '''</summary>
    Friend WithEvents NarrationBox As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ToolboxGrid control.
    '''</summary>
    Friend WithEvents ToolboxGrid As Global.System.Windows.Controls.Grid

    '''<summary>
    '''ScaleSlider control.
    '''</summary>
    Friend WithEvents ScaleSlider As Global.System.Windows.Controls.Slider

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Dynamic%20Visuals%20Viewer;component/Page.xaml", Global.System.UriKind.Relative))
        Me.MainGrid = CType(Me.FindName("MainGrid"),Global.System.Windows.Controls.Grid)
        Me.PresenterCanvas = CType(Me.FindName("PresenterCanvas"),Global.System.Windows.Controls.Canvas)
        Me.EventsList = CType(Me.FindName("EventsList"),Global.System.Windows.Controls.ListBox)
        Me.NarrationBox = CType(Me.FindName("NarrationBox"),Global.System.Windows.Controls.TextBlock)
        Me.ToolboxGrid = CType(Me.FindName("ToolboxGrid"),Global.System.Windows.Controls.Grid)
        Me.ScaleSlider = CType(Me.FindName("ScaleSlider"),Global.System.Windows.Controls.Slider)
    End Sub
End Class
