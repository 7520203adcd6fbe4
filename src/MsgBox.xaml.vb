' Shows a dialog whose OK button closes it, reporting a true result.
Imports System.Windows

Public Class MsgBox
    Sub New(latest As Version, c As Config)
        InitializeComponent()

    End Sub


    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        DialogResult = True
        Me.Close()
    End Sub
End Class
