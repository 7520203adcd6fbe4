' Shows a timer, a clock, a progress bar, a message and a test pattern on a second screen, using
' the Config passed to the constructor for display settings. Assigning Mode sets the visibility
' properties and restores the background brush remembered by SetBackgroundColor, then reapplies
' the opacity setting. RepositionWindow moves the window onto the configured screen and converts
' pixel bounds to WPF units by the DPI scale. Closing is cancelled unless IsClosing is set, and
' ActivateMainWindow is raised instead, as it is when Escape is pressed.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Media.Animation
Imports System.Windows.Media

Public Class DisplayWindow
    ''' <summary>
    ''' The Closing handler lets the window close only while this is True; otherwise every close
    ''' request is cancelled.
    ''' </summary>
    Public IsClosing As Boolean = False

    'Graduationpunkte
    Private AmberGradPoint, RedGradPoint As Double

    Public myScreen As Screen

    ' Aktivieren des Hauptfenster
    Public Event ActivateMainWindow()

    ' Erzeugen der weissen Pinsel
    Public WhiteBrush As New SolidColorBrush(Colors.White)


    ''' <summary>
    ''' Set in the constructor before anything else runs, because Mode, SetBackgroundOpacity and
    ''' RepositionWindow all read its Settings.
    ''' </summary>
    Public Config As Config

    Public Sub New(Config As Config)
        InitializeComponent()

        Me.Config = Config

    End Sub

    Public Sub SetBackgroundOpacity()
        If (Config.Settings.DisplayBackgroundTransparent = True) Then
            Background.Opacity = 0
        Else
            Background.Opacity = 1
        End If
    End Sub

    Public Sub SetBackgroundColor(str As String)

        ' The string must be a colour BrushConverter can parse, such as "#FF0000" or "Red"; an
        ' unparsable string makes ConvertFrom throw.
        Background = CType(New BrushConverter().ConvertFrom(str), SolidColorBrush)

        SetBackgroundOpacity()

        ' Remembered so TIMER and CLOCK mode can bring this colour back after BLACK mode has
        ' replaced the background.
        LastBackgroundBrush = Background
    End Sub


    Public Property Messsage As String
        Get
            Return Me.messageBlock.Text
        End Get
        Set(value As String)
            ' Nothing also compares equal to "" here; hiding leaves the old text in place, so the
            ' getter still returns the previous message.
            If value = "" Then
                Me.messageBlock.Visibility = Visibility.Hidden
            Else
                Me.messageBlock.Text = value
                Me.messageBlock.Visibility = Visibility.Visible
            End If
        End Set
    End Property

    Public Property TimerBrush As Brush
        Get
            Return Me.textTimer.Foreground
        End Get
        Set(value As Brush)
            Me.textTimer.Foreground = value
        End Set
    End Property

    Public Property TimerText As String
        Get
            Return Me.textTimer.Text
        End Get
        Set(value As String)
            Me.textTimer.Text = value
        End Set
    End Property

    Public Property ClockText As String
        Get
            Return Me.textClock.Text
        End Get
        Set(value As String)
            Me.textClock.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Black until SetBackgroundColor is first called.
    ''' </summary>
    Private LastBackgroundBrush As Brush = New SolidColorBrush(Colors.Black)

    ' Angezeigter Modus
    Private _Mode As modScreen.DisplayMode

    ' Anzeigemodus
    Public Property Mode As modScreen.DisplayMode
        Get
            Return Me._Mode
        End Get
        Set(ByVal value As modScreen.DisplayMode)
            Me._Mode = value
            ' TEST only shows the pattern and leaves the other elements and the background as they
            ' were, so the pattern sits over the previous mode.
            Select Case value

                Case modScreen.DisplayMode.TIMER

                    Me.test.Visibility = Visibility.Hidden

                    Me.Visibility_ClockWithTimer = Me.Config.Settings.ShowClockWithTimer

                    Me.Visibility_ProgressBar = Me.Config.Settings.ShowProgressBar
                    Me.Visibility_Timer = True
                    Me.Visibillty_TestPattern = False

                    Background = LastBackgroundBrush
                    SetBackgroundOpacity()


                Case modScreen.DisplayMode.CLOCK

                    Me.test.Visibility = Visibility.Hidden

                    ' CLOCK forces white; TIMER does not reset the colour, so TimerBrush must be
                    ' set again after switching back.
                    textTimer.Foreground = WhiteBrush
                    Me.Visibility_ProgressBar = False
                    Me.Visibility_ClockWithTimer = False

                    Me.Visibility_Timer = True
                    Me.Visibillty_TestPattern = False



                    Background = LastBackgroundBrush
                    SetBackgroundOpacity()

                Case modScreen.DisplayMode.BLACK

                    Me.Visibility_Timer = False

                    Me.Visibility_ProgressBar = False
                    Me.Visibility_ClockWithTimer = False
                    Me.Visibillty_TestPattern = False


                    ' A fresh brush that leaves LastBackgroundBrush untouched, so the next TIMER
                    ' or CLOCK restores the chosen colour; with the transparent setting this black
                    ' is invisible too.
                    Background = New SolidColorBrush(Colors.Black)
                    SetBackgroundOpacity()


                Case modScreen.DisplayMode.TEST

                    Me.Visibillty_TestPattern = True

            End Select

        End Set
    End Property


    Private _MyOpacity As Double
    Public Property ForegroundOpacity As Double
        Get
            Return _MyOpacity
        End Get
        Set(value As Double)
            _MyOpacity = value
            ' Fades all foreground elements together without changing the window background.
            grid.Opacity = value
        End Set
    End Property

    Public Sub RepositionWindow()

        ' Get the DPI scale factors from the window's presentation source.
        Dim Source As PresentationSource = PresentationSource.FromVisual(Me)
        ' FromVisual returns Nothing before the window has a handle, in which case the window is
        ' not moved.
        If Source IsNot Nothing Then
            ' M11 and M22 are the scale factors, e.g. 1.5 at 144 DPI; screen bounds are in device
            ' pixels, so a screen starting at x = 2880 gives Left = 1920.
            Dim DpiTransform = Source.CompositionTarget.TransformToDevice
            Dim TrueDpiX = DpiTransform.M11
            Dim TrueDpiY = DpiTransform.M22

            ' Determine screen from display number.
            Dim displayScreen As Screen = modScreen.GetScreenFromDisplayNumber(Me.Config.Settings.LastUsedDisplay)

            ' If lookup by display number fails, default to secondary screen.
            If IsNothing(displayScreen) Then
                displayScreen = modScreen.GetScreenFromDisplayNumber(-1)
            End If

            ' Returning to Normal first lets Left and Top take effect; maximizing afterwards fills
            ' the screen the window now sits on.
            WindowState = WindowState.Normal

            Me.Left = displayScreen.Bounds.Left / TrueDpiX
            Me.Top = displayScreen.Bounds.Top / TrueDpiY

            ' DisplayHide minimizes the window and removes its taskbar entry.
            If Me.Config.Settings.DisplayHide Then
                ShowInTaskbar = False
                WindowState = WindowState.Minimized
            Else
                ShowInTaskbar = True
                WindowState = WindowState.Maximized
            End If
        End If

    End Sub

    Public Property Visibility_ProgressBar As Boolean
        Get
            Return topBarCanvas.Visibility = Visibility.Visible
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                topBarCanvas.Visibility = Visibility.Visible
            Else
                topBarCanvas.Visibility = Visibility.Hidden
            End If


        End Set
    End Property

    Public Property Visibility_ClockWithTimer As Boolean
        Get
            Return Me.textClock.Visibility = Visibility.Visible
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.textClock.Visibility = Visibility.Visible
            Else
                Me.textClock.Visibility = Visibility.Hidden
            End If


        End Set
    End Property

    Public Property Visibility_Timer As Boolean
        Get
            Return Me.textTimer.Visibility = Visibility.Visible
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.textTimer.Visibility = Visibility.Visible
            Else
                Me.textTimer.Visibility = Visibility.Hidden
            End If


        End Set
    End Property

    Public Property Visibillty_TestPattern As Boolean
        Get
            Return Me.test.Visibility = Visibility.Visible
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.test.Visibility = Visibility.Visible
            Else
                Me.test.Visibility = Visibility.Hidden
            End If


        End Set
    End Property


    ' Fortschritt
    Private _Progress As Double
    Public Property Progress As Double
        Get
            Return Me._Progress
        End Get
        Set(ByVal value As Double)
            Me._Progress = value
            ' Value is a fraction of the canvas width, e.g. 0.25 of 800 gives 200; before layout
            ' ActualWidth is 0, so the bar stays empty until Progress is set again.
            Me.topProgressBarValue.Width = Me.topBarCanvas.ActualWidth * value
        End Set
    End Property

    Public Sub SetProgressBarGraduation(ByVal g1 As Double, ByVal g2 As Double)
        AmberGradPoint = g1
        RedGradPoint = g2
        ' Offsets run from the opposite end of the bar: g1 = 0.2 and g2 = 0.1 give stops at 0.8
        ' and 0.9. Each pair shares one offset, so the colour changes at a hard edge instead of a
        ' blend.
        Me.grad1.Offset = 1 - g1
        Me.grad2.Offset = 1 - g1
        Me.grad3.Offset = 1 - g2
        Me.grad4.Offset = 1 - g2
    End Sub


    Private Sub DisplayWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If IsClosing Then
            e.Cancel = False
            Exit Sub
        End If

        ' Schließen des Fensters verhindern
        e.Cancel = True
        ' Aktivieren des Hauptfensters
        RaiseEvent ActivateMainWindow()
    End Sub


    Private Sub DisplayWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Reassigning the current value reruns the Mode setter once the elements are loaded,
        ' applying visibility and background for the mode set before loading.
        Mode = Mode
    End Sub

    Private Sub DisplayWindow_PreviewKeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyUp
        If e.Key = System.Windows.Input.Key.Escape Then
            ' Escape does not close or hide this window; it only asks for the main window to be
            ' activated.
            RaiseEvent ActivateMainWindow()
        End If
    End Sub

End Class
