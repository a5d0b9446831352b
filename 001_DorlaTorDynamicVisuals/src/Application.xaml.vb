' WPF application class that exposes the executing assembly's metadata through Visual Basic's
' AssemblyInfo wrapper.
Imports System.Windows
Imports System.Windows.Controls

Public Class Application
    Inherits System.Windows.Application

    <System.Diagnostics.DebuggerHidden()> _
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            ' A new AssemblyInfo is built on every read of this property.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
