''' <summary>
''' A dialog that carries a workspace and an upload id set by the caller. OK and Cancel only set
''' DialogResult and close, while the link opens a page for the upload.
''' </summary>
Public Class CommunityWorkspaceDialog
    Private _Workspace As IWorkspace
    Private _UploadId As Guid

    Public Property Workspace As IWorkspace
        Get
            Return _Workspace
        End Get
        Set(value As IWorkspace)
            _Workspace = value
        End Set
    End Property

    Public Property UploadId As Guid
        Get
            Return _UploadId
        End Get
        Set(value As Guid)
            _UploadId = value
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ViewVisualLinkLabel_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ViewVisualLinkLabel.LinkClicked
        ' The URL is the ViewWorkspaceOnlineUrl setting plus "?id=" and the Guid in its default
        ' hyphenated hex form, which needs no escaping, and the shell opens it.
        Process.Start(My.Settings.ViewWorkspaceOnlineUrl & "?id=" & _UploadId.ToString)
    End Sub
End Class
