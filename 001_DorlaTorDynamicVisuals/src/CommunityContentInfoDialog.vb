''' <summary>
''' A modal dialog that edits a ContentInfo in place: assigning ContentInfo copies its Name,
''' Description, Author and WebSite into the text boxes, and OK writes the boxes back into that same
''' object before closing. Assign the object before showing the dialog; assigning Nothing leaves the
''' boxes unchanged.
''' </summary>
Public Class CommunityContentInfoDialog
    Private _ContentInfo As ContentInfo

    Public Sub New()
        InitializeComponent()

    End Sub

    Public Property ContentInfo As ContentInfo
        Get
            Return _ContentInfo
        End Get
        Set(value As ContentInfo)
            _ContentInfo = value
            If _ContentInfo IsNot Nothing Then
                With _ContentInfo
                    NameTextBox.Text = .Name
                    DescriptionTextBox.Text = .Description
                    AuthorTextBox.Text = .Author
                    WebSiteTextBox.Text = .WebSite

                End With
            End If
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' With no object assigned, OK still closes with DialogResult.OK but saves nothing.
        If _ContentInfo IsNot Nothing Then
            With _ContentInfo
                .Name = NameTextBox.Text
                .Description = DescriptionTextBox.Text
                .Author = AuthorTextBox.Text
                .WebSite = WebSiteTextBox.Text

            End With
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel skips the write-back, so the object keeps whatever values it had when it was
        ' assigned.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
