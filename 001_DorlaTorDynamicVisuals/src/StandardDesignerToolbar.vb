Imports System.Windows

Public Enum ToolbarElementTypes
    Button
    Separator
End Enum

Public Interface IToolbarElement
    ReadOnly Property Type As ToolbarElementTypes
End Interface

Public Interface IToolbarButton
    Inherits IToolbarElement
    Property Text As String
    Property IsEnabled As Boolean
    Property Command As String
    Sub HandleClick(ByVal sender As Object, ByVal e As RoutedEventArgs)
End Interface

''' <summary>
''' The designer's standard toolbar. Workspace and history buttons act on the application; the
''' others are handed to the window through CommandSelected.
''' </summary>
Public Class StandardDesignerToolbar

    ''' <summary>
    ''' Raised for every command Execute does not handle itself, carrying the command string.
    ''' </summary>
    Public Event CommandSelected(ByVal sender As Object, ByVal command As String)

    ''' <summary>
    ''' Elements hands out this list itself, so a caller's additions or removals change the toolbar.
    ''' </summary>
    Private _Elements As New List(Of IToolbarElement)

    ''' <summary>
    ''' Must be set before a click reaches one of Execute's own cases, since they all use it.
    ''' </summary>
    Public Property Application As IApplication

    Public Sub New()
        ' Each entry is "Text:Command", split at the colon, so neither part may contain one. For
        ' example, "Present:ShowPresenter" gives Text "Present" and Command "ShowPresenter", which
        ' Execute passes on through CommandSelected.
        For Each button In {"New:NewWorkspace", "Open:Open", "Save:Save", "Undo:Undo", "Redo:Redo", "Deselect:DeselectAll", "Import:ImportVisual", "Present:ShowPresenter", "About:About"}
            _Elements.Add(New ToolbarButton(Me) With {.Text = button.Split(":")(0), .Command = button.Split(":")(1), .IsEnabled = True})
        Next
    End Sub

    Public ReadOnly Property Elements As List(Of IToolbarElement)
        Get
            Return _Elements
        End Get
    End Property

    ''' <summary>
    ''' Private, yet reachable from the nested ToolbarButton, which routes each click here.
    ''' </summary>
    Private Sub Execute(ByVal command As String)
        Select Case command
            Case "NewWorkspace"
                Application.ApplicationEngine.FireCommand(New NewWorkspaceApplicationCommand With {.CommandId = Guid.NewGuid})
            Case "Open"
                Dim dialog As New System.Windows.Forms.OpenFileDialog With {.Filter = GetFilter()}
                If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Application.Open(dialog.FileName, Nothing)
                End If
            Case "Save"
                ' No storage path means the workspace has never been saved, so Save acts as Save
                ' As. Cancelling the dialog does nothing.
                If Application.StoragePath Is Nothing Then
                    Dim dialog As New System.Windows.Forms.SaveFileDialog With {.Filter = GetFilter()}
                    If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        Application.SaveAs(dialog.FileName, Nothing)
                    End If
                Else
                    Application.Save()
                End If
            Case "Undo"
                Application.Undo()
            Case "Redo"
                Application.Redo()
            Case "DeselectAll"
                ' A Nothing selection clears the current selection.
                Application.ApplicationEngine.FireCommand(New MakeSelectionApplicationCommand With {.CommandId = Guid.NewGuid, .Selection = Nothing})
            Case Else
                RaiseEvent CommandSelected(Me, command)
        End Select
    End Sub

    Private Shared Function GetFilter() As String
        ' The dialogs list only files with the workspace extension.
        Return "Workspace|*." & FileExtensionHelper.GetFileExtension()
    End Function

    Private Class ToolbarButton
        Implements IToolbarButton

        Private ReadOnly _Owner As StandardDesignerToolbar

        Public Sub New(ByVal owner As StandardDesignerToolbar)
            _Owner = owner
        End Sub

        Public ReadOnly Property Type As ToolbarElementTypes Implements IToolbarElement.Type
            Get
                Return ToolbarElementTypes.Button
            End Get
        End Property

        Public Property Text As String Implements IToolbarButton.Text
        Public Property IsEnabled As Boolean Implements IToolbarButton.IsEnabled
        Public Property Command As String Implements IToolbarButton.Command

        Public Sub HandleClick(ByVal sender As Object, ByVal e As RoutedEventArgs) Implements IToolbarButton.HandleClick
            ' sender and e are ignored; only the button's Command string decides what runs.
            _Owner.Execute(Command)
        End Sub
    End Class

End Class
