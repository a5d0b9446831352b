''' <summary>
''' Lets the user choose one of an IThing's states from a list. Setting either Thing or State
''' reloads the name label and list through RefreshFields, so they can be set in any order. The
''' preset state shows only once both are set. OK stores the list's current text in State, while
''' Cancel leaves State unchanged.
''' </summary>
Public Class StateDialog
    Private _Thing As IThing
    Private _State As String
    Public Property Thing() As IThing
        Get
            Return _Thing
        End Get
        Set(ByVal value As IThing)
            _Thing = value
            RefreshFields()
        End Set
    End Property
    Public Property State() As String
        Get
            Return _State
        End Get
        Set(ByVal value As String)
            _State = value
            RefreshFields()
        End Set
    End Property
    ''' <summary>
    ''' Clearing first keeps repeated setter calls from duplicating entries. With no Thing, the name
    ''' and list stay empty.
    ''' </summary>
    Private Sub RefreshFields()
        StatesList.Items.Clear()
        ThingName.Text = ""
        If _Thing IsNot Nothing Then
            ThingName.Text = _Thing.Name
            If _Thing.States.Count > 0 Then
                For Each s As String In _Thing.States
                    StatesList.Items.Add(s)
                Next
            End If
            ' This runs after the list is filled, so the preset text is applied against the loaded
            ' entries.
            If _State IsNot Nothing Then StatesList.Text = _State
        End If
    End Sub
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' The list's text is read, not a selected index.
        _State = StatesList.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
