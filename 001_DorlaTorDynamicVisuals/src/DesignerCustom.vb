' Adds event-bindable menu, tab, label and canvas fields to the designer window class and works
' out the toolbox root folder path from a user setting. A setting holding a colon is used as
' given, and any other value is placed under the per-user application data folder.
Imports System.Windows.Ink
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Shapes

''' <summary>Interaction logic for Designer.xaml</summary>
Partial Public Class DesignerWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' WithEvents lets procedures in this class attach to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents MoveHereTitle As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere025Sec As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere05Sec As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere1Sec As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere3Sec As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere5Sec As System.Windows.Controls.MenuItem
    Friend WithEvents MoveHere10Sec As System.Windows.Controls.MenuItem
    Friend WithEvents EnvironmentTab As System.Windows.Controls.TabItem
    Friend WithEvents CommunityTab As System.Windows.Controls.TabItem
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents Layer_1 As System.Windows.Controls.Canvas
    Friend WithEvents Label3 As System.Windows.Controls.Label
End Class

Public Class LibraryFolder
    Public Shared Function GetPath() As String
        Dim s As String = ""
        ' A colon is taken to mean a full path with a drive letter, such as one starting with C:,
        ' so the setting is returned unchanged.
        If My.Settings.ToolboxRootFolder.Contains(":") Then 'if using a custom path
            s = My.Settings.ToolboxRootFolder
        Else
            ' A relative name such as Toolbox becomes the application data folder, a backslash and
            ' Toolbox; an empty setting leaves a trailing backslash.
            s = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Settings.ToolboxRootFolder
        End If
        Return s
    End Function
End Class
