''' <summary>
''' Holds rotation entries for the workspace: the constructor creates an empty Rotations list,
''' Interval is a plain stored value with no timer behind it, and CreateRotation adds nothing to the
''' list.
''' </summary>
Public Class RotateEngine
    Implements IRotateEngine

    Public Property Interval As Integer Implements IRotateEngine.Interval
    Public Sub New()
        _Rotations = New List(Of IRotation)
    End Sub


    Public Property Rotations As List(Of IRotation) Implements IRotateEngine.Rotations

    Public Property Workspace As IWorkspace Implements IRotateEngine.Workspace

    Public Function CreateRotation(thingId As System.Guid, duration As Integer, startVector As Vector3D, endVector As Vector3D, directionVector As Vector3D) As System.Guid Implements IRotateEngine.CreateRotation

    End Function


End Class
