Imports System.Windows
Imports System.Windows.Controls

Partial Public Class App
    Inherits Application

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup

        ' RootVisual can be set only once per run.
        Me.RootVisual = New Page()

    End Sub

    Private Sub Application_Exit(ByVal o As Object, ByVal e As EventArgs) Handles Me.Exit

    End Sub

    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException

        ' If the app is running outside of the debugger then report the exception using
        ' the browser's exception mechanism. On IE this will display it a yellow alert 
        ' icon in the status bar and Firefox will display a script error.
        If Not System.Diagnostics.Debugger.IsAttached Then

            ' NOTE: This will allow the application to continue running after an exception has been thrown
            ' but not handled. For production applications, this error handling should be replaced with something
            ' that will report the error to the website and stop the application.
            e.Handled = True
            ' Queued so that reporting runs after this handler returns.
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)
        End If
    End Sub

    Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
        ' Failures while reporting are swallowed so they cannot raise another unhandled
        ' exception.
        Try
            Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
            ' The text goes inside a double-quoted JavaScript literal, so quotes become
            ' apostrophes and CRLF becomes a \n escape: Say "x" becomes Say 'x'.
            errorMsg = errorMsg.Replace(""""c, "'"c).Replace(vbCrLf, "\n")

            System.Windows.Browser.HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight 2 Application " + errorMsg + """);")
        Catch

        End Try
    End Sub
End Class
