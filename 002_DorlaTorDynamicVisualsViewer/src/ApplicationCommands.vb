' Defines one request class per editing action, each implementing IApplicationCommand and holding
' only data, with no logic of its own. In every class, CommandId and Name come from the interface,
' and the other properties carry the arguments that action needs. Name defaults to the class name
' without its ApplicationCommand suffix, so a consumer can branch on that string as well as on the
' runtime type. Nothing here checks which properties are filled in; setting and reading them
' correctly is left to the code that builds and processes each command.
Imports System.Windows.Media

''' <summary>
''' This class addresses a thing by its Guid ThingId, as do DeleteThing, InsertCommand and
''' InsertEvent. The location and state commands below use the string ThingName instead, so a caller
''' must supply whichever key the class declares.
''' </summary>
Public Class RenameThingApplicationCommand
    Implements IApplicationCommand

    ''' <summary>
    ''' CommandId identifies this request itself, not the item it acts on, and nothing in this class
    ''' assigns it at construction.
    ''' </summary>
    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    ''' <summary>
    ''' Name is read-write, so this string is only an initial value that a caller may replace.
    ''' </summary>
    Public Property Name As String = "RenameThing" Implements IApplicationCommand.Name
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
    ''' <summary>
    ''' Flags is typed Object, so any value fits and the reader must cast it to whatever it expects;
    ''' the clipboard commands further down declare Flags the same way.
    ''' </summary>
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
    ''' <summary>
    ''' Like Selection and SubSubSelection, this is typed Object, so its shape is fixed only by the
    ''' code that fills and reads it.
    ''' </summary>
    Public Property SubSelection As Object
End Class

''' <summary>
''' This class carries no target, only its identity, so the items it affects must come from state
''' outside the command. The same holds for SendSelectionBackward, BringSelectionForward,
''' BringSelectionToFront and DeleteSelection.
''' </summary>
Public Class SendSelectionToBackApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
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
    ''' WayPointCommandId is a second Guid, separate from CommandId: CommandId names this request
    ''' and WayPointCommandId names the item whose location changes.
    ''' </summary>
    Public Property WayPointCommandId As System.Guid
    ''' <summary>
    ''' Location uses the same Unit3D type as InsertThing's Location and Size, so values can pass
    ''' between these commands unchanged.
    ''' </summary>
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
    ''' <summary>
    ''' State is a plain string, and DeleteState and InsertState identify a state the same way: by
    ''' ThingName plus State, with no Guid.
    ''' </summary>
    Public Property State As String
End Class

Public Class MakeSubSubSelectionApplicationCommand
    Implements IApplicationCommand

    Public Property CommandId As System.Guid Implements IApplicationCommand.CommandId
    Public Property Name As String = "MakeSubSubSelection" Implements IApplicationCommand.Name
    Public Property SubSubSelection As Object
End Class

Public Class BringSelectionForwardApplicationCommand
    Implements IApplicationCommand

    ''' <summary>
    ''' Visual Basic makes a class property without an access modifier Public, so these properties
    ''' and the ones below are as visible as the explicitly Public ones above.
    ''' </summary>
    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "BringSelectionForward" Implements IApplicationCommand.Name

End Class

Public Class BringSelectionToFrontApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "BringSelectionToFront" Implements IApplicationCommand.Name

End Class

Public Class ClipboardCopyApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "ClipboardCopy" Implements IApplicationCommand.Name
    Property Flags As Object

End Class

Public Class ClipboardCutApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "ClipboardCut" Implements IApplicationCommand.Name
    Property Flags As Object

End Class

Public Class ClipboardPasteApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "ClipboardPaste" Implements IApplicationCommand.Name
    Property Flags As Object

End Class

Public Class DeleteCommandApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteCommand" Implements IApplicationCommand.Name
    ''' <summary>
    ''' DeleteCommandId names the command to remove and is distinct from CommandId, which identifies
    ''' this delete request. DeleteWhenCommand keeps the same pair of Guids.
    ''' </summary>
    Property DeleteCommandId As Guid

End Class

Public Class DeleteConditionApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteCondition" Implements IApplicationCommand.Name
    Property ConditionId As Guid

End Class

Public Class DeleteEventApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteEvent" Implements IApplicationCommand.Name
    Property EventId As Guid

End Class

Public Class DeleteSelectionApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteSelection" Implements IApplicationCommand.Name

End Class

Public Class DeleteStateApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteState" Implements IApplicationCommand.Name
    Property ThingName As String
    Property State As String

End Class

Public Class DeleteThingApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteThing" Implements IApplicationCommand.Name
    Property ThingId As Guid

End Class

Public Class DeleteWhenApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteWhen" Implements IApplicationCommand.Name
    Property WhenId As Guid

End Class

Public Class DeleteWhenCommandApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteWhenCommand" Implements IApplicationCommand.Name
    Property DeleteCommandId As Guid

End Class

Public Class InsertCommandApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertCommand" Implements IApplicationCommand.Name
    ''' <summary>
    ''' Command is an ICommand object carried whole inside this request. ThingId and EventId
    ''' together give the place it goes, where InsertWhenCommand gives only a WhenId.
    ''' </summary>
    Property Command As ICommand
    Property ThingId As Guid
    Property EventId As Guid
    ''' <summary>
    ''' The index defaults to -1, which is never a valid zero-based position, so a handler can tell
    ''' an index left unset from an explicit insert at position 0. The other insert commands use the
    ''' same default.
    ''' </summary>
    Property InsertIndex As Integer = -1

End Class

Public Class InsertConditionApplicationCommand
    Implements IApplicationCommand

    ''' <summary>
    ''' This is the only class here whose CommandId gets a value on construction: each new instance
    ''' calls Guid.NewGuid and receives a distinct id. A caller that assigns CommandId afterwards
    ''' replaces it.
    ''' </summary>
    Property CommandId As Guid = Guid.NewGuid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertCondition" Implements IApplicationCommand.Name
    Property WhenId As Guid
    Property Condition As ICondition
    Property InsertIndex As Integer = -1

End Class

Public Class InsertEventApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertEvent" Implements IApplicationCommand.Name
    Property ThingId As Guid
    ''' <summary>
    ''' Event is a Visual Basic keyword, so the brackets are needed to use it as a property name;
    ''' callers still write cmd.Event.
    ''' </summary>
    Property [Event] As String
    Property InsertIndex As Integer = -1

End Class

Public Class InsertStateApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertState" Implements IApplicationCommand.Name
    Property ThingName As String
    Property State As String
    Property InsertIndex As Integer = -1

End Class

Public Class InsertThingApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertThing" Implements IApplicationCommand.Name
    ''' <summary>
    ''' A new thing is described by its ThingName, not by a Guid, so later commands that address
    ''' things by ThingName can refer to it.
    ''' </summary>
    Property ThingName As String
    Property Location As Unit3D
    Property Size As Unit3D
    ''' <summary>
    ''' State holds a single state while States holds an array of them; both are kept side by side,
    ''' and which one a handler reads is up to that handler.
    ''' </summary>
    Property State As String
    Property LibraryItemName As String
    Property LibraryId As Guid
    Property InsertIndex As Integer = -1
    Property States As String()
    ''' <summary>
    ''' Xaml carries markup as raw text, with no parsing or checking done here.
    ''' </summary>
    Property Xaml As String

End Class

Public Class InsertWhenApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertWhen" Implements IApplicationCommand.Name
    Property InsertIndex As Integer = -1
    Property WhenName As String

End Class

Public Class InsertWhenCommandApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertWhenCommand" Implements IApplicationCommand.Name
    Property Command As ICommand
    Property WhenId As Guid
    Property InsertIndex As Integer = -1

End Class

Public Class MakeSelectionApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "MakeSelection" Implements IApplicationCommand.Name
    ''' <summary>
    ''' Selection, SubSelection and SubSubSelection each have their own command class and are all
    ''' typed Object.
    ''' </summary>
    Property Selection As Object

End Class
