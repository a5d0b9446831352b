''' <summary>
''' Dialog that lets the user pick one library from a supplied list. The caller sets Libraries
''' before showing it, which binds the combo box to show each Name and carry each ID. OK finds the
''' library whose ID matches the selection and stores it in Library, while Cancel leaves Library as
''' it was.
''' </summary>
Public Class LibraryPickerDialog

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private _Libraries() As Libraries.Library
    Public Property Libraries() As Libraries.Library()
        Get
            Return _Libraries
        End Get
        Set(ByVal value As Libraries.Library())
            _Libraries = value
            ' Assigning Nothing keeps the combo box's earlier binding.
            If _Libraries IsNot Nothing Then
                LibraryComboBox.DataSource = _Libraries
                LibraryComboBox.DisplayMember = "Name"
                LibraryComboBox.ValueMember = "ID"
            End If
        End Set
    End Property
    Private _Library As Libraries.Library
    Public Property Library() As Libraries.Library
        Get
            Return _Library
        End Get
        Set(ByVal value As Libraries.Library)
            _Library = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Libraries must already be set here. The loop does not stop at a match, so with duplicate
        ' IDs the last match wins, and with no match Library keeps its previous value.
        For Each [lib] As Libraries.Library In _Libraries
            ' SelectedValue holds the selected item's ID because ValueMember is ID.
            If [lib].ID = CType(LibraryComboBox.SelectedValue, Guid) Then
                _Library = [lib]
            End If
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
