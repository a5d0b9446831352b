' Lets the user pick a thing and one of its states, and turns the choice into an
' IsThingStateCondition. Application must be set before Condition, because the Condition setter
' fills the Things and States boxes from the application's workspace. Changing the thing text
' rebuilds the States list. OK replaces Condition only when a known thing and a non-empty state
' are chosen.
Option Strict On
Option Explicit On

Public Class ConditionDialog
    Sub New()
        InitializeComponent()
    End Sub

    Private _Application As IApplication

    Public Property Application() As IApplication
        Get
            Application = _Application
        End Get
        Set(ByVal value As IApplication)
            _Application = value
        End Set
    End Property

    Private _Condition As ICondition

    Public Property Condition() As ICondition
        Get
            Condition = _Condition
        End Get
        Set(ByVal value As ICondition)
            _Condition = value
            ' Assigning a condition refills the boxes straight away, so callers read the form's
            ' state from this setter.
            RefreshFields()
        End Set
    End Property

    ''' <summary>
    ''' Does nothing while Application is unset; a condition with any name other than
    ''' IsThingStateCondition's leaves both boxes as they were.
    ''' </summary>
    Private Sub RefreshFields()
        If _Application Is Nothing = False Then
            If _Condition Is Nothing = True Then
                Things.Items.Clear()
                Things.Text = ""
                States.Items.Clear()
                States.Text = ""
            Else

                Select Case _Condition.ConditionName
                    Case IsThingStateCondition.GetName
                        Things.Items.Clear()
                        If _Application.Workspace.Environment.Things.Count > 0 Then
                            For Each t As IThing In _Application.Workspace.Environment.Things
                                Things.Items.Add(t.Name)
                            Next
                        End If
                        Dim theCondition As IsThingStateCondition = CType(_Condition, IsThingStateCondition)

                        Dim theThing As IThing = EntityFinder.GetThing(_Application.Workspace, theCondition.ThingId)
                        States.Items.Clear()
                        If theCondition Is Nothing Then
                            MsgBox("LLL")
                        End If

                        If theThing Is Nothing = False Then
                            States.Items.AddRange(theThing.States.ToArray)
                            ' Things.Text is set before States.Text because assigning it raises
                            ' Things_TextChanged, which clears and refills the States list.
                            Things.Text = theThing.Name
                            States.Text = theCondition.State
                        End If

                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' If the thing is not found or no state is given, the earlier Condition is kept, yet the
    ''' result is still OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim th As IThing = EntityFinder.GetThing(_Application.Workspace, Things.Text)

        If th Is Nothing = False AndAlso States.Text <> "" Then
            Dim thingStateCondition As New IsThingStateCondition
            thingStateCondition.ThingId = th.ThingId
            thingStateCondition.State = States.Text
            _Condition = thingStateCondition
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for every edit, including text set in code, so States always lists the states of the
    ''' thing currently named; an unknown name leaves it empty.
    ''' </summary>
    Private Sub Things_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Things.TextChanged

        Dim theThing As IThing = EntityFinder.GetThing(_Application.Workspace, Things.Text)
        States.Items.Clear()

        If theThing Is Nothing = False Then
            States.Items.AddRange(theThing.States.ToArray)
        End If

    End Sub
End Class
