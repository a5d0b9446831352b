Imports System.Windows.Controls

''' <summary>
''' The panels that Designer.xaml places by name. Each is the plain WPF control it stands on.
''' </summary>
Namespace Controls

    ''' <summary>The top menu; the window adds the standard toolbar's buttons to it.</summary>
    Public Class StandardDesignerToolbar2
        Inherits Menu
    End Class

    Public Class EnvironmentTree
        Inherits TreeView
    End Class

    Public Class ToolBox
        Inherits StackPanel
    End Class

    Public Class PropertyGrid
        Inherits ContentControl
    End Class

    Public Class SPVColorList
        Inherits ListBox
    End Class

    Public Class SPVNarrationList
        Inherits ListBox
    End Class

    Public Class SPVStateList
        Inherits ListBox
    End Class

    Public Class DynamicsList
        Inherits ListBox
    End Class

    ''' <summary>A menu's items panel: a row when docked at the top or bottom, else a column.</summary>
    Public Class ToolPanel
        Inherits StackPanel
        Private _Position As Dock
        Public Property Position As Dock
            Get
                Return _Position
            End Get
            Set(ByVal value As Dock)
                _Position = value
                Orientation = If(value = Dock.Top OrElse value = Dock.Bottom, Orientation.Horizontal, Orientation.Vertical)
            End Set
        End Property
    End Class

End Namespace
