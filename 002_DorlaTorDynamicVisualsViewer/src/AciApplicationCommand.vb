''' <summary>
''' Each Name below is the key matched by a Case label in ApplicationEngine.FireCommand, which
''' then casts to this class, so changing a Name or its class breaks that pairing.
''' </summary>
Public Class BringSelectionForwardApplicationCommand
    Implements IApplicationCommand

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
    ''' <summary>
    ''' Passed to Application.ClipboardCopy unchanged, and its meaning is defined there.
    ''' </summary>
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
    ''' This is the value passed to Application.DeleteCommand. It is distinct from CommandId,
    ''' which FireCommand never reads.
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
    ''' <summary>
    ''' Takes no arguments because the model acts on its current selection.
    ''' </summary>
    Property Name As String = "DeleteSelection" Implements IApplicationCommand.Name

End Class

Public Class DeleteStateApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "DeleteState" Implements IApplicationCommand.Name
    ''' <summary>
    ''' The thing is identified by name here, while DeleteThing uses a Guid.
    ''' </summary>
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
    ''' <summary>
    ''' Shares its property name with DeleteCommandApplicationCommand, but FireCommand routes it
    ''' to Application.DeleteWhenCommand.
    ''' </summary>
    Property DeleteCommandId As Guid

End Class

Public Class InsertCommandApplicationCommand
    Implements IApplicationCommand

    Property CommandId As Guid Implements IApplicationCommand.CommandId
    Property Name As String = "InsertCommand" Implements IApplicationCommand.Name
    Property Command As ICommand
    Property ThingId As Guid
    Property EventId As Guid
    ''' <summary>
    ''' -1 is the value passed on when the caller sets no position, and how it is read is up to
    ''' Application.InsertCommand.
    ''' </summary>
    Property InsertIndex As Integer = -1

End Class

Public Class InsertConditionApplicationCommand
    Implements IApplicationCommand

    ''' <summary>
    ''' Only this command gets a fresh CommandId on construction, while the others keep whatever
    ''' the caller assigns.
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
    ''' Brackets escape the Event keyword so it can be used as a property name.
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
    Property ThingName As String
    Property Location As Unit3D
    Property Size As Unit3D
    Property State As String
    Property LibraryItemName As String
    Property LibraryId As Guid
    ''' <summary>
    ''' FireCommand passes States before InsertIndex, matching Application.InsertThing's
    ''' parameter order rather than this declaration order.
    ''' </summary>
    Property InsertIndex As Integer = -1
    Property States As String()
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
    ''' Typed as Object and handed to Application.MakeSelection as is, and FireCommand reports
    ''' it as not changing things.
    ''' </summary>
    Property Selection As Object

End Class
