' Lets the user decide whether the app survives an unhandled UI-thread exception, and exposes
' metadata of the running assembly.
Imports System.Windows

Public Class Application

    ''' <summary>
    ''' Answering Yes sets e.Handled so execution continues; No leaves the exception unhandled, so
    ''' WPF's default processing shuts the app down.
    ''' </summary>
    Private Sub Application_DispatcherUnhandledException(sender As Object, e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        ' Process unhandled exception
        If MessageBox.Show(e.Exception.Message + " at " + e.Exception.TargetSite.Name + vbCrLf + "Continue?", "Lanriria Countdown Timer - Error (0x" + e.Exception.HResult.ToString("x") + ")", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then e.Handled = True
        ' Prevent default unhandled exception processing
    End Sub

    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            ' A new AssemblyInfo is built on every read.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
End Class
