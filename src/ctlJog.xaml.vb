Imports System.Windows

''' <summary>
''' Four buttons that jog the time by a signed amount; negative jogs down.
''' </summary>
Public Class JogControl
    ''' <summary>
    ''' Each button raises a fixed signed step of 10 or 60 seconds, and the sign travels inside the
    ''' TimeSpan.
    ''' </summary>
    Public Event JogTime(ByVal sender As Object, ByVal e As JogEventArgs)

    Private Sub Button_Click_Minus60(sender As Object, e As RoutedEventArgs)
        RaiseEvent JogTime(Me, New JogEventArgs(TimeSpan.FromSeconds(-60)))
    End Sub

    Private Sub Button_Click_Minus10(sender As Object, e As RoutedEventArgs)
        RaiseEvent JogTime(Me, New JogEventArgs(TimeSpan.FromSeconds(-10)))
    End Sub

    Private Sub Button_Click_Plus10(sender As Object, e As RoutedEventArgs)
        RaiseEvent JogTime(Me, New JogEventArgs(TimeSpan.FromSeconds(10)))
    End Sub

    Private Sub Button_Click_Plus60(sender As Object, e As RoutedEventArgs)
        RaiseEvent JogTime(Me, New JogEventArgs(TimeSpan.FromSeconds(60)))
    End Sub
End Class

''' <summary>
''' The same args type carries NetworkCommandListener's jog command, so one handler shape serves
''' both the buttons and the network.
''' </summary>
Public Class JogEventArgs
    Inherits EventArgs

    Public Property JogTime As TimeSpan

    Public Sub New(t As TimeSpan)
        JogTime = t
    End Sub
End Class
