' Stand-in for the Silverlight plug-in's Application, Deployment and start-up types (see README):
' only what the viewer calls. The host (stubs/ViewerHost) raises Startup, Exit and
' UnhandledException, as the browser plug-in would.
Imports System.IO
Imports System.Windows.Threading

Namespace System.Windows

    Public Delegate Sub StartupEventHandler(ByVal sender As Object, ByVal e As StartupEventArgs)

    Public Class StartupEventArgs
        Inherits EventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs
        Public Sub New(ByVal ex As Exception, ByVal handled As Boolean)
            ExceptionObject = ex
            Me.Handled = handled
        End Sub
        Public Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    Public Class Application
        Public Event Startup As StartupEventHandler
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        Private Shared _Current As Application
        Private _RootVisual As UIElement

        Public Sub New()
            _Current = Me
            Deployment.Current.Dispatcher = New DeploymentDispatcher
        End Sub

        Public Shared ReadOnly Property Current As Application
            Get
                Return _Current
            End Get
        End Property

        ''' <summary>Set only once per run, as in Silverlight.</summary>
        Public Property RootVisual As UIElement
            Get
                Return _RootVisual
            End Get
            Set(ByVal value As UIElement)
                If _RootVisual IsNot Nothing Then Throw New InvalidOperationException("RootVisual can be set only once.")
                _RootVisual = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the XAML resource that the component URI names ("/Assembly;component/Path") from the
        ''' component's assembly and fills the component with the elements it describes.
        ''' </summary>
        Public Shared Sub LoadComponent(ByVal component As Object, ByVal resourceLocator As Uri)
            Dim path As String = Uri.UnescapeDataString(resourceLocator.OriginalString)
            Dim name As String = path.Substring(path.IndexOf(";component/") + ";component/".Length)
            Dim asm As Reflection.Assembly = component.GetType().Assembly
            Using stream As Stream = asm.GetManifestResourceStream(name)
                If stream Is Nothing Then Throw New IOException("Resource not found: " & path)
                Markup.XamlReader.Fill(component, New StreamReader(stream).ReadToEnd())
            End Using
        End Sub

        Public Sub RaiseStartup()
            RaiseEvent Startup(Me, New StartupEventArgs())
        End Sub

        Public Sub RaiseExit()
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        ''' <summary>Returns whether a handler marked the exception handled.</summary>
        Public Function RaiseUnhandledException(ByVal ex As Exception) As Boolean
            Dim e As New ApplicationUnhandledExceptionEventArgs(ex, False)
            RaiseEvent UnhandledException(Me, e)
            Return e.Handled
        End Function
    End Class

    Public Class Deployment
        Private Shared ReadOnly _Current As New Deployment
        Public Shared ReadOnly Property Current As Deployment
            Get
                Return _Current
            End Get
        End Property
        ''' <summary>The UI thread's dispatcher: the thread that created the Application.</summary>
        Public Property Dispatcher As New DeploymentDispatcher
    End Class

    ''' <summary>
    ''' The UI thread's dispatcher as Deployment hands it out. Mono's WindowsBase Dispatcher lacks
    ''' BeginInvoke(Delegate, ParamArray Object()), so this forwards it to an overload Mono has.
    ''' </summary>
    Public Class DeploymentDispatcher
        Public ReadOnly Property Dispatcher As Dispatcher = Dispatcher.CurrentDispatcher

        Public Function BeginInvoke(ByVal method As [Delegate], ByVal ParamArray args() As Object) As DispatcherOperation
            Return Dispatcher.BeginInvoke(DispatcherPriority.Normal, New Action(Sub() method.DynamicInvoke(args)))
        End Function
    End Class

    Public Enum MessageBoxButton
        OK
        OKCancel
    End Enum

    Public Enum MessageBoxResult
        None = 0
        OK = 1
        Cancel = 2
    End Enum

    ''' <summary>
    ''' There is no one to click: each message is printed and kept in Shown, and the answer is
    ''' Answer (OK unless the host or a test sets it).
    ''' </summary>
    Public NotInheritable Class MessageBox
        Public Shared ReadOnly Property Shown As New List(Of String)
        Public Shared Property Answer As MessageBoxResult = MessageBoxResult.OK

        Public Shared Function Show(ByVal messageBoxText As String) As MessageBoxResult
            Return Show(messageBoxText, "", MessageBoxButton.OK)
        End Function

        Public Shared Function Show(ByVal messageBoxText As String, ByVal caption As String, ByVal button As MessageBoxButton) As MessageBoxResult
            Shown.Add(messageBoxText)
            Console.WriteLine("[MessageBox] " & messageBoxText)
            If button = MessageBoxButton.OK Then Return MessageBoxResult.OK
            Return Answer
        End Function
    End Class

End Namespace

Namespace System.Windows.Browser

    ''' <summary>The hosting page: its query string and its script window.</summary>
    Public NotInheritable Class HtmlPage
        Public Shared ReadOnly Property Document As New HtmlDocument
        Public Shared ReadOnly Property Window As New HtmlWindow
    End Class

    Public Class HtmlDocument
        Public ReadOnly Property QueryString As New Dictionary(Of String, String)
    End Class

    ''' <summary>No script engine here: each evaluated script is printed and kept in Scripts.</summary>
    Public Class HtmlWindow
        Public ReadOnly Property Scripts As New List(Of String)
        Public Function Eval(ByVal code As String) As Object
            Scripts.Add(code)
            Console.WriteLine("[HtmlPage.Window.Eval] " & code)
            Return Nothing
        End Function
    End Class

End Namespace
