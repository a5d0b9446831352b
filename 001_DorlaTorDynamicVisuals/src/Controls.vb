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

    ''' <summary>A menu's items panel: a stack of items on the side given by Position.</summary>
    Public Class ToolPanel
        Inherits StackPanel
        Public Property Position As Dock
    End Class

End Namespace
