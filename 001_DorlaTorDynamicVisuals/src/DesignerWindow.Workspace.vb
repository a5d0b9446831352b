Imports System.Windows

''' <summary>
''' The workspace buttons of the left panel. The application holds one workspace: a new one
''' replaces it, and a copy is opened in its place.
''' </summary>
Partial Public Class DesignerWindow

    Private Sub AddWorkspaceButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        _Application.ApplicationEngine.FireCommand(New NewWorkspaceApplicationCommand With {.CommandId = Guid.NewGuid})
    End Sub

    Private Sub DeleteWorkspaceButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If MsgBox("Delete the workspace?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            _Application.ApplicationEngine.FireCommand(New NewWorkspaceApplicationCommand With {.CommandId = Guid.NewGuid})
        End If
    End Sub

    Private Sub CopyWorkspaceButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim copy As IWorkspace = EntityCopier.CopyWorkspace(_Application.Workspace)
        copy.WorkspaceId = Guid.NewGuid
        _Application.OpenCommunityWorkspace(copy)
    End Sub

End Class
