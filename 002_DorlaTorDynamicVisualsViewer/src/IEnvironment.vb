''' <summary>
''' Holds a scene's landscape, things and camera, plus whether it opens in 3D.
''' </summary>
Public Interface IEnvironment
    Property EnvironmentId As Guid
    Property Landscape As ILandscape
    Property Things As List(Of IThing)
    Property Camera As ICamera
    Property DefaultViewIs3D As Boolean
End Interface
