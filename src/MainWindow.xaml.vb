' Runs the main control window of a countdown timer and keeps a separate display window, network
' listeners, sound clips and licence state in step with it. Startup runs in order: the
' single-instance mutex, then settings, then network listeners, then the display window, status
' bar and countdown engine, and finally ApplySettings, which needs all of those to exist. The
' CountDown engine raises display, second and network ticks; the handlers for them repaint both
' windows, push state to TCP, UDP and web clients, and fire sounds. Buttons, presets, jog and
' remote commands all flow through Reset, CountDown.Go, Pause and UnPause. Unless a licence or
' trial is active, durations are clamped to fifteen minutes.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports CountdownTimer.wyDay.TurboActivate
Imports System.Runtime.InteropServices

''' <summary>
''' Main window
''' </summary>
Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Licensing client created in MainWindow_ContentRendered, so it is Nothing during Initialized
    ''' and ApplySettings; CheckActivated and the About dialog use it only after that point.
    ''' </summary>
    Public TA As TurboActivate
    ''' <summary>
    ''' The same flag set is passed to both UseTrial and TrialDaysRemaining so that both calls refer
    ''' to the same trial record.
    ''' </summary>
    Private trialFlags As TA_Flags = TA_Flags.TA_SYSTEM Or TA_Flags.TA_VERIFIED_TRIAL
    Public Config As New Config
    ''' <summary>
    ''' Countdown engine whose StateChanged, SecondsTick, NetworkTick and DisplayTick events drive
    ''' the handlers in the lower part of this class.
    ''' </summary>
    Public WithEvents CountDown As CountDown
    ''' <summary>
    ''' Shows information in the status bar
    ''' </summary>
    ''' <remarks></remarks>
    Private StatusBarFlash As InfoBar
    '''<summary>DoneLoading: </summary>
    ''' <remarks>Indicates that components are 100% initialized</remarks>
    Private DoneLoading As Boolean = False
    '''<summary>OnLoad: </summary>
    ''' <remarks>Indicates that components are 100% initialized</remarks>
    Private OnLoad As Boolean = True
    '''<summary>DisplayScreen: Holds the form object for the display screen</summary>
    Public WithEvents DisplayWindow As DisplayWindow
    '''<summary>NetworkServer: Listens for incoming tcp/ip commands</summary>
    Private WithEvents NetworkWebListener As NetworkWebListener
    '''<summary>NetworkListener: Listens for incoming tcp/ip commands</summary>
    Private WithEvents NetworkCommandListener As NetworkCommandListener
    '''<summary>NetworkGetVersion: object used to check for newest version online</summary>
    ''' <remarks></remarks>
    Private WithEvents NetworkGetVersion As CheckAppVersionOnline
    ''<summary>NetworkSSDP: SSDP listener</summary>
    Private NetworkSSDP As NetworkSSDP
    '''<summary>SendingMessage: Indicate whether message is being sent to the display</summary>
    Public SendingMessage As Boolean = False
    '''<summary>WhiteBrush: Saved white brush object</summary>
    Dim WhiteBrush As New SolidColorBrush(Colors.White)
    '''<summary>PlayingSounds: list of audio objects currently being played</summary>
    Dim PlayingSounds As New List(Of Sound)
    ''' <summary>
    ''' These defaults hold until CheckActivated overwrites all three; the pair Not isActivated And
    ''' daysLeft = 0 is the condition that enables the fifteen-minute limit everywhere in this
    ''' class.
    ''' </summary>
    Public isActivated As Boolean = True
    Public isGenuine As Boolean = True
    Public daysLeft As Integer = 0

    '''<summary>MutexName: Used for detectin multiple instances</summary>
    Const MutexName As String = "MUTEX_SINGLEINSTANCE_LANRIRIA_COUNTDOWNTIMER"
    ''' <summary>
    ''' Set by the Mutex constructor to True only when this process created the named mutex; it
    ''' stays False if the constructor throws, which makes the instance check fail.
    ''' </summary>
    Private FirstApplicationInstance As Boolean
    ''' <summary>
    ''' Held for the life of the first instance and disposed in MainWindow_Closing, which frees the
    ''' name for the next launch.
    ''' </summary>
    Private MutexApplication As System.Threading.Mutex

    ''' <summary>
    ''' Runs before the window is shown, so startup work that does not need rendered content happens
    ''' here, while licence and sound checks wait for ContentRendered.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized

        'Make  only one instance of the application runs
        If Not IsApplicationFirstInstance() Then
            MessageBox.Show("Application already running", "Countdown Timer 2.0")
            ' Shutdown still raises Closing on this window; MainWindow_Closing exits early for a
            ' non-first instance, so the shared settings are left untouched.
            Application.Current.Shutdown()
            Exit Sub
        End If

        ' Build the settings dialog
        Config.Load()

        ' Holding Ctrl while the program starts replaces the settings just loaded with defaults,
        ' before anything reads them.
        If (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) Then
            Config.LoadDefaults()
        End If

        NetworkCommandListener = New NetworkCommandListener(Me)
        NetworkGetVersion = New CheckAppVersionOnline
        ' The SSDP object is built first because the web listener is handed its root device
        ' description; when there is no root device the listener gets an empty description
        ' instead.
        NetworkSSDP = New NetworkSSDP(Config.Settings.WebPort, Config.Settings.guid)
        If NetworkSSDP.RootDevice Is Nothing Then
            NetworkWebListener = New NetworkWebListener(Config.Settings.WebPort, "")
        Else
            NetworkWebListener = New NetworkWebListener(Config.Settings.WebPort, NetworkSSDP.RootDevice.ToDescriptionDocument())
        End If

        ' Build the display screen
        DisplayWindow = New DisplayWindow(Config)
        ' The display window is shown minimized here, and ApplySettings later moves it to its
        ' screen through RepositionWindow.
        DisplayWindow.WindowState = WindowState.Minimized
        DisplayWindow.Show()

        ' Build the statusbar
        StatusBarFlash = New InfoBar("", New TimeSpan(0, 0, 5), sbItem2)
        ' The InfoBar is bound to status bar item sbItem2 with a five-second TimeSpan, and it must
        ' exist before ApplySettings, which may flash a network error through it.
        CountDown = New CountDown(Config)

        'Apply settings
        ApplySettings()
        ' ApplySettings needs DisplayWindow, CountDown, StatusBarFlash and both listeners to be
        ' assigned already, which is why it comes last in this sequence.
        KeepMonitorActive()

        'Needs to use add:
        AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged

        ' SystemEvents raises a shared event, and Handles can only bind to WithEvents members, so
        ' the handler is attached here by hand and detached in MainWindow_Closing; until it is
        ' removed, the static event keeps a reference to this window.
        DisableWPFTabletSupport()

    End Sub

    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        'Check if sounds are played close
        'But make sure the wondow is rendered first (otherwise only alert will show up)
        Dim allSoundsCloseable As Boolean = True
        ' Reset is called on every configured sound, not only until the first failure, so each
        ' clip is reset even when an earlier one reports that its file is missing.
        Config.Settings.Sounds.ForEach(Sub(x)
                                           If Not x.Reset() Then
                                               allSoundsCloseable = False
                                           End If
                                       End Sub)
        If Not allSoundsCloseable Then
            MessageBox.Show("One or more sound clips could not be found.", "Countdown Timer 2.0", MessageBoxButton.OK)
        End If

        'Make sure MainWindows is always clickable
        If modScreen.Count > 1 Then
            Activate()
        Else
            DisplayWindow.Activate()
        End If

        'Check for newer version online
        If NetworkWebListener.TcpServerRunning = True AndAlso Config.Settings.CheckForUpdate = True Then NetworkGetVersion.Check()

        ' Build TurboActivate
        TA = New TurboActivate("YOUR-TURBOACTIVATE-VERSION-GUID", Nothing)

        ' Check stuff
        CheckActivated() ' Will also set daysleft, isActivated and isGenuine
    End Sub

    ''' <summary>
    ''' Sets isActivated, isGenuine and daysLeft from the licensing client and then refreshes the
    ''' title. isGenuine and daysLeft are cleared first, so a failed check leaves the restrictive
    ''' values. The method is also called again after the About dialog reports an activation change.
    ''' </summary>
    Private Sub CheckActivated()
        daysLeft = 0
        isGenuine = False

        ' Is This VM Activated?
        Try
            ' If the activation query throws, the user is warned and the program carries on as not
            ' activated, so it falls through to trial mode below.
            isActivated = TA.IsActivated()
        Catch ex As TurboActivateException
            MessageBox.Show("Unable to check if activated: " & vbNewLine & vbNewLine &
                            "Try reinstalling the application.", "Countdown Timer 2.0", MessageBoxButton.OK,
                            MessageBoxImage.Warning)
            isActivated = False
        End Try

        ' Check Genuine stuff
        If isActivated Then
            ' InternetError counts as genuine, so an offline machine keeps its licence. Any result
            ' not listed leaves isActivated True and isGenuine False.
            Select Case TA.IsGenuine()
                Case IsGenuineResult.Genuine, IsGenuineResult.GenuineFeaturesChanged, IsGenuineResult.InternetError
                    isGenuine = True

                ' A not-genuine result tries to deactivate and ignores any failure from that call;
                ' in either case the key is then treated as inactive and the trial path below
                ' runs.
                Case IsGenuineResult.NotGenuine, IsGenuineResult.NotGenuineInVM
                    Try
                        ' deactivate
                        TA.Deactivate(True)
                    Catch ex As Exception
                        ' isn't activated, great.
                    End Try

                    MessageBox.Show("Key has been deactivated.", "Countdown Timer 2.0", MessageBoxButton.OK,
                                    MessageBoxImage.Warning)
                    isActivated = False
            End Select
        End If

        ' Reached when activation was never present, the activation check threw, or the key was
        ' just deactivated. Any failure in the trial calls yields zero days, which turns on the
        ' fifteen-minute limit.
        If Not isActivated Then
            Try
                ' drop into trial mode
                TA.UseTrial(trialFlags, Nothing)
                daysLeft = TA.TrialDaysRemaining(trialFlags)
            Catch ex As Exception
                ' TA_E_BANNED error code (user deleted counter files)
                daysLeft = 0
            End Try
        End If

        SetTitle()
    End Sub

    ''' <summary>
    ''' The three titles match the three licence states: activated, trial with days remaining, and
    ''' no licence with no trial days left. The last state is the one the duration clamps elsewhere
    ''' in this class enforce.
    ''' </summary>
    Private Sub SetTitle()
        ' Set the title
        If isActivated Then
            Title = "Countdown Timer 2.0"
        ElseIf (daysLeft > 0) Then
            Title = "Countdown Timer 2.0 - Trial Version"
        Else
            Title = "Countdown Timer 2.0 - Trial Expired - 15 minute limit enabled - Visit www.lanriria.co.uk for a licence"
        End If

    End Sub

    ''' <summary>
    ''' Saves the picker's last duration together with the window geometry that the size and
    ''' location handlers collected, then closes the display window and releases the single-instance
    ''' mutex.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A second instance stopped before loading settings, so it leaves the shared file alone.
        If Not FirstApplicationInstance Then Exit Sub
        ' Add last timespanpicker value to settings
        Config.Settings.Duration = timeSpanPicker.Duration

        ' The save comes before the display window closes, so a failure during shutdown of the
        ' display window cannot lose the settings.
        Config.Save()

        'Needs to use add:
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged

        'Close the display window
        DisplayWindow.IsClosing = True
        DisplayWindow.Close()

        ' Release mutex (of needed)
        If (MutexApplication IsNot Nothing) Then
            MutexApplication.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Store latest main windows size setting
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainWindow_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        ' Skipped while DoneLoading is False, so the Width and Height that ApplySettings assigns
        ' from the settings are not written straight back into them.
        If DoneLoading Then
            Config.Settings.MainWindowHeight = CInt(Height)
            Config.Settings.MainWindowWidth = CInt(Width)
        End If
    End Sub

    ''' <summary>
    ''' Store latest main windows position setting
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainWindow_LocationChanged(sender As Object, e As System.EventArgs) Handles Me.LocationChanged
        If DoneLoading Then
            Config.Settings.MainWindowLeft = CInt(Left)
            Config.Settings.MainWindowTop = CInt(Top)
            'Prevents main window to move offscreen when minimized and closed 
            If Left = -32000 Then
                Config.Settings.MainWindowLeft = CInt(RestoreBounds.Left)
                Config.Settings.MainWindowTop = CInt(RestoreBounds.Top)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Win32 call that changes the thread's power request; KeepMonitorActive uses it once at
    ''' startup.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SetThreadExecutionState(ByVal esFlags As EXECUTION_STATE) As EXECUTION_STATE
    End Function

    <FlagsAttribute>
    Public Enum EXECUTION_STATE As UInteger
        ES_AWAYMODE_REQUIRED = &H40
        ''' <summary>
        ''' With ES_CONTINUOUS set, the other flags in the same call stay in force until the thread
        ''' makes another call that includes ES_CONTINUOUS.
        ''' </summary>
        ES_CONTINUOUS = &H80000000UI
        ES_DISPLAY_REQUIRED = &H2
        ES_SYSTEM_REQUIRED = &H1
    End Enum

    ''' <summary>
    ''' ES_DISPLAY_REQUIRED together with ES_CONTINUOUS keeps the screen from blanking for as long
    ''' as the program runs, because nothing here clears the request.
    ''' </summary>
    Public Sub KeepMonitorActive()
        ' Prevent monitor turning off
        SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS Or EXECUTION_STATE.ES_DISPLAY_REQUIRED)
    End Sub

    ''' <summary>
    ''' Removes every tablet device from WPF's stylus input, the documented workaround for touch
    ''' screens that stall or lag the windows.
    ''' </summary>
    Public Sub DisableWPFTabletSupport()
        ' When no tablet devices are present, nothing is removed and the reflection calls are
        ' skipped.
        Dim devices As TabletDeviceCollection = Tablet.TabletDevices
        If devices.Count > 0 Then
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' Gets the internal StylusLogic object of the current InputManager through reflection,
            ' using non-public instance binding, because WPF has no public way to remove a tablet.
            Dim stylusLogic As Object = GetType(InputManager).InvokeMember("StylusLogic", flags Or Reflection.BindingFlags.GetProperty, Nothing, InputManager.Current, Nothing)
            If stylusLogic IsNot Nothing Then
                ' Removes the device at index 0 on each pass, repeating until the collection
                ' reports zero devices.
                While devices.Count > 0
                    stylusLogic.GetType().InvokeMember("OnTabletRemoved", flags Or Reflection.BindingFlags.InvokeMethod, Nothing, stylusLogic, New Object() {CUInt(0)})
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the named mutex only once, asking to own it from the start; the constructor's out
    ''' argument reports whether this call created it. Any exception is shown to the user, and the
    ''' method then returns False.
    ''' </summary>
    Private Function IsApplicationFirstInstance() As Boolean
        Try
            If MutexApplication Is Nothing Then
                MutexApplication = New System.Threading.Mutex(True, MutexName, FirstApplicationInstance)
            End If

        Catch ex As Exception
            MessageBox.Show("Error initializing mutex: " & ex.Message, "Error")
        End Try

        Return FirstApplicationInstance
    End Function


#Region "Button Events"

    ''' <summary>
    ''' Acts as a three-way toggle. While the countdown is running, a click switches between pause
    ''' and resume. When it is stopped, each sound is first updated against the picker duration and
    ''' the countdown then starts from that duration.
    ''' </summary>
    Private Sub btnGo_Click(sender As Object, e As System.EventArgs) Handles btnGo.Click
        If CountDown.IsRunning Then
            If CountDown.PlayState = CountDown.State.PLAYING Then
                CountDown.Pause()
            Else
                CountDown.UnPause()
            End If
        Else
            Config.Settings.Sounds.ForEach(Sub(x) x.UpdateHasPlayed(timeSpanPicker.Duration))
            CountDown.Go(timeSpanPicker.Duration)
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnReset.Click
        Reset()
    End Sub

    ''' <summary>
    ''' Returns everything to the state before a start: sound trigger state is reset, clips still
    ''' playing are closed and dropped, the countdown is reloaded with the picker's duration, and
    ''' the display's amber and red marks are redrawn for that duration.
    ''' </summary>
    Private Sub Reset()
        Config.Settings.Sounds.ForEach(Sub(x) x.Reset())
        PlayingSounds.ForEach(Sub(x) x.Close())
        PlayingSounds.Clear()
        CountDown.Reset(timeSpanPicker.Duration)
        DisplayWindow.SetProgressBarGraduation(CountDown.FractionAmberStart, CountDown.FractionRedStart)
    End Sub

    ''' <summary>
    ''' Holding Ctrl while clicking stores the picker's duration in the clicked preset and writes
    ''' all nine presets back to the settings. A plain click loads the preset into the picker
    ''' instead.
    ''' </summary>
    Private Sub buttonPreset_Click(sender As Object, e As EventArgs) Handles buttonPreset1.Click, buttonPreset2.Click, buttonPreset3.Click, buttonPreset4.Click, buttonPreset5.Click, buttonPreset6.Click, buttonPreset7.Click, buttonPreset8.Click, buttonPreset9.Click
        Dim btn As ButtonPreset = CType(sender, ButtonPreset)
        If (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) Then
            btn.Time = timeSpanPicker.Duration 'NEW
            Config.Settings.Preset1 = buttonPreset1.Time
            Config.Settings.Preset2 = buttonPreset2.Time
            Config.Settings.Preset3 = buttonPreset3.Time
            Config.Settings.Preset4 = buttonPreset4.Time
            Config.Settings.Preset5 = buttonPreset5.Time
            Config.Settings.Preset6 = buttonPreset6.Time
            Config.Settings.Preset7 = buttonPreset7.Time
            Config.Settings.Preset8 = buttonPreset8.Time
            Config.Settings.Preset9 = buttonPreset9.Time
        Else
            ' With no licence and no trial days left, a preset longer than fifteen minutes is
            ' ignored outright rather than clamped; for example, a 20:00 preset leaves the picker
            ' unchanged.
            If Not isActivated And daysLeft = 0 And btn.Time > New TimeSpan(0, 15, 0) Then
                'Do nothing
            Else
                timeSpanPicker.Duration = btn.Time 'OLD
            End If
            ' A running countdown keeps going; the new picker value only takes effect at the next
            ' start.
            If Not CountDown.IsRunning Then Reset()
        End If
    End Sub

    ''' <summary>
    ''' Change the display mode
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DisplayMode_Click(sender As Object, e As ToggleButtonGroup.ToggleRoutedEventArgs) Handles groupDisplay.Click
        'Set the display
        DisplayWindow.Mode = e.DisplayMode
        If e.DisplayMode = modScreen.DisplayMode.CLOCK Then
            Config.Settings.ClockMode = True
            ' Clearing TimerText drops the last countdown text so it does not stay on screen in
            ' clock mode before the next display tick writes the time of day.
            DisplayWindow.TimerText = ""
        Else
            Config.Settings.ClockMode = False
        End If
        'Update remote listeners
        NetworkCommandListener.TCPTickSendAll()
    End Sub

    ''' <summary>
    ''' The setting is the source of truth: both the check state and the label are set from the new
    ''' value rather than from the toggle button's own click.
    ''' </summary>
    Private Sub buttonSoundEnable_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        If Config.Settings.SoundEnable Then
            Config.Settings.SoundEnable = False
            buttonSoundEnable.IsChecked = False
            buttonSoundEnableLabel.Content = "Disabled"
        Else
            Config.Settings.SoundEnable = True
            buttonSoundEnableLabel.Content = "Enabled"
            buttonSoundEnable.IsChecked = True
        End If
    End Sub

    Private Sub buttonSoundKill_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Stopping the configured sounds resets their trigger state, while clips in PlayingSounds
        ' are also closed so their resources are released. The list is then emptied so that Reset
        ' does not close them a second time.
        Config.Settings.Sounds.ForEach(Sub(x) x.Stop()) 'To reset sound
        PlayingSounds.ForEach(Sub(x)
                                  x.Stop() 'To prevent endless loop
                                  x.Close() 'To close and release if not played for this count down
                              End Sub)
        PlayingSounds.Clear()
    End Sub

#End Region

#Region "Jog Events"

    ''' <summary>
    ''' Jogs the count down clock
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub jog_JogTime(sender As Object, e As JogEventArgs) Handles jog.JogTime, NetworkCommandListener.JogTime
        'Check if we're going to be outside of the allowed range.
        Dim TimeRemaining = CountDown.TimeRemaining() + e.JogTime
        Dim TimeMax = CountDown.MaxTime
        If Not isActivated And daysLeft = 0 Then
            TimeMax = New TimeSpan(0, 15, 0)
        End If
        If (TimeRemaining >= New TimeSpan(0, 0, 0)) And (TimeRemaining <= TimeMax) Then
            ' While paused or playing, the offset accumulates in CountDown.JogTime and the start
            ' duration is left alone; only a stopped timer changes the picker.
            Select Case CountDown.PlayState
                Case CountDown.State.PAUSED
                    CountDown.JogTime = CountDown.JogTime + e.JogTime
                Case CountDown.State.PLAYING
                    CountDown.JogTime = CountDown.JogTime + e.JogTime
                Case CountDown.State.STOPPED
                    ' if jogging when not started/reset, simply increment the timespanPicker. if subsequently started, 
                    ' the new time duration is passed into CountDown.Go( )
                    timeSpanPicker.Duration += e.JogTime
                    Reset()
            End Select
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Load the new time (upon user changing the displayed time without jog button)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub timeSpanPicker_DurationChanged(sender As Object, e As TimeSpanPickerEventArgs) Handles timeSpanPicker.DurationChanged
        If Not isActivated And daysLeft = 0 And timeSpanPicker.Duration > New TimeSpan(0, 15, 0) Then
            timeSpanPicker.Duration = New TimeSpan(0, 15, 0)
        End If
        If Not CountDown.IsRunning Then Reset()
    End Sub

#Region "Network Events"

    ''' <summary>
    ''' A remote Go resumes a paused timer or starts a stopped one, in the same way as btnGo; a
    ''' timer that is already playing is left unchanged, so repeated Go commands are harmless.
    ''' </summary>
    Private Sub NetworkListener_Go(sender As Object, e As System.EventArgs) Handles NetworkCommandListener.Go
        Select Case CountDown.PlayState
            Case CountDown.State.PAUSED
                CountDown.UnPause()
            Case CountDown.State.STOPPED
                Config.Settings.Sounds.ForEach(Sub(x) x.UpdateHasPlayed(timeSpanPicker.Duration))
                CountDown.Go(timeSpanPicker.Duration)
        End Select
    End Sub

    Private Sub NetworkListener_Pause(sender As Object, e As System.EventArgs) Handles NetworkCommandListener.Pause
        If CountDown.PlayState = CountDown.State.PLAYING Then CountDown.Pause()
    End Sub

    ''' <summary>
    ''' A remote duration is accepted only when it is from zero up to, but not including,
    ''' CountDown.MaxTime; anything outside that range is dropped. Unlike the preset buttons, an
    ''' over-limit value in the restricted mode is clamped, so a 20:00 request becomes 15:00.
    ''' </summary>
    Private Sub NetworkListener_Reset(sender As Object, e As NetworkCommandListener.ResetEventArgs) Handles NetworkCommandListener.Reset
        ' Update time if necessary
        If e.DurationSpecified Then
            If e.Duration >= TimeSpan.FromSeconds(0) And e.Duration < CountDown.MaxTime Then
                If Not isActivated And daysLeft = 0 Then
                    If e.Duration > New TimeSpan(0, 15, 0) Then
                        timeSpanPicker.Duration = New TimeSpan(0, 15, 0)
                    Else
                        timeSpanPicker.Duration = e.Duration
                    End If
                Else
                    timeSpanPicker.Duration = e.Duration
                End If
            End If
        End If
        ' Reset runs even when no duration was sent, so a bare remote reset reloads the current
        ' picker value.
        Reset()
    End Sub

    ''' <summary>
    ''' Mirrors a remote mode change onto the local toggle group, saved ClockMode and display
    ''' window; only CLOCK sets ClockMode to True.
    ''' </summary>
    Private Sub NetworkListener_DisplayChange(sender As Object, e As NetworkCommandListener.DisplayChangeEventArgs) Handles NetworkCommandListener.DisplayChange

        With Me.groupDisplay
            Select Case e.DisplayMode
                Case modScreen.DisplayMode.TIMER
                    .Timer.IsChecked = True
                    Config.Settings.ClockMode = False
                    DisplayWindow.Mode = modScreen.DisplayMode.TIMER
                Case modScreen.DisplayMode.CLOCK
                    .Clock.IsChecked = True
                    Config.Settings.ClockMode = True
                    DisplayWindow.TimerText = ""
                    DisplayWindow.Mode = modScreen.DisplayMode.CLOCK
                Case modScreen.DisplayMode.BLACK
                    .Black.IsChecked = True
                    Config.Settings.ClockMode = False
                    DisplayWindow.Mode = modScreen.DisplayMode.BLACK
                Case modScreen.DisplayMode.TEST
                    Config.Settings.ClockMode = False
                    DisplayWindow.Mode = modScreen.DisplayMode.TEST
                    .Test.IsChecked = True
            End Select
        End With

        'Update remote listeners
        NetworkCommandListener.TCPTickSendAll()
    End Sub

    ''' <summary>
    ''' Button to question state (if we want to send a message to display)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttonSendMessage_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles buttonSendMessage.Click
        If SendingMessage Then
            SendingMessage = False
            buttonSendMessageLabel.Content = "Send Message"
            buttonSendMessageLabel.Foreground = Resources("ForegroundBrush")
            buttonSendMessage.Background = Resources("BackgroundSelectedBrush")
            DisplayWindow.Messsage = ""
            buttonSendMessage.IsChecked = False
        Else
            SendingMessage = True
            buttonSendMessageLabel.Content = "Clear Message"
            buttonSendMessageLabel.Foreground = New SolidColorBrush(Colors.Red)
            DisplayWindow.Messsage = tbMessage.Text
        End If
        'Update remote listeners
        NetworkCommandListener.TCPTickSendAll()
    End Sub

    ''' <summary>
    ''' An empty remote text clears the message, matching the local Clear Message button; any other
    ''' text is shown locally and on the display.
    ''' </summary>
    Private Sub NetworkListener_Message(sender As Object, e As NetworkCommandListener.MessageEventArgs) Handles NetworkCommandListener.Message
        'Check if we should clear the message, otherwise display it.
        If (e.MessageText = "") Then
            SendingMessage = False
            buttonSendMessageLabel.Content = "Send Message"
            buttonSendMessageLabel.Foreground = Resources("ForegroundBrush")
            buttonSendMessage.Background = Resources("BackgroundSelectedBrush")
            DisplayWindow.Messsage = ""
            buttonSendMessage.IsChecked = False
        Else
            SendingMessage = True
            buttonSendMessageLabel.Content = "Clear Message"
            buttonSendMessageLabel.Foreground = New SolidColorBrush(Colors.Red)
            ' Remote text is cut to its first 90 characters before it reaches the textbox and
            ' display; the textbox's own length check in IsMessageTooLong is not applied to this
            ' path.
            If e.MessageText.Length > 90 Then e.MessageText = e.MessageText.Substring(0, 90)
            tbMessage.Text = e.MessageText
            DisplayWindow.Messsage = e.MessageText
        End If
        'Update remote listeners
        NetworkCommandListener.TCPTickSendAll()
    End Sub

#End Region

#Region "Subroutines"

    ''' <summary>
    ''' Prevent too long text to be entered
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tbMessage_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
        'Prevent length of message to become too long
        If DoneLoading Then
            If (e.Key <> Key.Delete And e.Key <> Key.Back) Then
                If (IsMessageTooLong()) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub MenuOptions_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' The options dialog works on the shared Config and CountDown directly. After OK, a change
        ' of screen triggers a full ApplySettings, which also repositions the windows; otherwise
        ' only the display settings are re-applied.
        Dim dlg As New dlgOptions(Config, CountDown)
        If dlg.ShowDialog() = Forms.DialogResult.OK Then
            ' Clips the dialog started playing, for example previews, are taken over only when it
            ' reports some, so the existing list is not replaced by an empty one.
            If dlg.PlayingSounds.Count > 0 Then
                PlayingSounds = dlg.PlayingSounds
            End If
            If dlg.ScreenChanged Then
                ApplySettings()
            Else
                ApplyDisplayWindowSettings()
            End If
            If Not CountDown.IsRunning Then
                Me.Reset()
            End If
        End If
    End Sub

    Private Sub MenuExit_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sorts the nine presets from shortest to longest and writes them back to both the settings
    ''' and the buttons. For example, presets of 10, 5 and 30 minutes end up in the order 5, 10 and
    ''' 30.
    ''' </summary>
    Private Sub MenuReOrderPresets_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim tspan(8) As TimeSpan
        tspan(0) = Config.Settings.Preset1
        tspan(1) = Config.Settings.Preset2
        tspan(2) = Config.Settings.Preset3
        tspan(3) = Config.Settings.Preset4
        tspan(4) = Config.Settings.Preset5
        tspan(5) = Config.Settings.Preset6
        tspan(6) = Config.Settings.Preset7
        tspan(7) = Config.Settings.Preset8
        tspan(8) = Config.Settings.Preset9
        Array.Sort(tspan)
        Config.Settings.Preset1 = tspan(0)
        Config.Settings.Preset2 = tspan(1)
        Config.Settings.Preset3 = tspan(2)
        Config.Settings.Preset4 = tspan(3)
        Config.Settings.Preset5 = tspan(4)
        Config.Settings.Preset6 = tspan(5)
        Config.Settings.Preset7 = tspan(6)
        Config.Settings.Preset8 = tspan(7)
        Config.Settings.Preset9 = tspan(8)
        buttonPreset1.Time = Config.Settings.Preset1
        buttonPreset2.Time = Config.Settings.Preset2
        buttonPreset3.Time = Config.Settings.Preset3
        buttonPreset4.Time = Config.Settings.Preset4
        buttonPreset5.Time = Config.Settings.Preset5
        buttonPreset6.Time = Config.Settings.Preset6
        buttonPreset7.Time = Config.Settings.Preset7
        buttonPreset8.Time = Config.Settings.Preset8
        buttonPreset9.Time = Config.Settings.Preset9
    End Sub

    Private Sub MenuLoadDefaults_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim result = MessageBox.Show("Are you sure you want to delete current settings and load defaults?", "Countdown Timer 2.0", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If (result = MessageBoxResult.Yes) Then
            Config.LoadDefaults()
            ' Setting OnLoad to True makes ApplySettings reload the presets, picker, sound toggle,
            ' status bar network text and display mode from the new defaults, as it does at
            ' startup.
            OnLoad = True
            ApplySettings()
            ApplyDisplayWindowSettings()
        End If
    End Sub

    ''' <summary>
    ''' The dialog receives the licensing client and the current state; when it reports an
    ''' activation change, all licence fields and the title are recomputed.
    ''' </summary>
    Private Sub MenuAbout_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim dlg As New dlgAbout With {
            .TA = TA,
            .daysLeft = daysLeft,
            .isActivated = isActivated
        }
        dlg.ShowDialog()
        If (dlg.ActivationChanged) Then
            CheckActivated()
        End If
    End Sub

    ''' <summary>
    ''' Sets whether the preset buttons show time in hours
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PresetsShowHours()
        buttonPreset1.ShowHours = Config.Settings.ShowHours
        buttonPreset2.ShowHours = Config.Settings.ShowHours
        buttonPreset3.ShowHours = Config.Settings.ShowHours
        buttonPreset4.ShowHours = Config.Settings.ShowHours
        buttonPreset5.ShowHours = Config.Settings.ShowHours
        buttonPreset6.ShowHours = Config.Settings.ShowHours
        buttonPreset7.ShowHours = Config.Settings.ShowHours
        buttonPreset8.ShowHours = Config.Settings.ShowHours
        buttonPreset9.ShowHours = Config.Settings.ShowHours
    End Sub

    ''' <summary>
    ''' Check online results (used as event when result ready)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub OnlineVersionCheck(sender As Object, e As NetworkCheckVersionEventArgs) Handles NetworkGetVersion.Result
        ' The status bar default text is set for any newer version. The dialog below appears only
        ' when the online version differs from the version last recorded in the settings.
        If e.UpdateExists Then
            System.Windows.Application.Current.Dispatcher.Invoke(New Action(Sub() StatusBarFlash.DefaultText = "Version " & e.LatestVersion.ToString & " is available"))
        End If
        'Only notify once per version (reset if current version is the latest version!)
        'This part runs in a different thread! Therefore Dispatcher.Invoke()
        If e.LatestVersion.Major <> Config.Settings.LatestVersion_Major _
                Or e.LatestVersion.Minor <> Config.Settings.LatestVersion_Minor _
                Or e.LatestVersion.Build <> Config.Settings.LatestVersion_Build _
                Or e.LatestVersion.Revision <> Config.Settings.LatestVersion_Revision Then
            If e.UpdateExists Then
                ' Dispatcher.Invoke blocks the checking thread until the dialog closes, and the
                ' window is created on the UI thread with this window as its owner.
                System.Windows.Application.Current.Dispatcher.Invoke(New Action(Sub()
                                                                                    Dim updateWindow As New dlgVersionCheckWPF(e.LatestVersion, Config) With {
                                                                                        .Owner = Me
                                                                                    }
                                                                                    updateWindow.ShowDialog()
                                                                                End Sub))
            End If
        End If
        ' The stored version is updated on every result, including when no update exists, so the
        ' comparison above always measures against the latest online version seen.
        Config.Settings.LatestVersion_Major = e.LatestVersion.Major
        Config.Settings.LatestVersion_Minor = e.LatestVersion.Minor
        Config.Settings.LatestVersion_Build = e.LatestVersion.Build
        Config.Settings.LatestVersion_Revision = e.LatestVersion.Revision
    End Sub

    ''' <summary>
    ''' New settings means change of screen usually, might also be triggered by clicking Defaults button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplySettings()
        ' DoneLoading is False while the geometry is being applied, so the SizeChanged and
        ' LocationChanged handlers ignore the changes this method makes. It is set back to True at
        ' the end.
        DoneLoading = False
        DisplayWindow.RepositionWindow()

        ' Only the saved top-left corner is tested against the bounds of all screens together. For
        ' example, a left of 2500 on a single 1920-wide screen fails the test, and the window goes
        ' back to 100,100.
        Dim Screens As ScreenBounds = GetTotalBounds()
        With Config.Settings
            If .MainWindowLeft = -32000 Then
                .MainWindowLeft = 100
                .MainWindowTop = 100
            End If
            If (.MainWindowTop >= Screens.Top) And (.MainWindowTop < Screens.Bottom) And
           (.MainWindowLeft >= Screens.Left) And (.MainWindowLeft < Screens.Right) Then
                Top = Config.Settings.MainWindowTop
                Left = Config.Settings.MainWindowLeft
            Else
                'place it on the main screen
                Top = 100
                Left = 100
            End If
        End With
        Width = Config.Settings.MainWindowWidth
        Height = Config.Settings.MainWindowHeight

        ' At start and after Load Defaults: presets, picker, sound toggle, network text and mode
        If OnLoad Then

            buttonPreset1.Time = Config.Settings.Preset1
            buttonPreset2.Time = Config.Settings.Preset2
            buttonPreset3.Time = Config.Settings.Preset3
            buttonPreset4.Time = Config.Settings.Preset4
            buttonPreset5.Time = Config.Settings.Preset5
            buttonPreset6.Time = Config.Settings.Preset6
            buttonPreset7.Time = Config.Settings.Preset7
            buttonPreset8.Time = Config.Settings.Preset8
            buttonPreset9.Time = Config.Settings.Preset9
            timeSpanPicker.Duration = Config.Settings.Duration
            If Config.Settings.SoundEnable Then
                buttonSoundEnable.IsChecked = True
                buttonSoundEnableLabel.Content = "Enabled"
            Else
                buttonSoundEnable.IsChecked = False
                buttonSoundEnableLabel.Content = "Disabled"
            End If

            'Update status bar with ip adresses
            Dim theIPEntryList As List(Of ipEntry) = GetAllIPv4Networks()
            ' Lists one web address per IPv4 network using the configured port; the final
            ' Substring removes the trailing comma and space left by the loop.
            If theIPEntryList.Count > 0 Then
                If NetworkWebListener.TcpServerRunning Then
                    Dim ipList As String = "Web view: "
                    For Each x As ipEntry In theIPEntryList
                        ipList += "http://" & x.IP.ToString & ":" & Config.Settings.WebPort & ", "
                    Next
                    ipList = ipList.Substring(0, ipList.Length - 2)
                    sbItem1.Text = ipList
                Else
                    sbItem1.Text = "Error: Web server could not start"
                End If
            Else
                sbItem1.Text = "Info: No network connection found"
            End If

            If Config.Settings.ClockMode Then
                DisplayWindow.Mode = modScreen.DisplayMode.CLOCK
                With Me.groupDisplay
                    .Clock.IsChecked = True
                End With
            Else
                DisplayWindow.Mode = modScreen.DisplayMode.TIMER
            End If
            ' A command server that did not start is reported through the flashing status bar
            ' item, while web server problems are shown in sbItem1.
            If Not NetworkCommandListener.TcpServerRunning Then
                StatusBarFlash.Flash("Error: Netowrk command server could not start")
            End If
            ' Cleared after the first pass, so later calls from the options dialog update only the
            ' geometry and display settings and keep the current presets and duration.
            OnLoad = False
        End If
        ApplyDisplayWindowSettings()
        DoneLoading = True
    End Sub

    ''' <summary>
    ''' When window resizes or if settings are changed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyDisplayWindowSettings()
        ' Assigning the mode to itself is what triggers the redraw; the rest of the method is safe
        ' to call at any time after startup.
        DisplayWindow.Mode = DisplayWindow.Mode 'To force redraw
        DisplayWindow.ForegroundOpacity = Config.Settings.DisplayWindowBrightness
        ' The amber and red times are assigned before the fractions are read for the progress bar
        ' graduation on the next line.
        CountDown.Amber.Time = Config.Settings.AmberTime
        CountDown.Red.Time = Config.Settings.RedTime
        DisplayWindow.SetProgressBarGraduation(CountDown.FractionAmberStart, CountDown.FractionRedStart)
        DisplayWindow.SetBackgroundColor(Config.Settings.DisplayBackgroundColor)
        PresetsShowHours()
    End Sub

    ''' <summary>
    ''' Keeps the Go button's icon in step with the engine, whichever path changed the state: local
    ''' button, network command or reset.
    ''' </summary>
    Private Sub cdStateChanged(sender As Object, e As CountDown.StateChangedEventArgs) Handles CountDown.StateChanged
        Select Case e.PlayState
            Case CountDown.State.PAUSED
                btnGo.State = ButtonGo.Icon.Resum
            Case CountDown.State.PLAYING
                btnGo.State = ButtonGo.Icon.Pause
            Case CountDown.State.STOPPED
                btnGo.State = ButtonGo.Icon.Play
        End Select
    End Sub

    ''' <summary>
    ''' Pushes the full state to TCP clients once per second, the same call the mode and message
    ''' handlers use for immediate updates.
    ''' </summary>
    Private Sub Seconds_Tick(sender As Object, e As CountDownSecondTickArgs) Handles CountDown.SecondsTick
        ' Update display listeners (Mobile)
        NetworkCommandListener.TCPTickSendAll()
    End Sub

    ''' <summary>
    ''' Sends on the engine's separate network tick to UDP remote displays and hive listeners,
    ''' independent of the per-second TCP push.
    ''' </summary>
    Private Sub Network_Tick(sender As Object, e As System.EventArgs) Handles CountDown.NetworkTick
        ' Update display listeners (Hive and Remotedisplay
        NetworkCommandListener.UDPSend_RemoteDisplay()
        NetworkCommandListener.UDPSend_Hive()
    End Sub

    ''' <summary>
    ''' Ticker that updates display
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Countdown_Tick(sender As Object, e As System.EventArgs) Handles CountDown.DisplayTick
        Dim remaining As TimeSpan = CountDown.TimeRemaining()
        Dim Fmt As String = CountDown.GetFomattedString(remaining, Config.Settings.ShowHours)
        ' A count that has run past zero gets a leading minus, but a zero-duration countdown never
        ' shows one.
        If remaining < TimeSpan.FromSeconds(0) And Not (CountDown.Duration = TimeSpan.FromSeconds(0)) Then
            Fmt = "-" + Fmt
        End If
        Dim timeNow As DateTime = DateTime.Now

        Select Case DisplayWindow.Mode
            Case DisplayMode.BLACK
                NetworkWebListener.TimeRemaining = ""
            Case DisplayMode.CLOCK
                'Update display
                DisplayWindow.TimerText = timeNow.ToLongTimeString()

                'Update remote listeners
                NetworkWebListener.TimeRemaining = timeNow.ToLongTimeString()
                ' A brush's ToString gives #AARRGGBB, so Substring(3) drops the hash and the alpha
                ' byte and leaves RRGGBB for web clients.
                NetworkWebListener.Color = DisplayWindow.WhiteBrush.ToString().Substring(3)
            Case DisplayMode.TIMER
                'Update display
                DisplayWindow.TimerText = Fmt
                DisplayWindow.TimerBrush = CountDown.ColorBrush

                'Update remote listeners
                NetworkWebListener.TimeRemaining = Fmt
                NetworkWebListener.Color = CountDown.ColorBrush.ToString().Substring(3)
        End Select

        DisplayWindow.ClockText = timeNow.ToLongTimeString()

        ' Update progressbar in display
        DisplayWindow.Progress = CountDown.Progress

        ' Update mainwindow stuf
        tbCurrentTime.Text = timeNow.ToString("HH\:mm\:ss")
        ' A five-character string is padded with two spaces on each side, giving nine characters
        ' in the main window's countdown text; longer strings are shown as they are.
        If Fmt.Length = 5 Then
            tbCountdown.Text = "  " & Fmt & "  "
        Else
            tbCountdown.Text = Fmt
        End If
        tbCountdown.Foreground = CountDown.ColorBrush
        ' While playing, the end-time text is rebuilt each tick from a symbol run drawn five
        ' points smaller than the text, followed by the end time in HH:mm. In any other state it
        ' is cleared.
        If CountDown.PlayState = CountDown.State.PLAYING Then
            Dim run1 As New Run
            run1.FontSize = tbEndTime.FontSize - 5
            run1.FontStyle = tbEndTime.FontStyle
            run1.FontWeight = tbEndTime.FontWeight
            run1.FontFamily = New FontFamily("Segoe UI Symbol")
            run1.Text = ChrW(&HE101) & " "
            run1.BaselineAlignment = BaselineAlignment.Baseline
            Dim run2 As New Run
            run2.FontSize = tbEndTime.FontSize
            run2.FontStyle = tbEndTime.FontStyle
            run2.FontWeight = tbEndTime.FontWeight
            run2.FontFamily = New FontFamily("Segoe UI Symbol")
            run2.Text = CountDown.EndTime.ToString("HH\:mm")
            tbEndTime.Inlines.Clear()
            tbEndTime.Inlines.Add(run1)
            tbEndTime.Inlines.Add(run2)
        Else
            tbEndTime.Inlines.Clear()
        End If
        tbElapsedTime.Text = CountDown.ElapsedTimeString

        'Check if a sound should be played
        If CountDown.IsRunning Then
            'It is not possible to create multiple objects to play from the same sound file and
            'have the sound start play at the exact correct time.
            Config.Settings.Sounds.ForEach(Sub(x)
                                               ' Each clip decides for itself from the remaining
                                               ' time whether to play. The sound-enable flag is
                                               ' passed along rather than checked here, and every
                                               ' true result flashes the clip's file name.
                                               If x.TryPlay(CountDown.TimeRemaining(), Config.Settings.SoundEnable) Then
                                                   StatusBarFlash.Flash("Playing sound: " + System.IO.Path.GetFileName(x.Path))
                                               End If
                                           End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Lets the display window bring the control window forward, for example when only one screen
    ''' is in use.
    ''' </summary>
    Private Sub DisplayWindow_ActivateMainWindow() Handles DisplayWindow.ActivateMainWindow
        Activate()
    End Sub

    ''' <summary>
    ''' Needed in case of  change of screen resolution (also uses doneloading!) 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SystemEvents_DisplaySettingsChanged(sender As Object, e As EventArgs)
        ' Moves the display window after a resolution or monitor change; the main window's own
        ' position is not checked again here.
        DisplayWindow.RepositionWindow()
    End Sub

    ''' <summary>
    ''' Check if message is too long (too long to fit in window)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsMessageTooLong() As Boolean
        ' Builds an unattached TextBlock with the same wrapping, font and line metrics as the
        ' display's message block, so the measured height matches what the display would render.
        Dim tbTest As New TextBlock With {
        .TextWrapping = DisplayWindow.messageBlock.TextWrapping,
        .FontSize = DisplayWindow.messageBlock.FontSize,
        .FontWeight = DisplayWindow.messageBlock.FontWeight,
        .LineStackingStrategy = DisplayWindow.messageBlock.LineStackingStrategy,
        .LineHeight = DisplayWindow.messageBlock.LineHeight,
        .Text = tbMessage.Text & "X"  'To emulate the cursor "into the textbox line"
    }
        ' The width is fixed to the message grid and the height is practically unlimited, so
        ' DesiredSize.Height reports the full wrapped height of the text.
        Dim uiMsgTextBlockSize As New Size(DisplayWindow.MessageGrid.ActualWidth, 100000.0)
        tbTest.Measure(uiMsgTextBlockSize)

        ' The text counts as too long when its wrapped height exceeds the grid height minus the
        ' message block's top margin.
        If tbTest.DesiredSize.Height > (DisplayWindow.MessageGrid.ActualHeight - DisplayWindow.messageBlock.Margin.Top) Then
            IsMessageTooLong = True
        Else
            IsMessageTooLong = False
        End If
    End Function

#End Region

End Class
