Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/CommunityService.asmx")>  _
        Public ReadOnly Property CommunityServiceUri() As String
            Get
                Return CType(Me("CommunityServiceUri"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Toolbox")>  _
        Public ReadOnly Property ToolboxRootFolder() As String
            Get
                Return CType(Me("ToolboxRootFolder"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public ReadOnly Property Nudge() As Double
            Get
                Return CType(Me("Nudge"), Double)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/help")>  _
        Public ReadOnly Property HelpUrl() As String
            Get
                Return CType(Me("HelpUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/feedback")>  _
        Public ReadOnly Property FeedbackUrl() As String
            Get
                Return CType(Me("FeedbackUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/")>  _
        Public ReadOnly Property OnlineCommunityUrl() As String
            Get
                Return CType(Me("OnlineCommunityUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/viewer")>  _
        Public ReadOnly Property ShareViewerUrl() As String
            Get
                Return CType(Me("ShareViewerUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/workspace")>  _
        Public ReadOnly Property ViewWorkspaceOnlineUrl() As String
            Get
                Return CType(Me("ViewWorkspaceOnlineUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/register")>  _
        Public ReadOnly Property NewCommunityUserUrl() As String
            Get
                Return CType(Me("NewCommunityUserUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/buy")>  _
        Public ReadOnly Property BuyUrl() As String
            Get
                Return CType(Me("BuyUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property BringForwardIcon() As String
            Get
                Return CType(Me("BringForwardIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property BringToFrontIcon() As String
            Get
                Return CType(Me("BringToFrontIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property DeleteIcon() As String
            Get
                Return CType(Me("DeleteIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property DownArrowIcon() As String
            Get
                Return CType(Me("DownArrowIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property HelpIcon() As String
            Get
                Return CType(Me("HelpIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property LeftArrowIcon() As String
            Get
                Return CType(Me("LeftArrowIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property LibraryIcon() As String
            Get
                Return CType(Me("LibraryIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property NewIcon() As String
            Get
                Return CType(Me("NewIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property OpenIcon() As String
            Get
                Return CType(Me("OpenIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property RedoIcon() As String
            Get
                Return CType(Me("RedoIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property RenameIcon() As String
            Get
                Return CType(Me("RenameIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property RightArrowIcon() As String
            Get
                Return CType(Me("RightArrowIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property SaveIcon() As String
            Get
                Return CType(Me("SaveIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property SendBackwardIcon() As String
            Get
                Return CType(Me("SendBackwardIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property SendToBackIcon() As String
            Get
                Return CType(Me("SendToBackIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property UndoIcon() As String
            Get
                Return CType(Me("UndoIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property UpArrowIcon() As String
            Get
                Return CType(Me("UpArrowIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Canvas xmlns=""http://schemas.microsoft.com/winfx/2006/xaml/presentation"" Width=""16"" Height=""16"" />")>  _
        Public ReadOnly Property WorkspaceIcon() As String
            Get
                Return CType(Me("WorkspaceIcon"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property HideSidePanels() As Boolean
            Get
                Return CType(Me("HideSidePanels"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("HideSidePanels") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DegradeGraphics() As Boolean
            Get
                Return CType(Me("DegradeGraphics"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DegradeGraphics") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ProductKey() As String
            Get
                Return CType(Me("ProductKey"), String)
            End Get
            Set(ByVal value As String)
                Me("ProductKey") = value
            End Set
        End Property
    End Class
End Namespace
