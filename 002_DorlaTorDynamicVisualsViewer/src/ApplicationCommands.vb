Imports System.Windows.Media

''' <summary>
''' Each class pairs a fixed command name with its data. The Name initializer runs at
''' construction, but the property stays settable, so assigning it later changes the name the
''' command reports.
''' </summary>
Public Class RenameThingApplicationCommand
    Implements IApplicationCommand

    ''' <summary>
    ''' CommandId is never assigned in these classes, so whoever creates a command must set it.
    ''' </summary>
    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "RenameThing" Implements IApplicationCommand.Name
    ''' <summary>
    ''' Here the thing is keyed by a Guid, while SetThingLocation and SetState key it by
    ''' ThingName.
    ''' </summary>
    Public Property ThingId As Guid
    Public Property NewName As String
End Class

Public Class RenameEventApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "RenameEvent" Implements IApplicationCommand.Name
    Public Property EventId As Guid
    Public Property NewName As String
End Class

Public Class NewWorkspaceApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "NewWorkspace" Implements IApplicationCommand.Name
    Public Property Flags As Object
End Class

Public Class SetLandscapeColorApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "SetLandscapeColor" Implements IApplicationCommand.Name
    ''' <summary>
    ''' The model's own Color structure, the type of the landscape's colour.
    ''' </summary>
    Public Property Color As Color
End Class

Public Class MakeSubSelectionApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "MakeSubSelection" Implements IApplicationCommand.Name
    Public Property SubSelection As Object
End Class

Public Class SendSelectionToBackApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    ''' <summary>
    ''' This command carries no target data, so the selection it applies to must be known
    ''' wherever it is handled.
    ''' </summary>
    Public Property Name As String = "SendSelectionToBack" Implements IApplicationCommand.Name
End Class

Public Class SendSelectionBackwardApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "SendSelectionBackward" Implements IApplicationCommand.Name
End Class

Public Class SetWayPointLocationApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "SetWayPointLocation" Implements IApplicationCommand.Name
    ''' <summary>
    ''' The waypoint is keyed by a Guid, not by a name as things are in SetThingLocation.
    ''' </summary>
    Public Property WayPointCommandId As System.Guid
    Public Property Location As Unit3D
End Class

Public Class SetThingLocationApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "SetThingLocation" Implements IApplicationCommand.Name
    Public Property ThingName As String
    Public Property Location As Unit3D
End Class

Public Class SetStateApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "SetState" Implements IApplicationCommand.Name
    Public Property ThingName As String
    Public Property State As String
End Class

Public Class MakeSubSubSelectionApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "MakeSubSubSelection" Implements IApplicationCommand.Name
    Public Property SubSubSelection As Object
End Class
