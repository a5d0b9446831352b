' Short-backed codes for the two kinds of community content, library and workspace.
Namespace Services
Public Enum ContentTypes As Short
    Library = 1
    Workspace = 2
End Enum
End Namespace
