' Shows the running and latest versions and lets the user toggle the update-check setting, which
' is written to the shared Config when OK runs. After the first render, a dispatcher timer counts
' down on the OK button and presses OK itself after five seconds. Closing the window stops the
' timer.
Imports System.Windows

Public Class dlgVersionCheckWPF
    Private timeOut As Date
    Private timeOutIsSet As Boolean = False
    Private timeOutTimer As System.Windows.Threading.DispatcherTimer
    Private Config As Config

    Sub New(latest As Version, C As Config)
        InitializeComponent()

        Me.Config = C

        CurrentVersion.Text = My.Application.Info.Version.ToString()
        LatestVersion.Text = latest.ToString
        cbCheckForUpdates.IsChecked = Me.Config.Settings.CheckForUpdate
    End Sub


    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        Me.Config.Settings.CheckForUpdate = cbCheckForUpdates.IsChecked.Value

        ' do we close the window
        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub btnVisitWebsite_Click(sender As Object, e As RoutedEventArgs)
        System.Diagnostics.Process.Start("http://www.timer-maker.example/countdowntimer.html")
    End Sub

    Private Sub dlgVersionCheckWPF_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        ' The flag starts the countdown only on the first ContentRendered.
        If timeOutIsSet = False Then
            timeOutIsSet = True
            ' get the current time
            timeOut = Now

            ' create the timer
            timeOutTimer = New System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal)
            ' 2,000,000 ticks of 100 ns give a 0.2-second refresh.
            timeOutTimer.Interval = New TimeSpan(2000000)
            AddHandler timeOutTimer.Tick, AddressOf timeOutTickEventHandler
            timeOutTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stops the countdown so no tick fires after closing, however the window was closed.
    ''' </summary>
    Private Sub dlgVersionCheckWPF_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If timeOutTimer IsNot Nothing Then
            timeOutTimer.Stop()
        End If
    End Sub

    Private Sub timeOutTickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim difference As TimeSpan
        Dim difference_as_int As Integer
        Dim timeout_in_secs As Integer
        ' calculate the difference since the timer was set
        difference = Now - timeOut
        difference_as_int = CInt(Math.Floor(difference.TotalSeconds))
        ' Whole seconds left of five; e.g. 3.7 s elapsed floors to 3, leaving 2 shown.
        timeout_in_secs = 5 - difference_as_int
        If timeout_in_secs > 0 Then
            BtnOk.Content = "OK (" & timeout_in_secs & ")"
        Else
            ' stop the timer and remove the event
            timeOutTimer.Stop()
            RemoveHandler timeOutTimer.Tick, AddressOf timeOutTickEventHandler
            ' Auto-accepts as if OK were pressed, saving the checkbox state and closing with a
            ' true result.
            btnOK_Click(Me, Nothing)
        End If
    End Sub
End Class
