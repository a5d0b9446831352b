
''' <summary>
''' Represents the definition of and actual implementation of an environment
''' in terms of contained things, a landscape and a camera.
''' </summary>
Public Class Environment
    Implements IEnvironment

    Public Property EnvironmentId As System.Guid Implements IEnvironment.EnvironmentId
    Public Property Landscape As ILandscape Implements IEnvironment.Landscape
    Public Property Things As New List(Of IThing) Implements IEnvironment.Things
    Public Property Camera As ICamera Implements IEnvironment.Camera
    Public Property DefaultViewIs3D As Boolean = True Implements IEnvironment.DefaultViewIs3D

    Public Sub New()
        ' A new environment always starts with an empty Landscape, while Camera stays Nothing
        ' until it is assigned.
        _Landscape = New Landscape
    End Sub
End Class
