' Runs a countdown from a start time, a duration, the accumulated pause time and a jog offset, and
' gives the remaining or elapsed time as a TimeSpan, as text, as a progress fraction and as a red,
' amber or green colour. Go, Pause, UnPause and Reset change the running and paused flags and then
' raise StateChanged. Each of them also sends a SecondsTick straight away. One dispatcher timer
' raises DisplayTick for the windows. Two System.Timers timers raise NetworkTick and SecondsTick
' on thread-pool threads, and they read the same fields without locking.
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Timers

Public Class CountDown

    ''' <summary>
    ''' Display limit: GetFomattedString shows 99:59:59 once a negative remaining time goes beyond
    ''' this.
    ''' </summary>
    Public ReadOnly MaxTime As New TimeSpan(99, 59, 59)

    Public Enum FormatOption
        LeadingZeroHoursMinutesSeconds = 1
        HoursLeadingZeroMinutesSeconds = 2
        HoursMinutesLeadingZeroSeconds = 3
    End Enum

    Private _Red As CountdownSpan
    Private _Amber As CountdownSpan
    Private _Green As CountdownSpan

    Public Enum Cols
        Red = 0
        Amber = 1
        Green = 2
    End Enum

    ''' <summary>
    ''' Not stored anywhere; PlayState works it out from _IsRunning and _IsPaused.
    ''' </summary>
    Public Enum State
        PLAYING = 0
        PAUSED = 1
        STOPPED = 2
    End Enum

    Public Property Red As CountdownSpan
        Get
            Return _Red
        End Get
        Set
            _Red = Value
        End Set
    End Property

    Public Property Amber As CountdownSpan
        Get
            Return _Amber
        End Get
        Set
            _Amber = Value
        End Set
    End Property

    Public Property Green As CountdownSpan
        Get
            Return _Green
        End Get
        Set
            _Green = Value
        End Set
    End Property

    Public Class StateChangedEventArgs
        Inherits EventArgs

        Private _PlayState As State

        Public Property PlayState As State
            Get
                Return _PlayState
            End Get
            Set
                _PlayState = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Set only by TimeRemaining while running, so it does not include the pause now in progress
    ''' and is stale until TimeRemaining is next called.
    ''' </summary>
    Public EndTime As DateTime 'used for network broadcasting

    Private DisplayTimer As DispatcherTimer 'Timer for updating displayed time on main window
    Private NetworkTimer As Timers.Timer 'Timer for sending network updates

    Private SecondTimer As Timers.Timer 'Used to regulaly check if timer should make "seconeds tick" network messages
    Private WholeSecondsLastValue As Double '"seconds tick" network messages are send when the value of this changes
    '   "Whole Seconds" means "Math.Floor(_timespan.Totalseconds)") 

    Public ReadOnly Property ElapsedTimeString As String
        Get
            ' Elapsed time is wall time since start minus all pause time, including a pause still
            ' in progress; the jog is not counted, so jogging changes only the remaining time.
            Dim ElapsedTimePaused As TimeSpan

            If _IsPaused Then
                ElapsedTimePaused = _PauseSpan + (Now - _PauseStart)
            Else
                ElapsedTimePaused = _PauseSpan
            End If

            Dim ElapsedTime As TimeSpan = Now - _StartTime - ElapsedTimePaused

            If Me.PlayState = State.STOPPED Then
                Return ""
            ElseIf Duration = TimeSpan.FromSeconds(0) Then
                Return ""
            Else
                ' Example: started 10:00:00, 30 s paused in total, now 10:05:30, so elapsed is
                ' 5:00 and with ShowHours off this gives "05:00"; past an hour the hours include
                ' whole days.
                If (Me.Config.Settings.ShowHours = False) And (ElapsedTime.TotalHours < 1) Then
                    'show min:sec only
                    Return ElapsedTime.ToString("mm\:ss")
                Else
                    'show hours:min:sec
                    Return (ElapsedTime.Hours + (ElapsedTime.Days * 24)).ToString("00") & ":" & ElapsedTime.ToString("mm\:ss")
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only read while running, where it is added to the end time in TimeRemaining; a positive jog
    ''' gives more time.
    ''' </summary>
    Public Property JogTime As TimeSpan
        Get
            Return _JogTime
        End Get
        Set
            _JogTime = Value
        End Set
    End Property

    Public ReadOnly Property PlayState As State
        Get
            If _IsRunning Then
                If _IsPaused Then
                    Return State.PAUSED
                Else
                    Return State.PLAYING
                End If
            Else
                Return State.STOPPED
            End If
        End Get
    End Property

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return _IsRunning
        End Get
    End Property

    Private _StartTime As DateTime = Now 'When was the countdown last started?
    Private _JogTime As TimeSpan = New TimeSpan(0, 0, 0)     'Amount set by jog button
    Private _PauseSpan As New TimeSpan(0, 0, 0) 'Accumulated pause time
    Private _PauseStart As DateTime '...or time last stared
    Private _IsPaused As Boolean = False
    Private _IsRunning As Boolean = False
    Public Config As Config

    Private _duration As TimeSpan

    ''' <summary>
    ''' The Duration assignment goes through Reset, so StateChanged and SecondsTick are raised here
    ''' before any handler can be attached and before the timers exist. The DispatcherTimer ticks on
    ''' the dispatcher of the thread that builds this object.
    ''' </summary>
    Public Sub New(ByVal Config As Config)
        Me.Config = Config
        _Red = New CountdownSpan(CountdownSpan.Col.Red)
        _Amber = New CountdownSpan(CountdownSpan.Col.Amber)
        _Green = New CountdownSpan(CountdownSpan.Col.Green)
        _Red.ColorBrush = New SolidColorBrush(Colors.Red)
        _Amber.ColorBrush = New SolidColorBrush(Colors.Orange)
        _Green.ColorBrush = New BrushConverter().ConvertFrom("#00A800")

        'if all else fails....
        _Red.Time = Config.Settings.RedTime
        _Amber.Time = Config.Settings.AmberTime
        Duration = Config.Settings.Duration

        DisplayTimer = New DispatcherTimer(DispatcherPriority.Normal) With {.Interval = New TimeSpan(200000)}                 'every 1/50 sec
        AddHandler DisplayTimer.Tick, AddressOf DisplayTickEventHandler
        DisplayTimer.Start()

        NetworkTimer = New Timers.Timer(100) With {.AutoReset = True}                  'every 10 times/sec
        AddHandler NetworkTimer.Elapsed, AddressOf NetworkTickEventHandler
        NetworkTimer.Start()

        SecondTimer = New Timers.Timer(50) With {.AutoReset = True}            'every 20 times/sec
        AddHandler SecondTimer.Elapsed, AddressOf SecondTimerEventHandler
        SecondTimer.Start()
    End Sub

    Public Sub Go(ByVal value As TimeSpan)
        _IsRunning = True
        _IsPaused = False
        _duration = value
        _StartTime = Now
        _PauseSpan = New TimeSpan(0, 0, 0)
        ' Go ends any pause and clears the pause total and the jog. Reset leaves the total and the
        ' jog, but they are only read while running.
        _JogTime = New TimeSpan(0, 0, 0)
        DoStateChanged()
    End Sub

    ''' <summary>
    ''' The pause start is recorded only on a running, unpaused countdown, but StateChanged is
    ''' raised even when nothing changed.
    ''' </summary>
    Public Sub Pause()
        If _IsRunning And Not _IsPaused Then
            _IsPaused = True
            _PauseStart = Now
        End If
        DoStateChanged()
    End Sub

    Public Sub UnPause()
        If _IsRunning And _IsPaused Then
            _IsPaused = False
            ' Adds the length of this pause to the running total, which TimeRemaining adds to the
            ' end time.
            _PauseSpan += Now - _PauseStart
        End If
        DoStateChanged()
    End Sub

    ''' <summary>
    ''' Stops the countdown without touching _StartTime, _PauseSpan or _JogTime; while stopped,
    ''' TimeRemaining just returns the new duration.
    ''' </summary>
    Public Sub Reset(ByVal value As TimeSpan)
        _duration = value
        _IsRunning = False
        _IsPaused = False
        DoStateChanged()
    End Sub

    Public Function TimeRemainingString() As String
        Dim remaining As TimeSpan = TimeRemaining()
        ' Example for 0:04:05 remaining: option 1 gives "00:04:05", option 2 gives "04:05" and
        ' option 3 gives "4:05"; with an hour or more, options 2 and 3 give "1:04:05" with no
        ' leading zero.
        Select Case Me.Config.Settings.TimeRemainingStringFormat
            Case FormatOption.LeadingZeroHoursMinutesSeconds
                ' Custom TimeSpan formats print no minus sign, so a negative remaining time looks
                ' positive here; whole days are folded into the hours. The Else branch uses the
                ' standard format, which keeps the sign.
                Return String.Format("{0:00}{1}", Math.Abs(remaining.Days * 24 + remaining.Hours), remaining.ToString("\:mm\:ss"))
            Case FormatOption.HoursLeadingZeroMinutesSeconds
                If remaining.Days = 0 And remaining.Hours = 0 Then
                    Return String.Format("{0}", remaining.ToString("mm\:ss"))
                Else
                    Return String.Format("{0}{1}", Math.Abs(remaining.Days * 24 + remaining.Hours), remaining.ToString("\:mm\:ss"))
                End If
            Case FormatOption.HoursMinutesLeadingZeroSeconds
                If remaining.Days = 0 And remaining.Hours = 0 Then
                    Return String.Format("{0}", remaining.ToString("m\:ss"))
                Else
                    Return String.Format("{0}{1}", Math.Abs(remaining.Days * 24 + remaining.Hours), remaining.ToString("\:mm\:ss"))
                End If
            Case Else
                Return String.Format("{0}", remaining.ToString())
        End Select
    End Function

    Public Function TimeRemaining() As TimeSpan
        If IsRunning Then
            ' Example: duration 5:00, started 10:00:00, 20 s of earlier pauses, jog +1:00, so the
            ' end is 10:06:20; at 10:03:00 this returns 3:20.
            Dim dt As DateTime = _StartTime + _duration + _PauseSpan + _JogTime
            EndTime = dt
            If _IsPaused Then
                dt = dt + (Now - _PauseStart)                           '...but if its paused, extend the end time by amount paused-so-far
            End If
            Dim dt_nw As DateTime = Now
            If (dt_nw <= dt) Then
                Return dt - dt_nw                     'so, the amount to go is the end time - current time.
            Else
                Select Case Config.Settings.StopAtZero
                    Case True                                           'dont let time go negative?...
                        Return TimeSpan.FromSeconds(0)                            '...time has run out, then show zero time
                    Case False                                          'allow to go negative?....
                        Return dt - dt_nw           '...then show negative time
                End Select
            End If
        Else
            Return Duration               'Not running, show duration
        End If
    End Function

    Public Property Duration As TimeSpan
        Get
            Return _duration
        End Get
        Set
            ' Setting Duration always stops the countdown, because the setter calls Reset.
            Reset(Value)
        End Set
    End Property

    Public ReadOnly Property FractionAmberStart As Double
        Get
            ' Share of the duration at which amber starts; example: amber 60 s of a 300 s duration
            ' gives 0.2. A zero duration gives 1 when the amber time is positive, and NaN (0/0)
            ' when both are zero.
            If (Amber.Time > Duration) Then
                Return 1
            Else
                Return (Amber.Time.TotalSeconds) / (Duration.TotalSeconds)
            End If

        End Get
    End Property

    Public ReadOnly Property FractionRedStart As Double
        Get
            If (Red.Time > Duration) Then
                Return 1
            Else
                Return (Red.Time.TotalSeconds) / (Duration.TotalSeconds)
            End If
        End Get
    End Property

    Public ReadOnly Property Progress As Double
        Get
            ' The fraction still to go, not the fraction done; example: 90 s left of 300 s gives
            ' 0.3. Overrun in negative mode is clamped to 0.
            If (Duration.TotalSeconds = 0) Then
                Return 1
            Else
                Dim p As Double = TimeRemaining.TotalSeconds / Duration.TotalSeconds
                If p < 0 Then p = 0
                Return p
            End If

        End Get
    End Property

    Public ReadOnly Property Color As Cols
        Get
            Dim rt As TimeSpan = TimeRemaining()
            ' Red when remaining is at most the red time, otherwise amber when at most the amber
            ' time, otherwise green. Example with red 30 s and amber 60 s: 45 s gives Amber and
            ' exactly 30 s gives Red. If amber is not above red, amber never shows.
            If (rt > _Red.Time) Then
                If (rt > _Amber.Time) Then
                    Return Cols.Green
                Else
                    Return Cols.Amber
                End If
            Else
                Return Cols.Red
            End If
        End Get
    End Property

    Public ReadOnly Property ColorBrush As SolidColorBrush
        Get
            ' The white option skips the thresholds and makes a new brush on each call; otherwise
            ' the thresholds are the same as in Color.
            If (Config.Settings.CountdownIsWhite) Then
                Return New SolidColorBrush(Colors.White)
            Else
                Dim rt As TimeSpan = TimeRemaining()
                If (rt > Red.Time) Then
                    If (rt > Amber.Time) Then
                        Return Green.ColorBrush
                    Else
                        Return Amber.ColorBrush
                    End If
                Else
                    Return Red.ColorBrush
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Lets callers force a display refresh outside the 20 ms timer.
    ''' </summary>
    Public Sub DoTick()
        RaiseEvent DisplayTick(Me, EventArgs.Empty)
    End Sub

    'Local Display Updates (e.g. main window and pop-out window)
    Public Event DisplayTick As EventHandler

    Private Sub DisplayTickEventHandler(sender As Object, e As EventArgs)
        RaiseEvent DisplayTick(Me, EventArgs.Empty)
    End Sub

    'UI should subscribe to this to keep buttons (play/pause/stop) synced to correct state
    Public Event StateChanged(ByVal sender As Object, ByVal e As StateChangedEventArgs)

    Public Sub DoStateChanged()
        Dim ev As StateChangedEventArgs = New StateChangedEventArgs
        ev.PlayState = Me.PlayState
        RaiseEvent StateChanged(Me, ev)

        SecondTimerEventManual() 'to force a network broadcast about state (so as to comply with v1.x iOS requirement)
    End Sub


    'Network updates for sending timer state to other apps on other hosts.
    'This could be replaced in future with something targeted at coms between
    '   different Countdown Timer instances (that is not class to class)
    Public Event NetworkTick As EventHandler

    Private Sub NetworkTickEventHandler(Sender As Object, e As EventArgs)
        RaiseEvent NetworkTick(Me, EventArgs.Empty)
    End Sub

    Public Delegate Sub SecondsTickDelegateEventHandler(sender As Object, e As CountDownSecondTickArgs)
    Public Event SecondsTick As SecondsTickDelegateEventHandler

    Private Sub SecondTimerEventHandler(sender As Object, e As EventArgs)
        ' Polled 20 times a second so the event follows the whole-second change closely; example:
        ' going from 5.01 s to 4.99 s floors 5 to 4 and raises one event.
        Dim WholeSeconds As Double = Math.Floor(TimeRemaining.TotalSeconds)
        If WholeSeconds <> WholeSecondsLastValue Then
            Dim cde As New CountDownSecondTickArgs
            ' TimeRemaining is read again here, so the text may be from a slightly later moment
            ' than WholeSeconds. The "hh" format drops days and the minus sign.
            cde.TimeRemainingString = TimeRemaining.ToString("hh\:mm\:ss")
            RaiseEvent SecondsTick(Me, cde)
        End If
        WholeSecondsLastValue = WholeSeconds
    End Sub

    ''' <summary>
    ''' Sends the current time whether or not the second has changed, so listeners hear about every
    ''' state change at once.
    ''' </summary>
    Private Sub SecondTimerEventManual()
        Dim cde As New CountDownSecondTickArgs
        cde.TimeRemainingString = TimeRemaining.ToString("hh\:mm\:ss")
        RaiseEvent SecondsTick(Me, cde)
    End Sub

    Public Function GetFomattedString(ByVal remaining As TimeSpan, ByVal showHours As Boolean) As String
        Dim ret As String = ""
        ' The one-hour test uses the absolute value, and every part is made positive, so no sign
        ' is shown; example: -0:01:05 with showHours False gives "01:05".
        If remaining.Duration() < New TimeSpan(1, 0, 0) And showHours = False Then
            ret = Math.Abs(remaining.Minutes).ToString("D2") & ":" & Math.Abs(remaining.Seconds).ToString("D2")
        Else
            ret = Math.Abs(remaining.Days * 24 + remaining.Hours).ToString("D2") &
            ":" & Math.Abs(remaining.Minutes).ToString("D2") &
            ":" & Math.Abs(remaining.Seconds).ToString("D2")
            If remaining < -MaxTime Then
                ret = Math.Abs(MaxTime.Days * 24 + MaxTime.Hours).ToString("D2") &
                ":" & Math.Abs(MaxTime.Minutes).ToString("D2") &
                ":" & Math.Abs(MaxTime.Seconds).ToString("D2")
            End If
        End If
        Return ret
    End Function

End Class


''' <summary>
''' Packs remaining time, its text, its brush and a progress value for listeners. The Green tag is
''' fixed, so the colour travels only in the brush.
''' </summary>
Public Class CountDownEventArgs
    Inherits EventArgs
    Public Remaining As CountdownSpan
    Public Progress As Double

    Public Sub New(timeleft As TimeSpan, timeremainingstring As String, timecolor As SolidColorBrush, progress As Double)
        Remaining = New CountdownSpan(CountdownSpan.Col.Green)
        Remaining.ColorBrush = timecolor
        Remaining.Time = timeleft
        Remaining.TimeString = timeremainingstring
        Me.Progress = progress
    End Sub
End Class

Public Class CountDownSecondTickArgs
    Inherits EventArgs
    Public TimeRemainingString As String
End Class
