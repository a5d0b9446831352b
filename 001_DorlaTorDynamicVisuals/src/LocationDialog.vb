''' <summary>
''' Lets the user edit a thing's X and Z position while keeping its Y. Setting Thing or
''' ThingLocation refills the text fields, so the caller sets both before showing the dialog. After
''' DialogResult.OK, the caller reads ThingLocation and MoveWaypoints. OK parses both fields, using
''' 0.0 for unparsable text, and rebuilds the location only when a thing is set.
''' </summary>
Public Class LocationDialog
    Private _Thing As IThing
    Private _ThingLocation As Unit3D
    Private _MoveWaypoints As Boolean

    Public Property Thing As IThing
        Get
            Return _Thing
        End Get
        Set(value As IThing)
            _Thing = value
            Me.RefreshFields()
        End Set
    End Property

    Public Property ThingLocation As Unit3D
        Get
            Return _ThingLocation
        End Get
        Set(value As Unit3D)
            _ThingLocation = value
            Me.RefreshFields()
        End Set
    End Property

    Public Property MoveWaypoints As Boolean
        Get
            Return _MoveWaypoints
        End Get
        Set(value As Boolean)
            _MoveWaypoints = value
        End Set
    End Property


    Private Sub RefreshFields()
        ThingName.Text = ""
        ThingX.Text = "0.0"
        ThingZ.Text = "0.0"
        If _Thing IsNot Nothing Then
            ThingName.Text = _Thing.Name
        End If
        ' The fields are filled from the location even when no thing is set, which overwrites the
        ' 0.0 defaults above.
        ThingX.Text = _ThingLocation.X.ToString
        ThingZ.Text = _ThingLocation.Z.ToString
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If _Thing IsNot Nothing Then
            Dim ValueX As Double = 0.0
            Dim ValueZ As Double = 0.0
            ' Text such as "abc" fails TryParse, so that coordinate becomes 0.0 instead of raising
            ' an error.
            If Not Double.TryParse(ThingX.Text, ValueX) Then
                ValueX = 0.0
            End If
            If Not Double.TryParse(ThingZ.Text, ValueZ) Then
                ValueZ = 0.0
            End If

            ' A new location is built with X and Z from the fields and Y kept from the old one.
            _ThingLocation = New Unit3D With {.Y = _ThingLocation.Y}
            _ThingLocation.X = ValueX
            _ThingLocation.Z = ValueZ
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This is updated each time the box changes, so it holds the checkbox state even if the dialog
    ''' is later cancelled.
    ''' </summary>
    Private Sub chkMoveWaypoints_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkMoveWaypoints.CheckedChanged
        _MoveWaypoints = chkMoveWaypoints.Checked
    End Sub
End Class
