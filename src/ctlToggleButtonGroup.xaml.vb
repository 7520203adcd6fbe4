' Collapses four button clicks into one Click event whose args carry the selected DisplayMode, so
' a host subscribes once and switches on the mode. Each handler builds fresh args and raises Click
' with the control as sender. Setting GroupRoot's DataContext to the control lets bindings inside
' it read the control's own properties, with INotifyPropertyChanged signalling updates.
Imports System.Windows

Public Class ToggleButtonGroup
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Derives from RoutedEventArgs but is raised through a plain CLR event, so it never routes
    ''' through the element tree.
    ''' </summary>
    Public Class ToggleRoutedEventArgs
        Inherits RoutedEventArgs

        Public Property DisplayMode As DisplayMode
    End Class

    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As ToggleRoutedEventArgs)

    Public Event Click As ClickEventHandler

    Private Sub Button_Click_Timer(sender As Object, e As RoutedEventArgs)
        Dim args As New ToggleRoutedEventArgs
        args.DisplayMode = DisplayMode.TIMER
        RaiseEvent Click(Me, args)
    End Sub

    Private Sub Button_Click_Clock(sender As Object, e As RoutedEventArgs)
        Dim args As New ToggleRoutedEventArgs
        args.DisplayMode = DisplayMode.CLOCK
        RaiseEvent Click(Me, args)
    End Sub

    Private Sub Button_Click_Black(sender As Object, e As RoutedEventArgs)
        Dim args As New ToggleRoutedEventArgs
        args.DisplayMode = DisplayMode.BLACK
        RaiseEvent Click(Me, args)
    End Sub

    Private Sub Button_Click_Test(sender As Object, e As RoutedEventArgs)
        Dim args As New ToggleRoutedEventArgs
        args.DisplayMode = DisplayMode.TEST
        RaiseEvent Click(Me, args)
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, which creates GroupRoot.
        GroupRoot.DataContext = Me
    End Sub
End Class
