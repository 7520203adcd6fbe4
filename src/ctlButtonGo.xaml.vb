' A play button control that shows one of three icons according to State and passes its inner
' click on as its own Click event.
Imports System.Windows

''' <summary>
''' Interaction logic for ctlButtonGo.xaml
''' </summary>
Partial Public Class ButtonGo
    Public Enum Icon
        Play = 0
        Pause = 1
        Resum = 2
    End Enum

    Private _State As Icon
    Public Property State() As Icon
        Get
            Return _State
        End Get
        Set(value As Icon)
            _State = value
            ' Each case makes exactly one icon Visible and the other two Hidden, so the button
            ' keeps its layout space whichever icon shows.
            Select Case _State
                Case Icon.Play
                    IconGo.Visibility = Visibility.Visible
                    IconPause.Visibility = Visibility.Hidden
                    IconResume.Visibility = Visibility.Hidden
                Case Icon.Pause
                    IconGo.Visibility = Visibility.Hidden
                    IconPause.Visibility = Visibility.Visible
                    IconResume.Visibility = Visibility.Hidden
                Case Icon.Resum
                    IconGo.Visibility = Visibility.Hidden
                    IconPause.Visibility = Visibility.Hidden
                    IconResume.Visibility = Visibility.Visible
            End Select
        End Set
    End Property

    ''' <summary>
    ''' State is set only after InitializeComponent because its setter touches the icon elements.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        State = Icon.Play
    End Sub

    Public Event Click As EventHandler

    ''' <summary>
    ''' The event is raised again with the ButtonGo itself as the sender and empty args.
    ''' </summary>
    Private Sub ButtonGo_Click(sender As Object, e As Windows.RoutedEventArgs)
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
